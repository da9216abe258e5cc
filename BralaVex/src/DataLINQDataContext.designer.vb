Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastDiagnosticoObsColumns")>  _
Public Class DormeVelMastDiagnosticoObsColumn
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Integer
	
	Private _DiagnosticoID As Integer
	
	Private _IDObservationColumns As Integer
	
	Private _RowOrderId As System.Nullable(Of Integer)
	
	Private _DormeVelMastDiagnostico As EntityRef(Of DormeVelMastDiagnostico)
	
	Private _PI_TblMastObservation As EntityRef(Of PI_TblMastObservation)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
    End Sub
	Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
    End Sub
	Partial Private Sub OnCreated()
    End Sub
	Partial Private Sub OnIDChanging(value As Integer)
    End Sub
	Partial Private Sub OnIDChanged()
    End Sub
	Partial Private Sub OnDiagnosticoIDChanging(value As Integer)
    End Sub
	Partial Private Sub OnDiagnosticoIDChanged()
    End Sub
	Partial Private Sub OnIDObservationColumnsChanging(value As Integer)
    End Sub
	Partial Private Sub OnIDObservationColumnsChanged()
    End Sub
	Partial Private Sub OnRowOrderIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnRowOrderIdChanged()
    End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._DormeVelMastDiagnostico = New EntityRef(Of DormeVelMastDiagnostico)()
		Me._PI_TblMastObservation = New EntityRef(Of PI_TblMastObservation)()
		OnCreated
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Integer
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DiagnosticoID", DbType:="Int NOT NULL")>  _
	Public Property DiagnosticoID() As Integer
		Get
			Return Me._DiagnosticoID
		End Get
		Set
			If ((Me._DiagnosticoID = value)  _
						= false) Then
				If Me._DormeVelMastDiagnostico.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnDiagnosticoIDChanging(value)
				Me.SendPropertyChanging
				Me._DiagnosticoID = value
				Me.SendPropertyChanged("DiagnosticoID")
				Me.OnDiagnosticoIDChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDObservationColumns", DbType:="Int NOT NULL")>  _
	Public Property IDObservationColumns() As Integer
		Get
			Return Me._IDObservationColumns
		End Get
		Set
			If ((Me._IDObservationColumns = value)  _
						= false) Then
				If Me._PI_TblMastObservation.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnIDObservationColumnsChanging(value)
				Me.SendPropertyChanging
				Me._IDObservationColumns = value
				Me.SendPropertyChanged("IDObservationColumns")
				Me.OnIDObservationColumnsChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RowOrderId", DbType:="Int")>  _
	Public Property RowOrderId() As System.Nullable(Of Integer)
		Get
			Return Me._RowOrderId
		End Get
		Set
			If (Me._RowOrderId.Equals(value) = false) Then
				Me.OnRowOrderIdChanging(value)
				Me.SendPropertyChanging
				Me._RowOrderId = value
				Me.SendPropertyChanged("RowOrderId")
				Me.OnRowOrderIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastDiagnostico_DormeVelMastDiagnosticoObsColumn", Storage:="_DormeVelMastDiagnostico", ThisKey:="DiagnosticoID", OtherKey:="DiagnosticoID", IsForeignKey:=true)>  _
	Public Property DormeVelMastDiagnostico() As DormeVelMastDiagnostico
		Get
			Return Me._DormeVelMastDiagnostico.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastDiagnostico = Me._DormeVelMastDiagnostico.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastDiagnostico.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastDiagnostico.Entity = Nothing
					previousValue.DormeVelMastDiagnosticoObsColumns.Remove(Me)
				End If
				Me._DormeVelMastDiagnostico.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastDiagnosticoObsColumns.Add(Me)
					Me._DiagnosticoID = value.DiagnosticoID
				Else
					Me._DiagnosticoID = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastDiagnostico")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_DormeVelMastDiagnosticoObsColumn", Storage:="_PI_TblMastObservation", ThisKey:="IDObservationColumns", OtherKey:="ObserId", IsForeignKey:=true)>  _
	Public Property PI_TblMastObservation() As PI_TblMastObservation
		Get
			Return Me._PI_TblMastObservation.Entity
		End Get
		Set
			Dim previousValue As PI_TblMastObservation = Me._PI_TblMastObservation.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMastObservation.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMastObservation.Entity = Nothing
					previousValue.DormeVelMastDiagnosticoObsColumns.Remove(Me)
				End If
				Me._PI_TblMastObservation.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastDiagnosticoObsColumns.Add(Me)
					Me._IDObservationColumns = value.ObserId
				Else
					Me._IDObservationColumns = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_TblMastObservation")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TblCapitalCoverings")>  _
