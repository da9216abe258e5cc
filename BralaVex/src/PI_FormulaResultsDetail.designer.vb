Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.PI_FormulaResultsDetails")>  _
Public Class PI_FormulaResultsDetail
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_FormulaResultsHeader As Long
	
	Private _ID_PI_FormulaDetails As Long
	
	Private _FormulaValue As System.Nullable(Of Decimal)
	
	Private _CreatorUserID As Integer
	
	Private _CreationDate As Date
	
	Private _ModifierUserID As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _PI_FormulaDetail As EntityRef(Of PI_FormulaDetail)
	
	Private _PI_FormulaResultsHeader As EntityRef(Of PI_FormulaResultsHeader)
	
   Public Sub New()
       MyBase.New
       Me._PI_FormulaDetail = New EntityRef(Of PI_FormulaDetail)()
       Me._PI_FormulaResultsHeader = New EntityRef(Of PI_FormulaResultsHeader)()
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
	
   <Column(Storage:="_ID_PI_FormulaResultsHeader", DbType:="BigInt NOT NULL")>  _
   Public Property ID_PI_FormulaResultsHeader() As Long
       Get
           Return Me._ID_PI_FormulaResultsHeader
       End Get
       Set
           If ((Me._ID_PI_FormulaResultsHeader = value)  _
                       = false) Then
               If Me._PI_FormulaResultsHeader.HasLoadedOrAssignedValue Then
                   Throw New ForeignKeyReferenceAlreadyHasValueException
               End If
               Me.SendPropertyChanging
               Me._ID_PI_FormulaResultsHeader = value
               Me.SendPropertyChanged("ID_PI_FormulaResultsHeader")
           End If
       End Set
   End Property
	
   <Column(Storage:="_ID_PI_FormulaDetails", DbType:="BigInt NOT NULL")>  _
   Public Property ID_PI_FormulaDetails() As Long
       Get
           Return Me._ID_PI_FormulaDetails
       End Get
       Set
           If ((Me._ID_PI_FormulaDetails = value)  _
                       = false) Then
               If Me._PI_FormulaDetail.HasLoadedOrAssignedValue Then
                   Throw New ForeignKeyReferenceAlreadyHasValueException
               End If
               Me.SendPropertyChanging
               Me._ID_PI_FormulaDetails = value
               Me.SendPropertyChanged("ID_PI_FormulaDetails")
           End If
       End Set
   End Property
	
   <Column(Storage:="_FormulaValue", DbType:="Decimal(16,3)")>  _
   Public Property FormulaValue() As System.Nullable(Of Decimal)
       Get
           Return Me._FormulaValue
       End Get
       Set
           If (Me._FormulaValue.Equals(value) = false) Then
               Me.SendPropertyChanging
               Me._FormulaValue = value
               Me.SendPropertyChanged("FormulaValue")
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
	
   <Association(Name:="PI_FormulaDetail_PI_FormulaResultsDetail", Storage:="_PI_FormulaDetail", ThisKey:="ID_PI_FormulaDetails", OtherKey:="ID", IsForeignKey:=true)>  _
   Public Property PI_FormulaDetail() As PI_FormulaDetail
       Get
           Return Me._PI_FormulaDetail.Entity
       End Get
       Set
           Dim previousValue As PI_FormulaDetail = Me._PI_FormulaDetail.Entity
           If ((Object.Equals(previousValue, value) = false)  _
                       OrElse (Me._PI_FormulaDetail.HasLoadedOrAssignedValue = false)) Then
               Me.SendPropertyChanging
               If (Not (previousValue) Is Nothing) Then
                   Me._PI_FormulaDetail.Entity = Nothing
                   previousValue.PI_FormulaResultsDetails.Remove(Me)
               End If
               Me._PI_FormulaDetail.Entity = value
               If (Not (value) Is Nothing) Then
                   value.PI_FormulaResultsDetails.Add(Me)
                   Me._ID_PI_FormulaDetails = value.ID
               Else
                   Me._ID_PI_FormulaDetails = CType(Nothing,Long)
               End If
               Me.SendPropertyChanged("PI_FormulaDetail")
           End If
       End Set
   End Property
	
   <Association(Name:="PI_FormulaResultsHeader_PI_FormulaResultsDetail", Storage:="_PI_FormulaResultsHeader", ThisKey:="ID_PI_FormulaResultsHeader", OtherKey:="ID", IsForeignKey:=true)>  _
   Public Property PI_FormulaResultsHeader() As PI_FormulaResultsHeader
       Get
           Return Me._PI_FormulaResultsHeader.Entity
       End Get
       Set
           Dim previousValue As PI_FormulaResultsHeader = Me._PI_FormulaResultsHeader.Entity
           If ((Object.Equals(previousValue, value) = false)  _
                       OrElse (Me._PI_FormulaResultsHeader.HasLoadedOrAssignedValue = false)) Then
               Me.SendPropertyChanging
               If (Not (previousValue) Is Nothing) Then
                   Me._PI_FormulaResultsHeader.Entity = Nothing
                   previousValue.PI_FormulaResultsDetails.Remove(Me)
               End If
               Me._PI_FormulaResultsHeader.Entity = value
               If (Not (value) Is Nothing) Then
                   value.PI_FormulaResultsDetails.Add(Me)
                   Me._ID_PI_FormulaResultsHeader = value.ID
               Else
                   Me._ID_PI_FormulaResultsHeader = CType(Nothing,Long)
               End If
               Me.SendPropertyChanged("PI_FormulaResultsHeader")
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
End Class
