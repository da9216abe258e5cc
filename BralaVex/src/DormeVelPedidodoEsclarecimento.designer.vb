Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelPedidodoEsclarecimento")>  _
Public Class DormeVelPedidodoEsclarecimento
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _PEId As Integer
	
	Private _PEDate As System.Nullable(Of Date)
	
	Private _ProjectID As Integer
	
	Private _ProjectRelatorioId As Integer
	
	Private _TechnicoId As System.Nullable(Of Integer)
	
	Private _AllocationDate As System.Nullable(Of Date)
	
	Private _AllocationObservation As String
	
	Private _TechnicoCompletionDate As System.Nullable(Of Date)
	
	Private _TechnicoCompletionObservation As String
	
	Private _GestroCommertialID As System.Nullable(Of Integer)
	
	Private _DTApprovalDate As System.Nullable(Of Date)
	
	Private _DTApprovalObservation As String
	
	Private _GCObservation As String
	
	Private _GCProcessDate As System.Nullable(Of Date)
	
	Private _PEClosureResponsibleId As System.Nullable(Of Integer)
	
	Private _PEClosureDate As System.Nullable(Of Date)
	
	Private _ClientStatus As System.Nullable(Of Char)
	
	Private _FNCNo As String
	
	Private _PACNo As String
	
	Private _NADetails As String
	
	Private _PEClosureObservation As String
	
	Private _PEStatusId As Integer
	
	Private _TechnicoAssign1Id As System.Nullable(Of Integer)
	
	Private _AllocationDate1 As System.Nullable(Of Date)
	
	Private _AllocationObservation1 As String
	
	Private _TechnicoAssign2Id As System.Nullable(Of Integer)
	
	Private _AllocationDate2 As System.Nullable(Of Date)
	
	Private _AllocationObservation2 As String
	
	Private _TechnicoCompletionDate1 As System.Nullable(Of Date)
	
	Private _TechnicoCompletionObservation1 As String
	
	Private _TechnicoCompletionDate2 As System.Nullable(Of Date)
	
	Private _TechnicoCompletionObservation2 As String
	
	Private _DTApprovalDate1 As System.Nullable(Of Date)
	
	Private _DTApprovalObservation1 As String
	
	Private _DTApprovalDate2 As System.Nullable(Of Date)
	
	Private _DTApprovalObservation2 As String
	
	Private _TechnicoStatus As System.Nullable(Of Short)
	
	Private _Technico1Status As System.Nullable(Of Short)
	
	Private _Technico2Status As System.Nullable(Of Short)
	
	Private _DormeVelPEAttachments As Global.System.Data.Linq.EntitySet(Of DormeVelPEAttachment)
	
	Private _DormeVelMastPEStatus As Global.System.Data.Linq.EntityRef(Of DormeVelMastPEStatus)
	
	Private _DormeVelProjectRelatorio As Global.System.Data.Linq.EntityRef(Of DormeVelProjectRelatorio)
	
	Private _DormeVelEmployeeBasic As Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic1 As Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic2 As Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic3 As Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic4 As Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic5 As Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic6 As Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelProjectBasic As Global.System.Data.Linq.EntityRef(Of DormeVelProjectBasic)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelPEAttachments = New Global.System.Data.Linq.EntitySet(Of DormeVelPEAttachment)(AddressOf Me.attach_DormeVelPEAttachments, AddressOf Me.detach_DormeVelPEAttachments)
		Me._DormeVelMastPEStatus = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelMastPEStatus))
		Me._DormeVelProjectRelatorio = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelProjectRelatorio))
		Me._DormeVelEmployeeBasic = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelEmployeeBasic1 = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelEmployeeBasic2 = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelEmployeeBasic3 = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelEmployeeBasic4 = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelEmployeeBasic5 = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelEmployeeBasic6 = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelProjectBasic = CType(Nothing,Global.System.Data.Linq.EntityRef(Of DormeVelProjectBasic))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property PEId() As Integer
		Get
			Return Me._PEId
		End Get
		Set
			If ((Me._PEId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._PEId = value
				Me.SendPropertyChanged("PEId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEDate", DbType:="DateTime")>  _
	Public Property PEDate() As System.Nullable(Of Date)
		Get
			Return Me._PEDate
		End Get
		Set
			If (Me._PEDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PEDate = value
				Me.SendPropertyChanged("PEDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectID", DbType:="Int NOT NULL")>  _
	Public Property ProjectID() As Integer
		Get
			Return Me._ProjectID
		End Get
		Set
			If ((Me._ProjectID = value)  _
						= false) Then
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectID = value
				Me.SendPropertyChanged("ProjectID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectRelatorioId", DbType:="Int NOT NULL")>  _
	Public Property ProjectRelatorioId() As Integer
		Get
			Return Me._ProjectRelatorioId
		End Get
		Set
			If ((Me._ProjectRelatorioId = value)  _
						= false) Then
				If Me._DormeVelProjectRelatorio.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectRelatorioId = value
				Me.SendPropertyChanged("ProjectRelatorioId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoId", DbType:="Int")>  _
	Public Property TechnicoId() As System.Nullable(Of Integer)
		Get
			Return Me._TechnicoId
		End Get
		Set
			If (Me._TechnicoId.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic6.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._TechnicoId = value
				Me.SendPropertyChanged("TechnicoId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AllocationDate", DbType:="DateTime")>  _
	Public Property AllocationDate() As System.Nullable(Of Date)
		Get
			Return Me._AllocationDate
		End Get
		Set
			If (Me._AllocationDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AllocationDate = value
				Me.SendPropertyChanged("AllocationDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AllocationObservation", DbType:="VarChar(2000)")>  _
	Public Property AllocationObservation() As String
		Get
			Return Me._AllocationObservation
		End Get
		Set
			If (String.Equals(Me._AllocationObservation, value) = false) Then
				Me.SendPropertyChanging
				Me._AllocationObservation = value
				Me.SendPropertyChanged("AllocationObservation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoCompletionDate", DbType:="DateTime")>  _
	Public Property TechnicoCompletionDate() As System.Nullable(Of Date)
		Get
			Return Me._TechnicoCompletionDate
		End Get
		Set
			If (Me._TechnicoCompletionDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TechnicoCompletionDate = value
				Me.SendPropertyChanged("TechnicoCompletionDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoCompletionObservation", DbType:="VarChar(2000)")>  _
	Public Property TechnicoCompletionObservation() As String
		Get
			Return Me._TechnicoCompletionObservation
		End Get
		Set
			If (String.Equals(Me._TechnicoCompletionObservation, value) = false) Then
				Me.SendPropertyChanging
				Me._TechnicoCompletionObservation = value
				Me.SendPropertyChanged("TechnicoCompletionObservation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GestroCommertialID", DbType:="Int")>  _
	Public Property GestroCommertialID() As System.Nullable(Of Integer)
		Get
			Return Me._GestroCommertialID
		End Get
		Set
			If (Me._GestroCommertialID.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic2.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._GestroCommertialID = value
				Me.SendPropertyChanged("GestroCommertialID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DTApprovalDate", DbType:="DateTime")>  _
	Public Property DTApprovalDate() As System.Nullable(Of Date)
		Get
			Return Me._DTApprovalDate
		End Get
		Set
			If (Me._DTApprovalDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DTApprovalDate = value
				Me.SendPropertyChanged("DTApprovalDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DTApprovalObservation", DbType:="VarChar(2000)")>  _
	Public Property DTApprovalObservation() As String
		Get
			Return Me._DTApprovalObservation
		End Get
		Set
			If (String.Equals(Me._DTApprovalObservation, value) = false) Then
				Me.SendPropertyChanging
				Me._DTApprovalObservation = value
				Me.SendPropertyChanged("DTApprovalObservation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GCObservation", DbType:="VarChar(2000)")>  _
	Public Property GCObservation() As String
		Get
			Return Me._GCObservation
		End Get
		Set
			If (String.Equals(Me._GCObservation, value) = false) Then
				Me.SendPropertyChanging
				Me._GCObservation = value
				Me.SendPropertyChanged("GCObservation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GCProcessDate", DbType:="DateTime")>  _
	Public Property GCProcessDate() As System.Nullable(Of Date)
		Get
			Return Me._GCProcessDate
		End Get
		Set
			If (Me._GCProcessDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._GCProcessDate = value
				Me.SendPropertyChanged("GCProcessDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEClosureResponsibleId", DbType:="Int")>  _
	Public Property PEClosureResponsibleId() As System.Nullable(Of Integer)
		Get
			Return Me._PEClosureResponsibleId
		End Get
		Set
			If (Me._PEClosureResponsibleId.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic3.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._PEClosureResponsibleId = value
				Me.SendPropertyChanged("PEClosureResponsibleId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEClosureDate", DbType:="DateTime")>  _
	Public Property PEClosureDate() As System.Nullable(Of Date)
		Get
			Return Me._PEClosureDate
		End Get
		Set
			If (Me._PEClosureDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PEClosureDate = value
				Me.SendPropertyChanged("PEClosureDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientStatus", DbType:="VarChar(1)")>  _
	Public Property ClientStatus() As System.Nullable(Of Char)
		Get
			Return Me._ClientStatus
		End Get
		Set
			If (Me._ClientStatus.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ClientStatus = value
				Me.SendPropertyChanged("ClientStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FNCNo", DbType:="VarChar(10)")>  _
	Public Property FNCNo() As String
		Get
			Return Me._FNCNo
		End Get
		Set
			If (String.Equals(Me._FNCNo, value) = false) Then
				Me.SendPropertyChanging
				Me._FNCNo = value
				Me.SendPropertyChanged("FNCNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PACNo", DbType:="VarChar(10)")>  _
	Public Property PACNo() As String
		Get
			Return Me._PACNo
		End Get
		Set
			If (String.Equals(Me._PACNo, value) = false) Then
				Me.SendPropertyChanging
				Me._PACNo = value
				Me.SendPropertyChanged("PACNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NADetails", DbType:="VarChar(20)")>  _
	Public Property NADetails() As String
		Get
			Return Me._NADetails
		End Get
		Set
			If (String.Equals(Me._NADetails, value) = false) Then
				Me.SendPropertyChanging
				Me._NADetails = value
				Me.SendPropertyChanged("NADetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEClosureObservation", DbType:="VarChar(2000)")>  _
	Public Property PEClosureObservation() As String
		Get
			Return Me._PEClosureObservation
		End Get
		Set
			If (String.Equals(Me._PEClosureObservation, value) = false) Then
				Me.SendPropertyChanging
				Me._PEClosureObservation = value
				Me.SendPropertyChanged("PEClosureObservation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEStatusId", DbType:="Int NOT NULL")>  _
	Public Property PEStatusId() As Integer
		Get
			Return Me._PEStatusId
		End Get
		Set
			If ((Me._PEStatusId = value)  _
						= false) Then
				If Me._DormeVelMastPEStatus.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._PEStatusId = value
				Me.SendPropertyChanged("PEStatusId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoAssign1Id", DbType:="Int")>  _
	Public Property TechnicoAssign1Id() As System.Nullable(Of Integer)
		Get
			Return Me._TechnicoAssign1Id
		End Get
		Set
			If (Me._TechnicoAssign1Id.Equals(value) = false) Then
				If (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue OrElse Me._DormeVelEmployeeBasic4.HasLoadedOrAssignedValue) Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._TechnicoAssign1Id = value
				Me.SendPropertyChanged("TechnicoAssign1Id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AllocationDate1", DbType:="DateTime")>  _
	Public Property AllocationDate1() As System.Nullable(Of Date)
		Get
			Return Me._AllocationDate1
		End Get
		Set
			If (Me._AllocationDate1.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AllocationDate1 = value
				Me.SendPropertyChanged("AllocationDate1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AllocationObservation1", DbType:="VarChar(2000)")>  _
	Public Property AllocationObservation1() As String
		Get
			Return Me._AllocationObservation1
		End Get
		Set
			If (String.Equals(Me._AllocationObservation1, value) = false) Then
				Me.SendPropertyChanging
				Me._AllocationObservation1 = value
				Me.SendPropertyChanged("AllocationObservation1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoAssign2Id", DbType:="Int")>  _
	Public Property TechnicoAssign2Id() As System.Nullable(Of Integer)
		Get
			Return Me._TechnicoAssign2Id
		End Get
		Set
			If (Me._TechnicoAssign2Id.Equals(value) = false) Then
				If (Me._DormeVelEmployeeBasic1.HasLoadedOrAssignedValue OrElse Me._DormeVelEmployeeBasic5.HasLoadedOrAssignedValue) Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._TechnicoAssign2Id = value
				Me.SendPropertyChanged("TechnicoAssign2Id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AllocationDate2", DbType:="DateTime")>  _
	Public Property AllocationDate2() As System.Nullable(Of Date)
		Get
			Return Me._AllocationDate2
		End Get
		Set
			If (Me._AllocationDate2.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AllocationDate2 = value
				Me.SendPropertyChanged("AllocationDate2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AllocationObservation2", DbType:="VarChar(2000)")>  _
	Public Property AllocationObservation2() As String
		Get
			Return Me._AllocationObservation2
		End Get
		Set
			If (String.Equals(Me._AllocationObservation2, value) = false) Then
				Me.SendPropertyChanging
				Me._AllocationObservation2 = value
				Me.SendPropertyChanged("AllocationObservation2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoCompletionDate1", DbType:="DateTime")>  _
	Public Property TechnicoCompletionDate1() As System.Nullable(Of Date)
		Get
			Return Me._TechnicoCompletionDate1
		End Get
		Set
			If (Me._TechnicoCompletionDate1.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TechnicoCompletionDate1 = value
				Me.SendPropertyChanged("TechnicoCompletionDate1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoCompletionObservation1", DbType:="VarChar(2000)")>  _
	Public Property TechnicoCompletionObservation1() As String
		Get
			Return Me._TechnicoCompletionObservation1
		End Get
		Set
			If (String.Equals(Me._TechnicoCompletionObservation1, value) = false) Then
				Me.SendPropertyChanging
				Me._TechnicoCompletionObservation1 = value
				Me.SendPropertyChanged("TechnicoCompletionObservation1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoCompletionDate2", DbType:="DateTime")>  _
	Public Property TechnicoCompletionDate2() As System.Nullable(Of Date)
		Get
			Return Me._TechnicoCompletionDate2
		End Get
		Set
			If (Me._TechnicoCompletionDate2.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TechnicoCompletionDate2 = value
				Me.SendPropertyChanged("TechnicoCompletionDate2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoCompletionObservation2", DbType:="VarChar(2000)")>  _
	Public Property TechnicoCompletionObservation2() As String
		Get
			Return Me._TechnicoCompletionObservation2
		End Get
		Set
			If (String.Equals(Me._TechnicoCompletionObservation2, value) = false) Then
				Me.SendPropertyChanging
				Me._TechnicoCompletionObservation2 = value
				Me.SendPropertyChanged("TechnicoCompletionObservation2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DTApprovalDate1", DbType:="DateTime")>  _
	Public Property DTApprovalDate1() As System.Nullable(Of Date)
		Get
			Return Me._DTApprovalDate1
		End Get
		Set
			If (Me._DTApprovalDate1.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DTApprovalDate1 = value
				Me.SendPropertyChanged("DTApprovalDate1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DTApprovalObservation1", DbType:="VarChar(2000)")>  _
	Public Property DTApprovalObservation1() As String
		Get
			Return Me._DTApprovalObservation1
		End Get
		Set
			If (String.Equals(Me._DTApprovalObservation1, value) = false) Then
				Me.SendPropertyChanging
				Me._DTApprovalObservation1 = value
				Me.SendPropertyChanged("DTApprovalObservation1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DTApprovalDate2", DbType:="DateTime")>  _
	Public Property DTApprovalDate2() As System.Nullable(Of Date)
		Get
			Return Me._DTApprovalDate2
		End Get
		Set
			If (Me._DTApprovalDate2.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DTApprovalDate2 = value
				Me.SendPropertyChanged("DTApprovalDate2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DTApprovalObservation2", DbType:="VarChar(2000)")>  _
	Public Property DTApprovalObservation2() As String
		Get
			Return Me._DTApprovalObservation2
		End Get
		Set
			If (String.Equals(Me._DTApprovalObservation2, value) = false) Then
				Me.SendPropertyChanging
				Me._DTApprovalObservation2 = value
				Me.SendPropertyChanged("DTApprovalObservation2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoStatus", DbType:="SmallInt")>  _
	Public Property TechnicoStatus() As System.Nullable(Of Short)
		Get
			Return Me._TechnicoStatus
		End Get
		Set
			If (Me._TechnicoStatus.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TechnicoStatus = value
				Me.SendPropertyChanged("TechnicoStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Technico1Status", DbType:="SmallInt")>  _
	Public Property Technico1Status() As System.Nullable(Of Short)
		Get
			Return Me._Technico1Status
		End Get
		Set
			If (Me._Technico1Status.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Technico1Status = value
				Me.SendPropertyChanged("Technico1Status")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Technico2Status", DbType:="SmallInt")>  _
	Public Property Technico2Status() As System.Nullable(Of Short)
		Get
			Return Me._Technico2Status
		End Get
		Set
			If (Me._Technico2Status.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Technico2Status = value
				Me.SendPropertyChanged("Technico2Status")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelPedidodoEsclarecimento_DormeVelPEAttachment", Storage:="_DormeVelPEAttachments", ThisKey:="PEId", OtherKey:="PEID")>  _
	Public Property DormeVelPEAttachments() As Global.System.Data.Linq.EntitySet(Of DormeVelPEAttachment)
		Get
			Return Me._DormeVelPEAttachments
		End Get
		Set
			Me._DormeVelPEAttachments.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastPEStatus_DormeVelPedidodoEsclarecimento", Storage:="_DormeVelMastPEStatus", ThisKey:="PEStatusId", OtherKey:="PEStatusId", IsForeignKey:=true)>  _
	Public Property DormeVelMastPEStatus() As DormeVelMastPEStatus
		Get
			Return Me._DormeVelMastPEStatus.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastPEStatus = Me._DormeVelMastPEStatus.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastPEStatus.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastPEStatus.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos.Remove(Me)
				End If
				Me._DormeVelMastPEStatus.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos.Add(Me)
					Me._PEStatusId = value.PEStatusId
				Else
					Me._PEStatusId = 0
				End If
				Me.SendPropertyChanged("DormeVelMastPEStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectRelatorio_DormeVelPedidodoEsclarecimento", Storage:="_DormeVelProjectRelatorio", ThisKey:="ProjectRelatorioId", OtherKey:="ProjectRelatorioId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectRelatorio() As DormeVelProjectRelatorio
		Get
			Return Me._DormeVelProjectRelatorio.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectRelatorio = Me._DormeVelProjectRelatorio.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectRelatorio.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectRelatorio.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos.Remove(Me)
				End If
				Me._DormeVelProjectRelatorio.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos.Add(Me)
					Me._ProjectRelatorioId = value.ProjectRelatorioId
				Else
					Me._ProjectRelatorioId = 0
				End If
				Me.SendPropertyChanged("DormeVelProjectRelatorio")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento", Storage:="_DormeVelEmployeeBasic", ThisKey:="TechnicoAssign1Id", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos.Add(Me)
					Me._TechnicoAssign1Id = value.EmployeeId
				Else
					Me._TechnicoAssign1Id = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento1", Storage:="_DormeVelEmployeeBasic1", ThisKey:="TechnicoAssign2Id", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic1() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic1.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic1.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos1.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos1.Add(Me)
					Me._TechnicoAssign2Id = value.EmployeeId
				Else
					Me._TechnicoAssign2Id = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento2", Storage:="_DormeVelEmployeeBasic2", ThisKey:="GestroCommertialID", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic2() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic2.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic2.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic2.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic2.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos2.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic2.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos2.Add(Me)
					Me._GestroCommertialID = value.EmployeeId
				Else
					Me._GestroCommertialID = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento3", Storage:="_DormeVelEmployeeBasic3", ThisKey:="PEClosureResponsibleId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic3() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic3.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic3.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic3.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic3.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos3.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic3.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos3.Add(Me)
					Me._PEClosureResponsibleId = value.EmployeeId
				Else
					Me._PEClosureResponsibleId = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic3")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento4", Storage:="_DormeVelEmployeeBasic4", ThisKey:="TechnicoAssign1Id", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic4() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic4.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic4.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic4.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic4.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos4.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic4.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos4.Add(Me)
					Me._TechnicoAssign1Id = value.EmployeeId
				Else
					Me._TechnicoAssign1Id = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic4")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento5", Storage:="_DormeVelEmployeeBasic5", ThisKey:="TechnicoAssign2Id", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic5() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic5.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic5.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic5.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic5.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos5.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic5.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos5.Add(Me)
					Me._TechnicoAssign2Id = value.EmployeeId
				Else
					Me._TechnicoAssign2Id = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic5")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPedidodoEsclarecimento6", Storage:="_DormeVelEmployeeBasic6", ThisKey:="TechnicoId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic6() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic6.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic6.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic6.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic6.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos6.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic6.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos6.Add(Me)
					Me._TechnicoId = value.EmployeeId
				Else
					Me._TechnicoId = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic6")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelPedidodoEsclarecimento", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectID", OtherKey:="ProjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectBasic() As DormeVelProjectBasic
		Get
			Return Me._DormeVelProjectBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectBasic.Entity = Nothing
					previousValue.DormeVelPedidodoEsclarecimentos.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPedidodoEsclarecimentos.Add(Me)
					Me._ProjectID = value.ProjectId
				Else
					Me._ProjectID = 0
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, Me.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelPEAttachments(ByVal entity As DormeVelPEAttachment)
		Me.SendPropertyChanging
		entity.DormeVelPedidodoEsclarecimento = Me
	End Sub
	
	Private Sub detach_DormeVelPEAttachments(ByVal entity As DormeVelPEAttachment)
		Me.SendPropertyChanging
		entity.DormeVelPedidodoEsclarecimento = Nothing
	End Sub
End Class
