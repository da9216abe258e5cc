' Maps one row of the dbo.PI_Certificates table onto a LINQ to SQL entity, with one property per
' column and two foreign-key associations, one to DormeVelEmployeeBasic and one to
' PI_ChecklistExecution. Each scalar setter compares the new value with the stored one. Only when
' they differ does it raise PropertyChanging, store the value, then raise PropertyChanged, which
' lets a DataContext record original values and track the row as changed. The association setters
' keep both sides in step: they move this certificate between the parents' PI_Certificates
' collections and copy the parent's key into the matching foreign-key field. Once an association
' holds a loaded or assigned value, its raw key setter throws instead of changing the key.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

#Region "Data.dbml"
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Certificates")> _
Public Class PI_Certificate
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name serves every call to SendPropertyChanging.
	''' PropertyChanging listeners therefore learn that something on this row is about to change,
	''' but not which property, and no allocation is made per set.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Identity primary key. It stays 0 on a new instance until SubmitChanges inserts the row, when
	''' AutoSync.OnInsert reads the database-generated value back into this field.
	''' </summary>
	Private _ID As Long
	
	''' <summary>
	''' Foreign key to PI_ChecklistExecution.ID. The column is NOT NULL, so the type is a plain
	''' Long, and 0 stands for no execution set.
	''' </summary>
	Private _ID_PI_ChecklistExecution As Long
	
	''' <summary>
	''' Nullable foreign key to DormeVelEmployeeBasic.EmployeeId, where Nothing means no approving
	''' employee is linked.
	''' </summary>
	Private _EmployeeId_DormeVelEmployeeBasics_Approved As System.Nullable(Of Integer)
	
	Private _CertificateFile As String
	
	Private _DocNumber As String
	
	Private _VersionNumber As String
	
	Private _IsManualSignature As System.Nullable(Of Boolean)
	
	Private _ApprovedDate As System.Nullable(Of Date)
	
	Private _OriginalPrinted As System.Nullable(Of Date)
	
	Private _EmailSentOn As System.Nullable(Of Date)
	
	Private _PrintedOn As System.Nullable(Of Date)
	
	Private _IsActive As System.Nullable(Of Boolean)
	
	Private _CreatedUserId As Integer
	
	Private _CreatedDate As Date
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _DisplayFileName As String
	
	Private _JobStatus As String
	
	Private _JobStartOn As System.Nullable(Of Date)
	
	Private _JobEndOn As System.Nullable(Of Date)
	
	Private _IsFileMigratedToAzure As System.Nullable(Of Boolean)
	
	Private _IsFileUploadedToAzure As System.Nullable(Of Boolean)
	
	Private _IsAllowToShareCertificate As System.Nullable(Of Boolean)
	
	''' <summary>
	''' Holds the employee entity behind EmployeeId_DormeVelEmployeeBasics_Approved. Its
	''' HasLoadedOrAssignedValue flag decides whether that key may still be set directly.
	''' </summary>
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)
	
	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
	Public Sub New()
		MyBase.New
		' Both references start as empty EntityRef values, so neither counts as loaded or assigned
		' and both raw key setters accept values until an association is touched.
		Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)()
		Me._PI_ChecklistExecution = New EntityRef(Of PI_ChecklistExecution)()
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Value types are compared with =, so assigning the current value raises no events and
			' leaves the row unmarked as changed.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecution() As Long
		Get
			Return Me._ID_PI_ChecklistExecution
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecution = value)  _
						= false) Then
				' The execution key cannot be set directly once the PI_ChecklistExecution
				' reference is loaded or assigned, which keeps the key and the referenced entity
				' from disagreeing. For example, after cert.PI_ChecklistExecution = exec, setting
				' ID_PI_ChecklistExecution to a different number throws
				' ForeignKeyReferenceAlreadyHasValueException, and nothing is changed or raised.
				If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_DormeVelEmployeeBasics_Approved", DbType:="Int")>  _
	Public Property EmployeeId_DormeVelEmployeeBasics_Approved() As System.Nullable(Of Integer)
		Get
			Return Me._EmployeeId_DormeVelEmployeeBasics_Approved
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal and Nothing against any number as
			' unequal, so clearing an already empty key is a no-op.
			If (Me._EmployeeId_DormeVelEmployeeBasics_Approved.Equals(value) = false) Then
				' Same rule as for the execution key. Once the employee reference is loaded or
				' assigned, change it through DormeVelEmployeeBasic.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._EmployeeId_DormeVelEmployeeBasics_Approved = value
				Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics_Approved")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setter does not check the VarChar(100) width; length limits like this one, and those of
	''' the other text columns, are applied only by the database when changes are submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificateFile", DbType:="VarChar(100)")>  _
	Public Property CertificateFile() As String
		Get
			Return Me._CertificateFile
		End Get
		Set
			' Shared String.Equals accepts Nothing on either side and compares ordinally. "abc" to
			' "ABC" therefore counts as a change, and so does Nothing to an empty string.
			If (String.Equals(Me._CertificateFile, value) = false) Then
				Me.SendPropertyChanging
				Me._CertificateFile = value
				Me.SendPropertyChanged("CertificateFile")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DocNumber", DbType:="VarChar(30)")>  _
	Public Property DocNumber() As String
		Get
			Return Me._DocNumber
		End Get
		Set
			If (String.Equals(Me._DocNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._DocNumber = value
				Me.SendPropertyChanged("DocNumber")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VersionNumber", DbType:="NVarChar(20)")>  _
	Public Property VersionNumber() As String
		Get
			Return Me._VersionNumber
		End Get
		Set
			If (String.Equals(Me._VersionNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._VersionNumber = value
				Me.SendPropertyChanged("VersionNumber")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsManualSignature", DbType:="Bit")>  _
	Public Property IsManualSignature() As System.Nullable(Of Boolean)
		Get
			Return Me._IsManualSignature
		End Get
		Set
			If (Me._IsManualSignature.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsManualSignature = value
				Me.SendPropertyChanged("IsManualSignature")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ApprovedDate", DbType:="DateTime")>  _
	Public Property ApprovedDate() As System.Nullable(Of Date)
		Get
			Return Me._ApprovedDate
		End Get
		Set
			If (Me._ApprovedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ApprovedDate = value
				Me.SendPropertyChanged("ApprovedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OriginalPrinted", DbType:="DateTime")>  _
	Public Property OriginalPrinted() As System.Nullable(Of Date)
		Get
			Return Me._OriginalPrinted
		End Get
		Set
			If (Me._OriginalPrinted.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._OriginalPrinted = value
				Me.SendPropertyChanged("OriginalPrinted")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmailSentOn", DbType:="DateTime")>  _
	Public Property EmailSentOn() As System.Nullable(Of Date)
		Get
			Return Me._EmailSentOn
		End Get
		Set
			If (Me._EmailSentOn.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._EmailSentOn = value
				Me.SendPropertyChanged("EmailSentOn")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PrintedOn", DbType:="DateTime")>  _
	Public Property PrintedOn() As System.Nullable(Of Date)
		Get
			Return Me._PrintedOn
		End Get
		Set
			If (Me._PrintedOn.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PrintedOn = value
				Me.SendPropertyChanged("PrintedOn")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsActive", DbType:="Bit")>  _
	Public Property IsActive() As System.Nullable(Of Boolean)
		Get
			Return Me._IsActive
		End Get
		Set
			If (Me._IsActive.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsActive = value
				Me.SendPropertyChanged("IsActive")
			End If
		End Set
	End Property
	
	''' <summary>
	''' NOT NULL and non-nullable, so a new certificate defaults to 0 unless a value is assigned
	''' before insert.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int NOT NULL")>  _
	Public Property CreatedUserId() As Integer
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If ((Me._CreatedUserId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' NOT NULL with no nullable wrapper. The default Date value lies before the earliest value SQL
	''' DateTime accepts, so this must be assigned before the row is inserted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")>  _
	Public Property CreatedDate() As Date
		Get
			Return Me._CreatedDate
		End Get
		Set
			If ((Me._CreatedDate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DisplayFileName", DbType:="VarChar(200)")>  _
	Public Property DisplayFileName() As String
		Get
			Return Me._DisplayFileName
		End Get
		Set
			If (String.Equals(Me._DisplayFileName, value) = false) Then
				Me.SendPropertyChanging
				Me._DisplayFileName = value
				Me.SendPropertyChanged("DisplayFileName")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Two-character status code stored as text. The setter accepts any string, so the allowed
	''' codes are not enforced here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JobStatus", DbType:="VarChar(2)")>  _
	Public Property JobStatus() As String
		Get
			Return Me._JobStatus
		End Get
		Set
			If (String.Equals(Me._JobStatus, value) = false) Then
				Me.SendPropertyChanging
				Me._JobStatus = value
				Me.SendPropertyChanged("JobStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JobStartOn", DbType:="DateTime")>  _
	Public Property JobStartOn() As System.Nullable(Of Date)
		Get
			Return Me._JobStartOn
		End Get
		Set
			If (Me._JobStartOn.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._JobStartOn = value
				Me.SendPropertyChanged("JobStartOn")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JobEndOn", DbType:="DateTime")>  _
	Public Property JobEndOn() As System.Nullable(Of Date)
		Get
			Return Me._JobEndOn
		End Get
		Set
			If (Me._JobEndOn.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._JobEndOn = value
				Me.SendPropertyChanged("JobEndOn")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsFileMigratedToAzure", DbType:="Bit")>  _
	Public Property IsFileMigratedToAzure() As System.Nullable(Of Boolean)
		Get
			Return Me._IsFileMigratedToAzure
		End Get
		Set
			If (Me._IsFileMigratedToAzure.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsFileMigratedToAzure = value
				Me.SendPropertyChanged("IsFileMigratedToAzure")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsFileUploadedToAzure", DbType:="Bit")>  _
	Public Property IsFileUploadedToAzure() As System.Nullable(Of Boolean)
		Get
			Return Me._IsFileUploadedToAzure
		End Get
		Set
			If (Me._IsFileUploadedToAzure.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsFileUploadedToAzure = value
				Me.SendPropertyChanged("IsFileUploadedToAzure")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAllowToShareCertificate", DbType:="Bit")>  _
	Public Property IsAllowToShareCertificate() As System.Nullable(Of Boolean)
		Get
			Return Me._IsAllowToShareCertificate
		End Get
		Set
			If (Me._IsAllowToShareCertificate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsAllowToShareCertificate = value
				Me.SendPropertyChanged("IsAllowToShareCertificate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey ties EmployeeId_DormeVelEmployeeBasics_Approved to the employee's EmployeeId. The
	''' setter below keeps that key equal to the assigned employee's EmployeeId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_PI_Certificate", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics_Approved", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			' The setter also runs when the value is unchanged but the reference was never loaded
			' or assigned. Assigning Nothing to an untouched reference therefore still marks it
			' assigned, which locks the raw key setter.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is emptied before the certificate leaves the old employee's
				' PI_Certificates, so both sides drop the link before the new one is made.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_Certificates.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Certificates.Add(Me)
					' The backing field is written directly, not through the property, because the
					' property's guard would throw now that the reference holds an assigned value.
					' For example, assigning an employee whose EmployeeId is 42 sets the key to
					' 42, while assigning Nothing sets it to Nothing.
					Me._EmployeeId_DormeVelEmployeeBasics_Approved = value.EmployeeId
				Else
					Me._EmployeeId_DormeVelEmployeeBasics_Approved = CType(Nothing,Integer?)
				End If
				' Only one PropertyChanged is raised, naming the association, even though the
				' foreign-key field changed as well.
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey ties ID_PI_ChecklistExecution to the execution's ID, following the same two-sided
	''' update as the employee association above.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_Certificate", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecution() As PI_ChecklistExecution
		Get
			Return Me._PI_ChecklistExecution.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistExecution.Entity = Nothing
					previousValue.PI_Certificates.Remove(Me)
				End If
				Me._PI_ChecklistExecution.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Certificates.Add(Me)
					' The key is taken from value.ID at assignment time. If the execution is new
					' and not yet inserted, that ID is still 0 until SubmitChanges fills it.
					Me._ID_PI_ChecklistExecution = value.ID
				Else
					' CType(Nothing, Long) is 0, so detaching the execution leaves the
					' non-nullable key at 0 rather than Nothing.
					Me._ID_PI_ChecklistExecution = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Overridable, so a subclass can change how change notices are sent. The check reads the
	''' event's hidden backing field to see whether any handler is attached.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the changing notice, this builds fresh event args per call carrying the property
	''' name, so PropertyChanged listeners know exactly which property changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

#End Region
