' Maps one row of the dbo.PI_DocumentHeader table to an object for LINQ to SQL, with one property
' per column and two links to parent rows. Every column setter follows the same path. It compares
' the new value with the stored field, and only on a real change does it run the partial Changing
' hook, raise PropertyChanging, store the field, raise PropertyChanged with the column name and
' then run the Changed hook. A DataContext that tracks this object learns of edits through these
' two events, which is how SubmitChanges knows what to write back. The foreign-key columns
' AgendamentorId_DormeVelAgendamentor and ID_PI_PaymentMethod share state with their EntityRef
' fields. Once a link is loaded or assigned, its key may only change through the link property,
' which also keeps the parent's PI_DocumentHeaders collection and the key field in step.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq
Imports System.Linq.Expressions
Imports System.ComponentModel



<Table(Name:="dbo.PI_DocumentHeader")> _
Partial Public Class PI_DocumentHeader 
    Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	
	#Region "Private fields for all columns in table/view"
''' <summary>
''' Holds the identity key. On a new instance it is 0 until the row is inserted and the database
''' value is read back into it.
''' </summary>
Private _ID As Long
Private _InspectionCode As String
Private _DocumentId As String
Private _DocType As String
Private _DocRef As String
''' <summary>
''' Has three states: True, False, or Nothing when the Bit column is NULL. Readers have to handle
''' Nothing rather than take it as False.
''' </summary>
Private _Removed As Nullable(Of Boolean)
''' <summary>
''' The column is NOT NULL, so a new instance starts at 0 and that 0 is what gets inserted unless
''' the property is set first.
''' </summary>
Private _CreatedUserId As Integer
''' <summary>
''' The column is NOT NULL. A new instance holds the default DateTime value, which lies below the
''' range a SQL DateTime column accepts, so this has to be set before the row is inserted.
''' </summary>
Private _CreatedDate As DateTime
Private _ModifiedUserId As Nullable(Of Integer)
Private _ModifiedDate As Nullable(Of DateTime)
Private _AgendamentorId_DormeVelAgendamentor As Nullable(Of Integer)
Private _CertificationNumber As String
Private _VAT As Nullable(Of decimal)
Private _NetValue As Nullable(Of decimal)
Private _VATValue As Nullable(Of decimal)
Private _TotalValue As Nullable(Of decimal)
Private _ClientNIF As String
Private _Erp_ClientName As String
Private _Erp_ClientCode As String
Private _Erp_AddressCode As String
Private _ClientAddress As String
Private _Location As String
Private _PostalCode As String
Private _Telephone As String
Private _Email As String
''' <summary>
''' NOT NULL BigInt column, so a new instance starts at 0 rather than Nothing.
''' </summary>
Private _PrintCount As Long
Private _InvoiceDate As Nullable(Of DateTime)
Private _ID_PI_Title As Nullable(Of Long)
Private _CountryId_DormeVelMastCountry As Nullable(Of Integer)
Private _Addresses As String
Private _DoorNo As String
Private _Floor As String
Private _Block As String
Private _Observation As String
Private _InspectionDate As Nullable(Of DateTime)
Private _IsCreditInvoice As Nullable(Of Boolean)
Private _PostingPreparationOn As Nullable(Of DateTime)
Private _PostingCompletedOn As Nullable(Of DateTime)
''' <summary>
''' Maps a Char(1) column: a single character, or Nothing for NULL.
''' </summary>
Private _PostingStatus As Nullable(Of Char)
Private _ID_PI_PaymentMethod As Nullable(Of Long)
Private _PaymentMethodReference As String
Private _ERP_Invoice_Number As String
Private _ArticleDescription As String
Private _ERP_SalesOrderNumber As String
Private _IsOnlineInvoice As Nullable(Of Boolean)
Private _InvoiceProvidedBy As String
''' <summary>
''' Link to the payment-method row. Its HasLoadedOrAssignedValue flag decides whether
''' ID_PI_PaymentMethod may still be set directly.
''' </summary>
Private _PI_PaymentMethod As EntityRef(Of PI_PaymentMethod)
''' <summary>
''' Link to the parent agendamentor row. Its HasLoadedOrAssignedValue flag decides whether
''' AgendamentorId_DormeVelAgendamentor may still be set directly.
''' </summary>
Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)