Public Class PI_TblCapitalCovering
	
	Private _ID As Long
	
	Private _Description As String
	
	Private _CapitalValues As System.Nullable(Of Decimal)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
    End Sub
	Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
    End Sub
	Partial Private Sub OnCreated()
    End Sub
	Partial Private Sub OnIDChanging(value As Long)
    End Sub
	Partial Private Sub OnIDChanged()
    End Sub
	Partial Private Sub OnDescriptionChanging(value As String)
    End Sub
	Partial Private Sub OnDescriptionChanged()
    End Sub
	Partial Private Sub OnCapitalValuesChanging(value As System.Nullable(Of Decimal))
    End Sub
	Partial Private Sub OnCapitalValuesChanged()
    End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		OnCreated
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.Always, DbType:="BigInt NOT NULL IDENTITY", IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me._ID = value
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(250)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.OnDescriptionChanging(value)
				Me._Description = value
				Me.OnDescriptionChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CapitalValues", DbType:="Decimal(10,2)")>  _
	Public Property CapitalValues() As System.Nullable(Of Decimal)
		Get
			Return Me._CapitalValues
		End Get
		Set
			If (Me._CapitalValues.Equals(value) = false) Then
				Me.OnCapitalValuesChanging(value)
				Me._CapitalValues = value
				Me.OnCapitalValuesChanged
			End If
		End Set
	End Property
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.CH_DVFillProjectGrid")>  _
Public Class CH_DVFillProjectGrid
	
	Private _ProjectId As Integer
	
	Private _ProjectName As String
	
	Private _ProjectShortName As String
	
	Private _ClientId As System.Nullable(Of Integer)
	
	Private _ClientName As String
	
	Private _StartDate As System.Nullable(Of Date)
	
	Private _EndDate As System.Nullable(Of Date)
	
	Private _IsTaxadeUrgencia As Boolean
	
	Private _IsTraducao As Boolean
	
	Private _ClientInformation As String
	
	Private _RelatorioTypeId As System.Nullable(Of Integer)
	
	Private _Mobile As String
	
	Private _ProjectObservations As String
	
	Private _TecnicoInformation As String
	
	Private _GestorCommercialId As System.Nullable(Of Integer)
	
	Private _ProjectSynchronousStatusId As Integer
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _Address As String
	
	Private _Localidade As String
	
	Private _Lattitude As String
	
	Private _Longitude As String
	
	Private _Conselho As String
	
	Private _Distrito As String
	
	Private _CodigoPostal As String
	
	Private _IsRelatorioProjectLevel As Boolean
	
	Private _GestorCommercialId2 As System.Nullable(Of Integer)
	
	Private _Description As String
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
    End Sub
	Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
    End Sub
	Partial Private Sub OnCreated()
    End Sub
	Partial Private Sub OnProjectIdChanging(value As Integer)
    End Sub
	Partial Private Sub OnProjectIdChanged()
    End Sub
	Partial Private Sub OnProjectNameChanging(value As String)
    End Sub
	Partial Private Sub OnProjectNameChanged()
    End Sub
	Partial Private Sub OnProjectShortNameChanging(value As String)
    End Sub
	Partial Private Sub OnProjectShortNameChanged()
    End Sub
	Partial Private Sub OnClientIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnClientIdChanged()
    End Sub
	Partial Private Sub OnClientNameChanging(value As String)
    End Sub
	Partial Private Sub OnClientNameChanged()
    End Sub
	Partial Private Sub OnStartDateChanging(value As System.Nullable(Of Date))
    End Sub
	Partial Private Sub OnStartDateChanged()
    End Sub
	Partial Private Sub OnEndDateChanging(value As System.Nullable(Of Date))
    End Sub
	Partial Private Sub OnEndDateChanged()
    End Sub
	Partial Private Sub OnIsTaxadeUrgenciaChanging(value As Boolean)
    End Sub
	Partial Private Sub OnIsTaxadeUrgenciaChanged()
    End Sub
	Partial Private Sub OnIsTraducaoChanging(value As Boolean)
    End Sub
	Partial Private Sub OnIsTraducaoChanged()
    End Sub
	Partial Private Sub OnClientInformationChanging(value As String)
    End Sub
	Partial Private Sub OnClientInformationChanged()
    End Sub
	Partial Private Sub OnRelatorioTypeIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnRelatorioTypeIdChanged()
    End Sub
	Partial Private Sub OnMobileChanging(value As String)
    End Sub
	Partial Private Sub OnMobileChanged()
    End Sub
	Partial Private Sub OnProjectObservationsChanging(value As String)
    End Sub
	Partial Private Sub OnProjectObservationsChanged()
    End Sub
	Partial Private Sub OnTecnicoInformationChanging(value As String)
    End Sub
	Partial Private Sub OnTecnicoInformationChanged()
    End Sub
	Partial Private Sub OnGestorCommercialIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnGestorCommercialIdChanged()
    End Sub
	Partial Private Sub OnProjectSynchronousStatusIdChanging(value As Integer)
    End Sub
	Partial Private Sub OnProjectSynchronousStatusIdChanged()
    End Sub
	Partial Private Sub OnCreatorUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnCreatorUserIdChanged()
    End Sub
	Partial Private Sub OnCreationDateChanging(value As System.Nullable(Of Date))
    End Sub
	Partial Private Sub OnCreationDateChanged()
    End Sub
	Partial Private Sub OnModifierUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnModifierUserIdChanged()
    End Sub
	Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
    End Sub
	Partial Private Sub OnModifiedDateChanged()
    End Sub
	Partial Private Sub OnAddressChanging(value As String)
    End Sub
	Partial Private Sub OnAddressChanged()
    End Sub
	Partial Private Sub OnLocalidadeChanging(value As String)
    End Sub
	Partial Private Sub OnLocalidadeChanged()
    End Sub
	Partial Private Sub OnLattitudeChanging(value As String)
    End Sub
	Partial Private Sub OnLattitudeChanged()
    End Sub
	Partial Private Sub OnLongitudeChanging(value As String)
    End Sub
	Partial Private Sub OnLongitudeChanged()
    End Sub
	Partial Private Sub OnConselhoChanging(value As String)
    End Sub
	Partial Private Sub OnConselhoChanged()
    End Sub
	Partial Private Sub OnDistritoChanging(value As String)
    End Sub
	Partial Private Sub OnDistritoChanged()
    End Sub
	Partial Private Sub OnCodigoPostalChanging(value As String)
    End Sub
	Partial Private Sub OnCodigoPostalChanged()
    End Sub
	Partial Private Sub OnIsRelatorioProjectLevelChanging(value As Boolean)
    End Sub
	Partial Private Sub OnIsRelatorioProjectLevelChanged()
    End Sub
	Partial Private Sub OnGestorCommercialId2Changing(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnGestorCommercialId2Changed()
    End Sub
	Partial Private Sub OnDescriptionChanging(value As String)
    End Sub
	Partial Private Sub OnDescriptionChanged()
    End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		OnCreated
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", AutoSync:=AutoSync.Always, DbType:="Int NOT NULL IDENTITY", IsDbGenerated:=true)>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			If ((Me._ProjectId = value)  _
						= false) Then
				Me.OnProjectIdChanging(value)
				Me._ProjectId = value
				Me.OnProjectIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectName", DbType:="VarChar(50)")>  _
	Public Property ProjectName() As String
		Get
			Return Me._ProjectName
		End Get
		Set
			If (String.Equals(Me._ProjectName, value) = false) Then
				Me.OnProjectNameChanging(value)
				Me._ProjectName = value
				Me.OnProjectNameChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectShortName", DbType:="VarChar(15) NOT NULL", CanBeNull:=false)>  _
	Public Property ProjectShortName() As String
		Get
			Return Me._ProjectShortName
		End Get
		Set
			If (String.Equals(Me._ProjectShortName, value) = false) Then
				Me.OnProjectShortNameChanging(value)
				Me._ProjectShortName = value
				Me.OnProjectShortNameChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientId", DbType:="Int")>  _
	Public Property ClientId() As System.Nullable(Of Integer)
		Get
			Return Me._ClientId
		End Get
		Set
			If (Me._ClientId.Equals(value) = false) Then
				Me.OnClientIdChanging(value)
				Me._ClientId = value
				Me.OnClientIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientName", DbType:="VarChar(50)")>  _
	Public Property ClientName() As String
		Get
			Return Me._ClientName
		End Get
		Set
			If (String.Equals(Me._ClientName, value) = false) Then
				Me.OnClientNameChanging(value)
				Me._ClientName = value
				Me.OnClientNameChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartDate", DbType:="DateTime")>  _
	Public Property StartDate() As System.Nullable(Of Date)
		Get
			Return Me._StartDate
		End Get
		Set
			If (Me._StartDate.Equals(value) = false) Then
				Me.OnStartDateChanging(value)
				Me._StartDate = value
				Me.OnStartDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EndDate", DbType:="DateTime")>  _
	Public Property EndDate() As System.Nullable(Of Date)
		Get
			Return Me._EndDate
		End Get
		Set
			If (Me._EndDate.Equals(value) = false) Then
				Me.OnEndDateChanging(value)
				Me._EndDate = value
				Me.OnEndDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsTaxadeUrgencia", DbType:="Bit NOT NULL")>  _
	Public Property IsTaxadeUrgencia() As Boolean
		Get
			Return Me._IsTaxadeUrgencia
		End Get
		Set
			If ((Me._IsTaxadeUrgencia = value)  _
						= false) Then
				Me.OnIsTaxadeUrgenciaChanging(value)
				Me._IsTaxadeUrgencia = value
				Me.OnIsTaxadeUrgenciaChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsTraducao", DbType:="Bit NOT NULL")>  _
	Public Property IsTraducao() As Boolean
		Get
			Return Me._IsTraducao
		End Get
		Set
			If ((Me._IsTraducao = value)  _
						= false) Then
				Me.OnIsTraducaoChanging(value)
				Me._IsTraducao = value
				Me.OnIsTraducaoChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientInformation", DbType:="VarChar(8000)")>  _
	Public Property ClientInformation() As String
		Get
			Return Me._ClientInformation
		End Get
		Set
			If (String.Equals(Me._ClientInformation, value) = false) Then
				Me.OnClientInformationChanging(value)
				Me._ClientInformation = value
				Me.OnClientInformationChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RelatorioTypeId", DbType:="Int")>  _
	Public Property RelatorioTypeId() As System.Nullable(Of Integer)
		Get
			Return Me._RelatorioTypeId
		End Get
		Set
			If (Me._RelatorioTypeId.Equals(value) = false) Then
				Me.OnRelatorioTypeIdChanging(value)
				Me._RelatorioTypeId = value
				Me.OnRelatorioTypeIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Mobile", DbType:="VarChar(20)")>  _
	Public Property Mobile() As String
		Get
			Return Me._Mobile
		End Get
		Set
			If (String.Equals(Me._Mobile, value) = false) Then
				Me.OnMobileChanging(value)
				Me._Mobile = value
				Me.OnMobileChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObservations", DbType:="VarChar(4000)")>  _
	Public Property ProjectObservations() As String
		Get
			Return Me._ProjectObservations
		End Get
		Set
			If (String.Equals(Me._ProjectObservations, value) = false) Then
				Me.OnProjectObservationsChanging(value)
				Me._ProjectObservations = value
				Me.OnProjectObservationsChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TecnicoInformation", DbType:="VarChar(8000)")>  _
	Public Property TecnicoInformation() As String
		Get
			Return Me._TecnicoInformation
		End Get
		Set
			If (String.Equals(Me._TecnicoInformation, value) = false) Then
				Me.OnTecnicoInformationChanging(value)
				Me._TecnicoInformation = value
				Me.OnTecnicoInformationChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GestorCommercialId", DbType:="Int")>  _
	Public Property GestorCommercialId() As System.Nullable(Of Integer)
		Get
			Return Me._GestorCommercialId
		End Get
		Set
			If (Me._GestorCommercialId.Equals(value) = false) Then
				Me.OnGestorCommercialIdChanging(value)
				Me._GestorCommercialId = value
				Me.OnGestorCommercialIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectSynchronousStatusId", DbType:="Int NOT NULL")>  _
	Public Property ProjectSynchronousStatusId() As Integer
		Get
			Return Me._ProjectSynchronousStatusId
		End Get
		Set
			If ((Me._ProjectSynchronousStatusId = value)  _
						= false) Then
				Me.OnProjectSynchronousStatusIdChanging(value)
				Me._ProjectSynchronousStatusId = value
				Me.OnProjectSynchronousStatusIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me.OnCreatorUserIdChanging(value)
				Me._CreatorUserId = value
				Me.OnCreatorUserIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If (Me._CreationDate.Equals(value) = false) Then
				Me.OnCreationDateChanging(value)
				Me._CreationDate = value
				Me.OnCreationDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me.OnModifierUserIdChanging(value)
				Me._ModifierUserId = value
				Me.OnModifierUserIdChanged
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
				Me.OnModifiedDateChanging(value)
				Me._ModifiedDate = value
				Me.OnModifiedDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address", DbType:="VarChar(100)")>  _
	Public Property Address() As String
		Get
			Return Me._Address
		End Get
		Set
			If (String.Equals(Me._Address, value) = false) Then
				Me.OnAddressChanging(value)
				Me._Address = value
				Me.OnAddressChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Localidade", DbType:="VarChar(20)")>  _
	Public Property Localidade() As String
		Get
			Return Me._Localidade
		End Get
		Set
			If (String.Equals(Me._Localidade, value) = false) Then
				Me.OnLocalidadeChanging(value)
				Me._Localidade = value
				Me.OnLocalidadeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Lattitude", DbType:="VarChar(30)")>  _
	Public Property Lattitude() As String
		Get
			Return Me._Lattitude
		End Get
		Set
			If (String.Equals(Me._Lattitude, value) = false) Then
				Me.OnLattitudeChanging(value)
				Me._Lattitude = value
				Me.OnLattitudeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Longitude", DbType:="VarChar(30)")>  _
	Public Property Longitude() As String
		Get
			Return Me._Longitude
		End Get
		Set
			If (String.Equals(Me._Longitude, value) = false) Then
				Me.OnLongitudeChanging(value)
				Me._Longitude = value
				Me.OnLongitudeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Conselho", DbType:="VarChar(20)")>  _
	Public Property Conselho() As String
		Get
			Return Me._Conselho
		End Get
		Set
			If (String.Equals(Me._Conselho, value) = false) Then
				Me.OnConselhoChanging(value)
				Me._Conselho = value
				Me.OnConselhoChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Distrito", DbType:="VarChar(20)")>  _
	Public Property Distrito() As String
		Get
			Return Me._Distrito
		End Get
		Set
			If (String.Equals(Me._Distrito, value) = false) Then
				Me.OnDistritoChanging(value)
				Me._Distrito = value
				Me.OnDistritoChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodigoPostal", DbType:="VarChar(20)")>  _
	Public Property CodigoPostal() As String
		Get
			Return Me._CodigoPostal
		End Get
		Set
			If (String.Equals(Me._CodigoPostal, value) = false) Then
				Me.OnCodigoPostalChanging(value)
				Me._CodigoPostal = value
				Me.OnCodigoPostalChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsRelatorioProjectLevel", DbType:="Bit NOT NULL")>  _
	Public Property IsRelatorioProjectLevel() As Boolean
		Get
			Return Me._IsRelatorioProjectLevel
		End Get
		Set
			If ((Me._IsRelatorioProjectLevel = value)  _
						= false) Then
				Me.OnIsRelatorioProjectLevelChanging(value)
				Me._IsRelatorioProjectLevel = value
				Me.OnIsRelatorioProjectLevelChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GestorCommercialId2", DbType:="Int")>  _
	Public Property GestorCommercialId2() As System.Nullable(Of Integer)
		Get
			Return Me._GestorCommercialId2
		End Get
		Set
			If (Me._GestorCommercialId2.Equals(value) = false) Then
				Me.OnGestorCommercialId2Changing(value)
				Me._GestorCommercialId2 = value
				Me.OnGestorCommercialId2Changed
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(80)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.OnDescriptionChanging(value)
				Me._Description = value
				Me.OnDescriptionChanged
			End If
		End Set
	End Property
End Class
