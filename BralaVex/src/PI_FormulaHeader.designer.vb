Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.PI_FormulaHeader")>  _
Public Class PI_FormulaHeader
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Description As String
	
	Private _FormulaPreview As String
	
	Private _CreatorUserID As Integer
	
	Private _CreationDate As Date
	
	Private _ModifierUserID As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)
	
	Private _ID_BusinessVerticals As System.Nullable(Of Long)
	
	Private _PI_FormulaDetails As EntitySet(Of PI_FormulaDetail)
	
	Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)
	
	Private _PI_FormulaResultsHeaders As EntitySet(Of PI_FormulaResultsHeader)
	
	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
	
	Private _BUSINESSVERTICAL As EntityRef(Of BUSINESSVERTICAL)
	
   Public Sub New()
       MyBase.New
       Me._PI_FormulaDetails = New EntitySet(Of PI_FormulaDetail)(AddressOf Me.attach_PI_FormulaDetails, AddressOf Me.detach_PI_FormulaDetails)
       Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations, AddressOf Me.detach_PI_ChecklistConfigurations)
       Me._PI_FormulaResultsHeaders = New EntitySet(Of PI_FormulaResultsHeader)(AddressOf Me.attach_PI_FormulaResultsHeaders, AddressOf Me.detach_PI_FormulaResultsHeaders)
       Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)()
       Me._BUSINESSVERTICAL = New EntityRef(Of BUSINESSVERTICAL)()
   End Sub
	
   <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
   Public Property ID() As Long
       Get
           Return Me._ID
       End Get
       Set
           If ((Me._ID = value)  _
                       = false) Then
               Me.SendPropertyChanging
               Me._ID = value
               Me.SendPropertyChanged("ID")
           End If
       End Set
   End Property
	
   <Column(Storage:="_Description", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
   Public Property Description() As String
       Get
           Return Me._Description
       End Get
       Set
           If (String.Equals(Me._Description, value) = false) Then
               Me.SendPropertyChanging
               Me._Description = value
               Me.SendPropertyChanged("Description")
           End If
       End Set
   End Property
	
   <Column(Storage:="_FormulaPreview", DbType:="VarChar(300)")>  _
   Public Property FormulaPreview() As String
       Get
           Return Me._FormulaPreview
       End Get
       Set
           If (String.Equals(Me._FormulaPreview, value) = false) Then
               Me.SendPropertyChanging
               Me._FormulaPreview = value
               Me.SendPropertyChanged("FormulaPreview")
           End If
       End Set
   End Property
	
   <Column(Storage:="_CreatorUserID", DbType:="Int NOT NULL")>  _
   Public Property CreatorUserID() As Integer
       Get
           Return Me._CreatorUserID
       End Get
       Set
           If ((Me._CreatorUserID = value)  _
                       = false) Then
               Me.SendPropertyChanging
               Me._CreatorUserID = value
               Me.SendPropertyChanged("CreatorUserID")
           End If
       End Set
   End Property
	
   <Column(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
   Public Property CreationDate() As Date
       Get
           Return Me._CreationDate
       End Get
       Set
           If ((Me._CreationDate = value)  _
                       = false) Then
               Me.SendPropertyChanging
               Me._CreationDate = value
               Me.SendPropertyChanged("CreationDate")
           End If
       End Set
   End Property
	
   <Column(Storage:="_ModifierUserID", DbType:="Int")>  _
   Public Property ModifierUserID() As System.Nullable(Of Integer)
       Get
           Return Me._ModifierUserID
       End Get
       Set
           If (Me._ModifierUserID.Equals(value) = false) Then
               Me.SendPropertyChanging
               Me._ModifierUserID = value
               Me.SendPropertyChanged("ModifierUserID")
           End If
       End Set
   End Property
	
   <Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
	
   <Column(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")>  _
   Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)
       Get
           Return Me._ClientID_DormeVelClientBasic
       End Get
       Set
           If (Me._ClientID_DormeVelClientBasic.Equals(value) = false) Then
               If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
                   Throw New ForeignKeyReferenceAlreadyHasValueException
               End If
               Me.SendPropertyChanging
               Me._ClientID_DormeVelClientBasic = value
               Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
           End If
       End Set
   End Property
	
   <Column(Storage:="_ID_BusinessVerticals", DbType:="BigInt")>  _
   Public Property ID_BusinessVerticals() As System.Nullable(Of Long)
       Get
           Return Me._ID_BusinessVerticals
       End Get
       Set
           If (Me._ID_BusinessVerticals.Equals(value) = false) Then
               If Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue Then
                   Throw New ForeignKeyReferenceAlreadyHasValueException
               End If
               Me.SendPropertyChanging
               Me._ID_BusinessVerticals = value
               Me.SendPropertyChanged("ID_BusinessVerticals")
           End If
       End Set
   End Property
	
   <Association(Name:="PI_FormulaHeader_PI_FormulaDetail", Storage:="_PI_FormulaDetails", ThisKey:="ID", OtherKey:="ID_PI_FormulaHeader")>  _
   Public Property PI_FormulaDetails() As EntitySet(Of PI_FormulaDetail)
       Get
           Return Me._PI_FormulaDetails
       End Get
       Set
           Me._PI_FormulaDetails.Assign(value)
       End Set
   End Property
	
   <Association(Name:="PI_FormulaHeader_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="ID", OtherKey:="ID_PI_FormulaHeader")>  _
   Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
       Get
           Return Me._PI_ChecklistConfigurations
       End Get
       Set
           Me._PI_ChecklistConfigurations.Assign(value)
       End Set
   End Property
	
   <Association(Name:="PI_FormulaHeader_PI_FormulaResultsHeader", Storage:="_PI_FormulaResultsHeaders", ThisKey:="ID", OtherKey:="ID_PI_FormulaHeader")>  _
   Public Property PI_FormulaResultsHeaders() As EntitySet(Of PI_FormulaResultsHeader)
       Get
           Return Me._PI_FormulaResultsHeaders
       End Get
       Set
           Me._PI_FormulaResultsHeaders.Assign(value)
       End Set
   End Property
	
   <Association(Name:="DormeVelClientBasic_PI_FormulaHeader", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)>  _
   Public Property DormeVelClientBasic() As DormeVelClientBasic
       Get
           Return Me._DormeVelClientBasic.Entity
       End Get
       Set
           Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
           If ((Object.Equals(previousValue, value) = false)  _
                       OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
               Me.SendPropertyChanging
               If (Not (previousValue) Is Nothing) Then
                   Me._DormeVelClientBasic.Entity = Nothing
                   previousValue.PI_FormulaHeaders.Remove(Me)
               End If
               Me._DormeVelClientBasic.Entity = value
               If (Not (value) Is Nothing) Then
                   value.PI_FormulaHeaders.Add(Me)
                   Me._ClientID_DormeVelClientBasic = value.ClientID
               Else
                   Me._ClientID_DormeVelClientBasic = CType(Nothing,Integer?)
               End If
               Me.SendPropertyChanged("DormeVelClientBasic")
           End If
       End Set
   End Property
	
   <Association(Name:="BUSINESSVERTICAL_PI_FormulaHeader", Storage:="_BUSINESSVERTICAL", ThisKey:="ID_BusinessVerticals", OtherKey:="ID", IsForeignKey:=true)>  _
   Public Property BUSINESSVERTICAL() As BUSINESSVERTICAL
       Get
           Return Me._BUSINESSVERTICAL.Entity
       End Get
       Set
           Dim previousValue As BUSINESSVERTICAL = Me._BUSINESSVERTICAL.Entity
           If ((Object.Equals(previousValue, value) = false)  _
                       OrElse (Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue = false)) Then
               Me.SendPropertyChanging
               If (Not (previousValue) Is Nothing) Then
                   Me._BUSINESSVERTICAL.Entity = Nothing
                   previousValue.PI_FormulaHeaders.Remove(Me)
               End If
               Me._BUSINESSVERTICAL.Entity = value
               If (Not (value) Is Nothing) Then
                   value.PI_FormulaHeaders.Add(Me)
                   Me._ID_BusinessVerticals = value.ID
               Else
                   Me._ID_BusinessVerticals = CType(Nothing,Long?)
               End If
               Me.SendPropertyChanged("BUSINESSVERTICAL")
           End If
       End Set
   End Property
	
   Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
   Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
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
	
   Private Sub attach_PI_FormulaDetails(ByVal entity As PI_FormulaDetail)
       Me.SendPropertyChanging
       entity.PI_FormulaHeader = Me
   End Sub
	
   Private Sub detach_PI_FormulaDetails(ByVal entity As PI_FormulaDetail)
       Me.SendPropertyChanging
       entity.PI_FormulaHeader = Nothing
   End Sub
	
   Private Sub attach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
       Me.SendPropertyChanging
       entity.PI_FormulaHeader = Me
   End Sub
	
   Private Sub detach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
       Me.SendPropertyChanging
       entity.PI_FormulaHeader = Nothing
   End Sub
	
   Private Sub attach_PI_FormulaResultsHeaders(ByVal entity As PI_FormulaResultsHeader)
       Me.SendPropertyChanging
       entity.PI_FormulaHeader = Me
   End Sub
	
   Private Sub detach_PI_FormulaResultsHeaders(ByVal entity As PI_FormulaResultsHeader)
       Me.SendPropertyChanging
       entity.PI_FormulaHeader = Nothing
   End Sub
End Class