#End Region
	''' <summary>
	''' EntityRef is a structure, so assigning its default leaves each link with no entity and
	''' HasLoadedOrAssignedValue False. Both foreign-key columns therefore stay settable on a new
	''' instance until a link is loaded or assigned.
	''' </summary>
	Public Sub New()
		_PI_PaymentMethod = CType(Nothing, EntityRef(Of PI_PaymentMethod))
		_DormeVelAgendamentor = CType(Nothing, EntityRef(Of DormeVelAgendamentor))
	End Sub
	
	#Region "Columns mapped from database"
	''' <summary>
	''' IsDbGenerated leaves this column out of the insert, and AutoSync.OnInsert copies the
	''' database's identity value into _ID afterwards, so a new row needs no ID set by the caller.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set (value As Long)
			' The comparison tested against False is the same as a not-equal test. Assigning the
			' current value therefore runs no hook and raises no event.
			If ((Me._ID = value)  _
						= false) Then
				' Runs first, while the field still holds the old value. An exception thrown from
				' the hook leaves the entity unchanged and no event raised.
				Me.OnIDChanging(value)
				' Must come before the field is written: a tracking DataContext keeps a copy of
				' the original values when it hears this event, and raising it after the write
				' would lose the old value.
				Me.SendPropertyChanging
				Me._ID = value
				' The name passed has to match the property name exactly, because listeners match
				' on this string.
				Me.SendPropertyChanged("ID")
				' Runs after the event, so both the Changed hook and the listeners see the stored
				' new value.
				Me.OnIDChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_InspectionCode", DbType:="VarChar(30)")> _
	Public Property InspectionCode() As String
		Get
			Return Me._InspectionCode
		End Get
		Set (value As String)
			' The shared String.Equals compares ordinally and accepts Nothing on either side.
			' Nothing and an empty string count as different, so replacing Nothing with an empty
			' string raises a change and writes that string instead of NULL.
			If (String.Equals(Me._InspectionCode, value) = false) Then
				Me.OnInspectionCodeChanging(value)
				Me.SendPropertyChanging
				' No length check is made here; the VarChar(30) limit applies only when the row is
				' written to the database.
				Me._InspectionCode = value
				Me.SendPropertyChanged("InspectionCode")
				Me.OnInspectionCodeChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Uses the same ordinal comparison, so case matters: changing "ab" to "AB" counts as a change
	''' and raises both events.
	''' </summary>
	<Column(Storage:="_DocumentId", DbType:="VarChar(30)")> _
	Public Property DocumentId() As String
		Get
			Return Me._DocumentId
		End Get
		Set (value As String)
			If (String.Equals(Me._DocumentId, value) = false) Then
				Me.OnDocumentIdChanging(value)
				Me.SendPropertyChanging
				Me._DocumentId = value
				Me.SendPropertyChanged("DocumentId")
				Me.OnDocumentIdChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_DocType", DbType:="VarChar(30)")> _
	Public Property DocType() As String
		Get
			Return Me._DocType
		End Get
		Set (value As String)
			If (String.Equals(Me._DocType, value) = false) Then
				Me.OnDocTypeChanging(value)
				Me.SendPropertyChanging
				Me._DocType = value
				Me.SendPropertyChanged("DocType")
				Me.OnDocTypeChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_DocRef", DbType:="VarChar(30)")> _
	Public Property DocRef() As String
		Get
			Return Me._DocRef
		End Get
		Set (value As String)
			If (String.Equals(Me._DocRef, value) = false) Then
				Me.OnDocRefChanging(value)
				Me.SendPropertyChanging
				Me._DocRef = value
				Me.SendPropertyChanged("DocRef")
				Me.OnDocRefChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Nullable Bit column; the setter's comparison below decides when NULL and False differ.
	''' </summary>
	<Column(Storage:="_Removed", DbType:="Bit")> _
	Public Property Removed() As Nullable(Of Boolean)
		Get
			Return Me._Removed
		End Get
		Set (value As Nullable(Of Boolean))
			' Nullable Equals treats two Nothing values as equal but Nothing and False as
			' different. Setting False over a NULL value is a change and writes 0 in place of
			' NULL.
			If (Me._Removed.Equals(value) = false) Then
				Me.OnRemovedChanging(value)
				Me.SendPropertyChanging
				Me._Removed = value
				Me.SendPropertyChanged("Removed")
				Me.OnRemovedChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_CreatedUserId", DbType:="Int NOT NULL")> _
	Public Property CreatedUserId() As Integer
		Get
			Return Me._CreatedUserId
		End Get
		Set (value As Integer)
			' Plain value comparison. A new instance already holds 0, so setting 0 on it raises
			' nothing, but the column is still inserted with 0.
			If ((Me._CreatedUserId = value)  _
						= false) Then
				Me.OnCreatedUserIdChanging(value)
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
				Me.OnCreatedUserIdChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")> _
	Public Property CreatedDate() As DateTime
		Get
			Return Me._CreatedDate
		End Get
		Set (value As DateTime)
			' DateTime equality compares ticks only and ignores Kind. Assigning the same instant
			' tagged as local instead of unspecified is not a change, and nothing is raised.
			If ((Me._CreatedDate = value)  _
						= false) Then
				Me.OnCreatedDateChanging(value)
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
				Me.OnCreatedDateChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_ModifiedUserId", DbType:="Int")> _
	Public Property ModifiedUserId() As Nullable(Of Integer)
		Get
			Return Me._ModifiedUserId
		End Get
		Set (value As Nullable(Of Integer))
			' Only Nothing matches Nothing, so moving from NULL to 0 is a change and is written.
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.OnModifiedUserIdChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
				Me.OnModifiedUserIdChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
	Public Property ModifiedDate() As Nullable(Of DateTime)
		Get
			Return Me._ModifiedDate
		End Get
		Set (value As Nullable(Of DateTime))
			' Same ticks-only comparison as CreatedDate, plus Nothing matching only Nothing.
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me.OnModifiedDateChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
				Me.OnModifiedDateChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' This key belongs to the DormeVelAgendamentor link further down. Once that link is loaded
	''' or assigned, change the key through the link, not here.
	''' </summary>
	<Column(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")> _
	Public Property AgendamentorId_DormeVelAgendamentor() As Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set (value As Nullable(Of Integer))
			If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
				' The guard sits inside the equality test. Reassigning the current key still
				' succeeds after the link is loaded; only a different value throws, and it throws
				' before any hook or event runs.
				If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnAgendamentorId_DormeVelAgendamentorChanging(value)
				Me.SendPropertyChanging
				' Writing the key here does not touch _DormeVelAgendamentor, which stays unloaded
				' and unassigned.
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
				Me.OnAgendamentorId_DormeVelAgendamentorChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_CertificationNumber", DbType:="VarChar(30)")> _
	Public Property CertificationNumber() As String
		Get
			Return Me._CertificationNumber
		End Get
		Set (value As String)
			If (String.Equals(Me._CertificationNumber, value) = false) Then
				Me.OnCertificationNumberChanging(value)
				Me.SendPropertyChanging
				Me._CertificationNumber = value
				Me.SendPropertyChanged("CertificationNumber")
				Me.OnCertificationNumberChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Decimal(18,2) column. Nothing here means NULL, not zero.
	''' </summary>
	<Column(Storage:="_VAT", DbType:="Decimal(18,2)")> _
	Public Property VAT() As Nullable(Of decimal)
		Get
			Return Me._VAT
		End Get
		Set (value As Nullable(Of decimal))
			' Decimal equality compares numeric value, not scale. Setting 5.00 over 5.0 is
			' therefore not a change and raises nothing.
			If (Me._VAT.Equals(value) = false) Then
				Me.OnVATChanging(value)
				Me.SendPropertyChanging
				Me._VAT = value
				Me.SendPropertyChanged("VAT")
				Me.OnVATChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' NetValue keeps three decimals, while VAT, VATValue and TotalValue keep two. Nothing in this
	''' class derives any of the four from the others, so each is set on its own.
	''' </summary>
	<Column(Storage:="_NetValue", DbType:="Decimal(18,3)")> _
	Public Property NetValue() As Nullable(Of decimal)
		Get
			Return Me._NetValue
		End Get
		Set (value As Nullable(Of decimal))
			If (Me._NetValue.Equals(value) = false) Then
				Me.OnNetValueChanging(value)
				Me.SendPropertyChanging
				Me._NetValue = value
				Me.SendPropertyChanged("NetValue")
				Me.OnNetValueChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_VATValue", DbType:="Decimal(18,2)")> _
	Public Property VATValue() As Nullable(Of decimal)
		Get
			Return Me._VATValue
		End Get
		Set (value As Nullable(Of decimal))
			If (Me._VATValue.Equals(value) = false) Then
				Me.OnVATValueChanging(value)
				Me.SendPropertyChanging
				Me._VATValue = value
				Me.SendPropertyChanged("VATValue")
				Me.OnVATValueChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Nothing in this class adds NetValue and VATValue into this value. A caller that changes
	''' either has to set TotalValue as well if the three are to agree.
	''' </summary>
	<Column(Storage:="_TotalValue", DbType:="Decimal(18,2)")> _
	Public Property TotalValue() As Nullable(Of decimal)
		Get
			Return Me._TotalValue
		End Get
		Set (value As Nullable(Of decimal))
			If (Me._TotalValue.Equals(value) = false) Then
				Me.OnTotalValueChanging(value)
				Me.SendPropertyChanging
				Me._TotalValue = value
				Me.SendPropertyChanged("TotalValue")
				Me.OnTotalValueChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Uses the same ordinal, Nothing-aware string comparison as the other text columns; the limit
	''' here is VarChar(50).
	''' </summary>
	<Column(Storage:="_ClientNIF", DbType:="VarChar(50)")> _
	Public Property ClientNIF() As String
		Get
			Return Me._ClientNIF
		End Get
		Set (value As String)
			If (String.Equals(Me._ClientNIF, value) = false) Then
				Me.OnClientNIFChanging(value)
				Me.SendPropertyChanging
				Me._ClientNIF = value
				Me.SendPropertyChanged("ClientNIF")
				Me.OnClientNIFChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' VarChar(300) column; the length is not checked by the setter.
	''' </summary>
	<Column(Storage:="_Erp_ClientName", DbType:="VarChar(300)")> _
	Public Property Erp_ClientName() As String
		Get
			Return Me._Erp_ClientName
		End Get
		Set (value As String)
			If (String.Equals(Me._Erp_ClientName, value) = false) Then
				Me.OnErp_ClientNameChanging(value)
				Me.SendPropertyChanging
				Me._Erp_ClientName = value
				Me.SendPropertyChanged("Erp_ClientName")
				Me.OnErp_ClientNameChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_Erp_ClientCode", DbType:="VarChar(30)")> _
	Public Property Erp_ClientCode() As String
		Get
			Return Me._Erp_ClientCode
		End Get
		Set (value As String)
			If (String.Equals(Me._Erp_ClientCode, value) = false) Then
				Me.OnErp_ClientCodeChanging(value)
				Me.SendPropertyChanging
				Me._Erp_ClientCode = value
				Me.SendPropertyChanged("Erp_ClientCode")
				Me.OnErp_ClientCodeChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_Erp_AddressCode", DbType:="VarChar(30)")> _
	Public Property Erp_AddressCode() As String
		Get
			Return Me._Erp_AddressCode
		End Get
		Set (value As String)
			If (String.Equals(Me._Erp_AddressCode, value) = false) Then
				Me.OnErp_AddressCodeChanging(value)
				Me.SendPropertyChanging
				Me._Erp_AddressCode = value
				Me.SendPropertyChanged("Erp_AddressCode")
				Me.OnErp_AddressCodeChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_ClientAddress", DbType:="VarChar(300)")> _
	Public Property ClientAddress() As String
		Get
			Return Me._ClientAddress
		End Get
		Set (value As String)
			If (String.Equals(Me._ClientAddress, value) = false) Then
				Me.OnClientAddressChanging(value)
				Me.SendPropertyChanging
				Me._ClientAddress = value
				Me.SendPropertyChanged("ClientAddress")
				Me.OnClientAddressChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_Location", DbType:="VarChar(100)")> _
	Public Property Location() As String
		Get
			Return Me._Location
		End Get
		Set (value As String)
			If (String.Equals(Me._Location, value) = false) Then
				Me.OnLocationChanging(value)
				Me.SendPropertyChanging
				Me._Location = value
				Me.SendPropertyChanged("Location")
				Me.OnLocationChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_PostalCode", DbType:="VarChar(20)")> _
	Public Property PostalCode() As String
		Get
			Return Me._PostalCode
		End Get
		Set (value As String)
			If (String.Equals(Me._PostalCode, value) = false) Then
				Me.OnPostalCodeChanging(value)
				Me.SendPropertyChanging
				Me._PostalCode = value
				Me.SendPropertyChanged("PostalCode")
				Me.OnPostalCodeChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_Telephone", DbType:="VarChar(20)")> _
	Public Property Telephone() As String
		Get
			Return Me._Telephone
		End Get
		Set (value As String)
			If (String.Equals(Me._Telephone, value) = false) Then
				Me.OnTelephoneChanging(value)
				Me.SendPropertyChanging
				Me._Telephone = value
				Me.SendPropertyChanged("Telephone")
				Me.OnTelephoneChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_Email", DbType:="VarChar(50)")> _
	Public Property Email() As String
		Get
			Return Me._Email
		End Get
		Set (value As String)
			If (String.Equals(Me._Email, value) = false) Then
				Me.OnEmailChanging(value)
				Me.SendPropertyChanging
				Me._Email = value
				Me.SendPropertyChanged("Email")
				Me.OnEmailChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' This class has no increment helper. A caller raises the count by reading and writing the
	''' property; for example, reading 2 and setting 3 raises one change.
	''' </summary>
	<Column(Storage:="_PrintCount", DbType:="BigInt NOT NULL")> _
	Public Property PrintCount() As Long
		Get
			Return Me._PrintCount
		End Get
		Set (value As Long)
			If ((Me._PrintCount = value)  _
						= false) Then
				Me.OnPrintCountChanging(value)
				Me.SendPropertyChanging
				Me._PrintCount = value
				Me.SendPropertyChanged("PrintCount")
				Me.OnPrintCountChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_InvoiceDate", DbType:="DateTime")> _
	Public Property InvoiceDate() As Nullable(Of DateTime)
		Get
			Return Me._InvoiceDate
		End Get
		Set (value As Nullable(Of DateTime))
			If (Me._InvoiceDate.Equals(value) = false) Then
				Me.OnInvoiceDateChanging(value)
				Me.SendPropertyChanging
				Me._InvoiceDate = value
				Me.SendPropertyChanged("InvoiceDate")
				Me.OnInvoiceDateChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' This class declares no EntityRef for ID_PI_Title. Unlike ID_PI_PaymentMethod, it has no
	''' foreign-key guard and can be set at any time.
	''' </summary>
	<Column(Storage:="_ID_PI_Title", DbType:="BigInt")> _
	Public Property ID_PI_Title() As Nullable(Of Long)
		Get
			Return Me._ID_PI_Title
		End Get
		Set (value As Nullable(Of Long))
			If (Me._ID_PI_Title.Equals(value) = false) Then
				Me.OnID_PI_TitleChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_Title = value
				Me.SendPropertyChanged("ID_PI_Title")
				Me.OnID_PI_TitleChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Also has no EntityRef here, so this key can be set at any time without the guard.
	''' </summary>
	<Column(Storage:="_CountryId_DormeVelMastCountry", DbType:="Int")> _
	Public Property CountryId_DormeVelMastCountry() As Nullable(Of Integer)
		Get
			Return Me._CountryId_DormeVelMastCountry
		End Get
		Set (value As Nullable(Of Integer))
			If (Me._CountryId_DormeVelMastCountry.Equals(value) = false) Then
				Me.OnCountryId_DormeVelMastCountryChanging(value)
				Me.SendPropertyChanging
				Me._CountryId_DormeVelMastCountry = value
				Me.SendPropertyChanged("CountryId_DormeVelMastCountry")
				Me.OnCountryId_DormeVelMastCountryChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' VarChar(100) column, separate from ClientAddress at VarChar(300); the setter does not
	''' combine the two.
	''' </summary>
	<Column(Storage:="_Addresses", DbType:="VarChar(100)")> _
	Public Property Addresses() As String
		Get
			Return Me._Addresses
		End Get
		Set (value As String)
			If (String.Equals(Me._Addresses, value) = false) Then
				Me.OnAddressesChanging(value)
				Me.SendPropertyChanging
				Me._Addresses = value
				Me.SendPropertyChanged("Addresses")
				Me.OnAddressesChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_DoorNo", DbType:="VarChar(10)")> _
	Public Property DoorNo() As String
		Get
			Return Me._DoorNo
		End Get
		Set (value As String)
			If (String.Equals(Me._DoorNo, value) = false) Then
				Me.OnDoorNoChanging(value)
				Me.SendPropertyChanging
				Me._DoorNo = value
				Me.SendPropertyChanged("DoorNo")
				Me.OnDoorNoChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_Floor", DbType:="VarChar(10)")> _
	Public Property Floor() As String
		Get
			Return Me._Floor
		End Get
		Set (value As String)
			If (String.Equals(Me._Floor, value) = false) Then
				Me.OnFloorChanging(value)
				Me.SendPropertyChanging
				Me._Floor = value
				Me.SendPropertyChanged("Floor")
				Me.OnFloorChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_Block", DbType:="VarChar(10)")> _
	Public Property Block() As String
		Get
			Return Me._Block
		End Get
		Set (value As String)
			If (String.Equals(Me._Block, value) = false) Then
				Me.OnBlockChanging(value)
				Me.SendPropertyChanging
				Me._Block = value
				Me.SendPropertyChanged("Block")
				Me.OnBlockChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_Observation", DbType:="VarChar(200)")> _
	Public Property Observation() As String
		Get
			Return Me._Observation
		End Get
		Set (value As String)
			If (String.Equals(Me._Observation, value) = false) Then
				Me.OnObservationChanging(value)
				Me.SendPropertyChanging
				Me._Observation = value
				Me.SendPropertyChanged("Observation")
				Me.OnObservationChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Nullable DateTime column compared by ticks, with Nothing matching only Nothing.
	''' </summary>
	<Column(Storage:="_InspectionDate", DbType:="DateTime")> _
	Public Property InspectionDate() As Nullable(Of DateTime)
		Get
			Return Me._InspectionDate
		End Get
		Set (value As Nullable(Of DateTime))
			If (Me._InspectionDate.Equals(value) = false) Then
				Me.OnInspectionDateChanging(value)
				Me.SendPropertyChanging
				Me._InspectionDate = value
				Me.SendPropertyChanged("InspectionDate")
				Me.OnInspectionDateChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Three-state Bit column, with the same Nothing-versus-False rule as Removed.
	''' </summary>
	<Column(Storage:="_IsCreditInvoice", DbType:="Bit")> _
	Public Property IsCreditInvoice() As Nullable(Of Boolean)
		Get
			Return Me._IsCreditInvoice
		End Get
		Set (value As Nullable(Of Boolean))
			If (Me._IsCreditInvoice.Equals(value) = false) Then
				Me.OnIsCreditInvoiceChanging(value)
				Me.SendPropertyChanging
				Me._IsCreditInvoice = value
				Me.SendPropertyChanged("IsCreditInvoice")
				Me.OnIsCreditInvoiceChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_PostingPreparationOn", DbType:="DateTime")> _
	Public Property PostingPreparationOn() As Nullable(Of DateTime)
		Get
			Return Me._PostingPreparationOn
		End Get
		Set (value As Nullable(Of DateTime))
			If (Me._PostingPreparationOn.Equals(value) = false) Then
				Me.OnPostingPreparationOnChanging(value)
				Me.SendPropertyChanging
				Me._PostingPreparationOn = value
				Me.SendPropertyChanged("PostingPreparationOn")
				Me.OnPostingPreparationOnChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_PostingCompletedOn", DbType:="DateTime")> _
	Public Property PostingCompletedOn() As Nullable(Of DateTime)
		Get
			Return Me._PostingCompletedOn
		End Get
		Set (value As Nullable(Of DateTime))
			If (Me._PostingCompletedOn.Equals(value) = false) Then
				Me.OnPostingCompletedOnChanging(value)
				Me.SendPropertyChanging
				Me._PostingCompletedOn = value
				Me.SendPropertyChanged("PostingCompletedOn")
				Me.OnPostingCompletedOnChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Each change is compared character by character, so 'a' and 'A' differ, and Nothing differs
	''' from any character.
	''' </summary>
	<Column(Storage:="_PostingStatus", DbType:="Char(1)")> _
	Public Property PostingStatus() As Nullable(Of Char)
		Get
			Return Me._PostingStatus
		End Get
		Set (value As Nullable(Of Char))
			If (Me._PostingStatus.Equals(value) = false) Then
				Me.OnPostingStatusChanging(value)
				Me.SendPropertyChanging
				Me._PostingStatus = value
				Me.SendPropertyChanged("PostingStatus")
				Me.OnPostingStatusChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Foreign key behind the PI_PaymentMethod link.
	''' </summary>
	<Column(Storage:="_ID_PI_PaymentMethod", DbType:="BigInt")> _
	Public Property ID_PI_PaymentMethod() As Nullable(Of Long)
		Get
			Return Me._ID_PI_PaymentMethod
		End Get
		Set (value As Nullable(Of Long))
			If (Me._ID_PI_PaymentMethod.Equals(value) = false) Then
				' Once _PI_PaymentMethod has been loaded or assigned, even with Nothing, a
				' different key throws ForeignKeyReferenceAlreadyHasValueException. The key must
				' then be changed by setting PI_PaymentMethod, which writes this field itself.
				If Me._PI_PaymentMethod.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_PI_PaymentMethodChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_PaymentMethod = value
				Me.SendPropertyChanged("ID_PI_PaymentMethod")
				Me.OnID_PI_PaymentMethodChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' VarChar(40) column, set independently of ID_PI_PaymentMethod and the PI_PaymentMethod link.
	''' </summary>
	<Column(Storage:="_PaymentMethodReference", DbType:="VarChar(40)")> _
	Public Property PaymentMethodReference() As String
		Get
			Return Me._PaymentMethodReference
		End Get
		Set (value As String)
			If (String.Equals(Me._PaymentMethodReference, value) = false) Then
				Me.OnPaymentMethodReferenceChanging(value)
				Me.SendPropertyChanging
				Me._PaymentMethodReference = value
				Me.SendPropertyChanged("PaymentMethodReference")
				Me.OnPaymentMethodReferenceChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_ERP_Invoice_Number", DbType:="VarChar(30)")> _
	Public Property ERP_Invoice_Number() As String
		Get
			Return Me._ERP_Invoice_Number
		End Get
		Set (value As String)
			If (String.Equals(Me._ERP_Invoice_Number, value) = false) Then
				Me.OnERP_Invoice_NumberChanging(value)
				Me.SendPropertyChanging
				Me._ERP_Invoice_Number = value
				Me.SendPropertyChanged("ERP_Invoice_Number")
				Me.OnERP_Invoice_NumberChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_ArticleDescription", DbType:="VarChar(300)")> _
	Public Property ArticleDescription() As String
		Get
			Return Me._ArticleDescription
		End Get
		Set (value As String)
			If (String.Equals(Me._ArticleDescription, value) = false) Then
				Me.OnArticleDescriptionChanging(value)
				Me.SendPropertyChanging
				Me._ArticleDescription = value
				Me.SendPropertyChanged("ArticleDescription")
				Me.OnArticleDescriptionChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_ERP_SalesOrderNumber", DbType:="VarChar(50)")> _
	Public Property ERP_SalesOrderNumber() As String
		Get
			Return Me._ERP_SalesOrderNumber
		End Get
		Set (value As String)
			If (String.Equals(Me._ERP_SalesOrderNumber, value) = false) Then
				Me.OnERP_SalesOrderNumberChanging(value)
				Me.SendPropertyChanging
				Me._ERP_SalesOrderNumber = value
				Me.SendPropertyChanged("ERP_SalesOrderNumber")
				Me.OnERP_SalesOrderNumberChanged
			End If 
			
		End Set
	End Property
	
	''' <summary>
	''' Three-state Bit column, with the same Nothing-versus-False rule as Removed.
	''' </summary>
	<Column(Storage:="_IsOnlineInvoice", DbType:="Bit")> _
	Public Property IsOnlineInvoice() As Nullable(Of Boolean)
		Get
			Return Me._IsOnlineInvoice
		End Get
		Set (value As Nullable(Of Boolean))
			If (Me._IsOnlineInvoice.Equals(value) = false) Then
				Me.OnIsOnlineInvoiceChanging(value)
				Me.SendPropertyChanging
				Me._IsOnlineInvoice = value
				Me.SendPropertyChanged("IsOnlineInvoice")
				Me.OnIsOnlineInvoiceChanged
			End If 
			
		End Set
	End Property
	
	<Column(Storage:="_InvoiceProvidedBy", DbType:="VarChar(50)")> _
	Public Property InvoiceProvidedBy() As String
		Get
			Return Me._InvoiceProvidedBy
		End Get
		Set (value As String)
			If (String.Equals(Me._InvoiceProvidedBy, value) = false) Then
				Me.OnInvoiceProvidedByChanging(value)
				Me.SendPropertyChanging
				Me._InvoiceProvidedBy = value
				Me.SendPropertyChanged("InvoiceProvidedBy")
				Me.OnInvoiceProvidedByChanged
			End If 
			
		End Set
	End Property
	#End Region
	
	#Region "Parents"
	''' <summary>
	''' ThisKey and OtherKey pair ID_PI_PaymentMethod with the parent's ID. IsForeignKey marks this
	''' side as the child that holds the key.
	''' </summary>
	<Association(Name:="PI_PaymentMethod_PI_DocumentHeader", Storage:="_PI_PaymentMethod", ThisKey:="ID_PI_PaymentMethod", OtherKey:="ID", IsForeignKey:=true)> _
	Public Property PI_PaymentMethod() As PI_PaymentMethod
		Get
			' Returns whatever the EntityRef holds. A new instance with no assigned link gives
			' Nothing.
			Return Me._PI_PaymentMethod.Entity
		End Get
		Set (value As PI_PaymentMethod)
			' The old parent is kept so it can be detached after the link changes.
			Dim previousValue As PI_PaymentMethod = Me._PI_PaymentMethod.Entity
			' Or does not short-circuit, so both tests run. For example, on a new instance,
			' setting Nothing passes on the second test, raises both events and leaves the link
			' marked as assigned.
			If ((Object.Equals(previousValue, value) = false) Or (Me._PI_PaymentMethod.HasLoadedOrAssignedValue = false)) Then
				' Only the class-wide PropertyChanging is raised here; the ID_PI_PaymentMethod
				' Changing hook does not run.
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The link is cleared before Remove. If the parent's collection calls back and
					' sets this property to Nothing, the values already match and the link counts
					' as assigned, so the setter returns without recursing.
					Me._PI_PaymentMethod.Entity = Nothing
					' Detaches this header from the old parent's PI_DocumentHeaders, so both sides
					' stop pointing at each other.
					previousValue.PI_DocumentHeaders.Remove(Me)
				End If
				' From here on HasLoadedOrAssignedValue is True, which blocks direct writes of a
				' different ID_PI_PaymentMethod.
				Me._PI_PaymentMethod.Entity = value
				If (Not (value) Is Nothing) Then
					' The header is added to the new parent's collection only after the link is
					' set. Any callback from Add that assigns this property again finds the same
					' value already in place.
					value.PI_DocumentHeaders.Add(Me)
					' The key field is written directly rather than through its setter. The setter
					' would throw now that the link counts as assigned, and it would run the key's
					' hooks. As a result, no change named ID_PI_PaymentMethod is raised, and the
					' key holds value.ID as it stood at this assignment.
					Me._ID_PI_PaymentMethod = value.ID
				Else
					' Clearing the link also clears the key, so the row is written with a NULL
					' payment method.
					Me._ID_PI_PaymentMethod = CType(Nothing, Nullable(Of Long))
				End If
				' One event named after the link covers both the link and the key change.
				Me.SendPropertyChanged("PI_PaymentMethod")
			End If
		End Set
	End Property
	
	''' <summary>
	''' OtherKey points at the parent's AgendamentorId. ThisKey names the local property whose value
	''' must equal it.
	''' </summary>
	<Association(Name:="DormeVelAgendamentor_PI_DocumentHeader", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_DormeVelAgendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)> _
	Public Property DormeVelAgendamentor() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor.Entity
		End Get
		Set (value As DormeVelAgendamentor)
			' Follows the same sequence as PI_PaymentMethod: detach from the old parent, attach to
			' the new one, then copy the key.
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
			' The first assignment always runs, even of Nothing. That leaves the link marked
			' as assigned, so AgendamentorId_DormeVelAgendamentor can no longer be set on its
			' own.
			If ((Object.Equals(previousValue, value) = false) Or (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The link is cleared before Remove for the same reason as in
					' PI_PaymentMethod: a callback that sets this property to Nothing finds it
					' already equal and returns.
					Me._DormeVelAgendamentor.Entity = Nothing
					previousValue.PI_DocumentHeaders.Remove(Me)
				End If
				Me._DormeVelAgendamentor.Entity = value
				If (Not (value) Is Nothing) Then
					' The header is added to the new parent only after the link holds it, so a
					' repeat assignment from Add is a no-op.
					value.PI_DocumentHeaders.Add(Me)
					' Copies the parent's AgendamentorId straight into the key field.
					' AgendamentorId_DormeVelAgendamentor raises no change event of its own, and
					' its hooks do not run.
					Me._AgendamentorId_DormeVelAgendamentor = value.AgendamentorId
				Else
					' Assigning Nothing leaves the key NULL and the link still marked as assigned,
					' so the key can then change only through this property.
					Me._AgendamentorId_DormeVelAgendamentor = CType(Nothing, Nullable(Of Integer))
				End If
				' Listeners see only the link's name, even though the key changed too.
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	#End Region
	
#Region "Change Property Handlers"
   Partial Private Sub OnIDChanging(value As Long)
   End Sub
   Partial Private Sub OnIDChanged()
   End Sub
   Partial Private Sub OnInspectionCodeChanging(value As String)
   End Sub
   Partial Private Sub OnInspectionCodeChanged()
   End Sub
   Partial Private Sub OnDocumentIdChanging(value As String)
   End Sub
   Partial Private Sub OnDocumentIdChanged()
   End Sub
   Partial Private Sub OnDocTypeChanging(value As String)
   End Sub
   Partial Private Sub OnDocTypeChanged()
   End Sub
   Partial Private Sub OnDocRefChanging(value As String)
   End Sub
   Partial Private Sub OnDocRefChanged()
   End Sub
   Partial Private Sub OnRemovedChanging(value As Nullable(Of Boolean))
   End Sub
   Partial Private Sub OnRemovedChanged()
   End Sub
   Partial Private Sub OnCreatedUserIdChanging(value As Integer)
   End Sub
   Partial Private Sub OnCreatedUserIdChanged()
   End Sub
   Partial Private Sub OnCreatedDateChanging(value As DateTime)
   End Sub
   Partial Private Sub OnCreatedDateChanged()
   End Sub
   Partial Private Sub OnModifiedUserIdChanging(value As Nullable(Of Integer))
   End Sub
   Partial Private Sub OnModifiedUserIdChanged()
   End Sub
   Partial Private Sub OnModifiedDateChanging(value As Nullable(Of DateTime))
   End Sub
   Partial Private Sub OnModifiedDateChanged()
   End Sub
   Partial Private Sub OnAgendamentorId_DormeVelAgendamentorChanging(value As Nullable(Of Integer))
   End Sub
   Partial Private Sub OnAgendamentorId_DormeVelAgendamentorChanged()
   End Sub
   Partial Private Sub OnCertificationNumberChanging(value As String)
   End Sub
   Partial Private Sub OnCertificationNumberChanged()
   End Sub
   Partial Private Sub OnVATChanging(value As Nullable(Of decimal))
   End Sub
   Partial Private Sub OnVATChanged()
   End Sub
   Partial Private Sub OnNetValueChanging(value As Nullable(Of decimal))
   End Sub
   Partial Private Sub OnNetValueChanged()
   End Sub
   Partial Private Sub OnVATValueChanging(value As Nullable(Of decimal))
   End Sub
   Partial Private Sub OnVATValueChanged()
   End Sub
   Partial Private Sub OnTotalValueChanging(value As Nullable(Of decimal))
   End Sub
   Partial Private Sub OnTotalValueChanged()
   End Sub
   Partial Private Sub OnClientNIFChanging(value As String)
   End Sub
   Partial Private Sub OnClientNIFChanged()
   End Sub
   Partial Private Sub OnErp_ClientNameChanging(value As String)
   End Sub
   Partial Private Sub OnErp_ClientNameChanged()
   End Sub
   Partial Private Sub OnErp_ClientCodeChanging(value As String)
   End Sub
   Partial Private Sub OnErp_ClientCodeChanged()
   End Sub
   Partial Private Sub OnErp_AddressCodeChanging(value As String)
   End Sub
   Partial Private Sub OnErp_AddressCodeChanged()
   End Sub
   Partial Private Sub OnClientAddressChanging(value As String)
   End Sub
   Partial Private Sub OnClientAddressChanged()
   End Sub
   Partial Private Sub OnLocationChanging(value As String)
   End Sub
   Partial Private Sub OnLocationChanged()
   End Sub
   Partial Private Sub OnPostalCodeChanging(value As String)
   End Sub
   Partial Private Sub OnPostalCodeChanged()
   End Sub
   Partial Private Sub OnTelephoneChanging(value As String)
   End Sub
   Partial Private Sub OnTelephoneChanged()
   End Sub
   Partial Private Sub OnEmailChanging(value As String)
   End Sub
   Partial Private Sub OnEmailChanged()
   End Sub
   Partial Private Sub OnPrintCountChanging(value As Long)
   End Sub
   Partial Private Sub OnPrintCountChanged()
   End Sub
   Partial Private Sub OnInvoiceDateChanging(value As Nullable(Of DateTime))
   End Sub
   Partial Private Sub OnInvoiceDateChanged()
   End Sub
   Partial Private Sub OnID_PI_TitleChanging(value As Nullable(Of Long))
   End Sub
   Partial Private Sub OnID_PI_TitleChanged()
   End Sub
   Partial Private Sub OnCountryId_DormeVelMastCountryChanging(value As Nullable(Of Integer))
   End Sub
   Partial Private Sub OnCountryId_DormeVelMastCountryChanged()
   End Sub
   Partial Private Sub OnAddressesChanging(value As String)
   End Sub
   Partial Private Sub OnAddressesChanged()
   End Sub
   Partial Private Sub OnDoorNoChanging(value As String)
   End Sub
   Partial Private Sub OnDoorNoChanged()
   End Sub
   Partial Private Sub OnFloorChanging(value As String)
   End Sub
   Partial Private Sub OnFloorChanged()
   End Sub
   Partial Private Sub OnBlockChanging(value As String)
   End Sub
   Partial Private Sub OnBlockChanged()
   End Sub
   Partial Private Sub OnObservationChanging(value As String)
   End Sub
   Partial Private Sub OnObservationChanged()
   End Sub
   Partial Private Sub OnInspectionDateChanging(value As Nullable(Of DateTime))
   End Sub
   Partial Private Sub OnInspectionDateChanged()
   End Sub
   Partial Private Sub OnIsCreditInvoiceChanging(value As Nullable(Of Boolean))
   End Sub
   Partial Private Sub OnIsCreditInvoiceChanged()
   End Sub
   Partial Private Sub OnPostingPreparationOnChanging(value As Nullable(Of DateTime))
   End Sub
   Partial Private Sub OnPostingPreparationOnChanged()
   End Sub
   Partial Private Sub OnPostingCompletedOnChanging(value As Nullable(Of DateTime))
   End Sub
   Partial Private Sub OnPostingCompletedOnChanged()
   End Sub
   Partial Private Sub OnPostingStatusChanging(value As Nullable(Of Char))
   End Sub
   Partial Private Sub OnPostingStatusChanged()
   End Sub
   Partial Private Sub OnID_PI_PaymentMethodChanging(value As Nullable(Of Long))
   End Sub
   Partial Private Sub OnID_PI_PaymentMethodChanged()
   End Sub
   Partial Private Sub OnPaymentMethodReferenceChanging(value As String)
   End Sub
   Partial Private Sub OnPaymentMethodReferenceChanged()
   End Sub
   Partial Private Sub OnERP_Invoice_NumberChanging(value As String)
   End Sub
   Partial Private Sub OnERP_Invoice_NumberChanged()
   End Sub
   Partial Private Sub OnArticleDescriptionChanging(value As String)
   End Sub
   Partial Private Sub OnArticleDescriptionChanged()
   End Sub
   Partial Private Sub OnERP_SalesOrderNumberChanging(value As String)
   End Sub
   Partial Private Sub OnERP_SalesOrderNumberChanged()
   End Sub
   Partial Private Sub OnIsOnlineInvoiceChanging(value As Nullable(Of Boolean))
   End Sub
   Partial Private Sub OnIsOnlineInvoiceChanged()
   End Sub
   Partial Private Sub OnInvoiceProvidedByChanging(value As String)
   End Sub
   Partial Private Sub OnInvoiceProvidedByChanged()
   End Sub
   #End Region	
	
#Region "INotifyPropertyChanging, INotifyPropertyChanged"
	''' <summary>
	''' Listeners such as a tracking DataContext attach here. Visual Basic keeps the handlers in the
	''' hidden PropertyChangingEvent field read below.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	''' <summary>
	''' One shared instance with an empty name is reused for every PropertyChanging raise. Listeners
	''' learn that something is about to change but never which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Called by every setter before its field is written. Overridable lets a subclass act before
	''' each change.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is Nothing when no handler is attached, and then nothing is
		' raised.
		If Not (PropertyChangingEvent Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If 
	End Sub
	
	''' <summary>
	''' Unlike SendPropertyChanging, this builds new event arguments carrying the property name, so
	''' listeners can tell which column or link changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If Not (PropertyChangedEvent Is Nothing) Then
			' A new PropertyChangedEventArgs is created for each raise, but only when at least one
			' handler is attached.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If 
	End Sub
	#End Region
	
End Class
