Option Strict Off
Option Explicit On

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastMainRelatorio")>  _
Public Class DormeVelMastMainRelatorio1
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _MainRelatorioId As Integer
	
	Private _ReportName As String
	
	Private _DormeVelMastRelatorioTypes As System.Data.Linq.EntitySet(Of DormeVelMastRelatorioType)
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Public Sub New()
		MyBase.New
		Me._DormeVelMastRelatorioTypes = New System.Data.Linq.EntitySet(Of DormeVelMastRelatorioType)(AddressOf Me.attach_DormeVelMastRelatorioTypes, AddressOf Me.detach_DormeVelMastRelatorioTypes)
		
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MainRelatorioId", AutoSync:=System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property MainRelatorioId() As Integer
		Get
			Return Me._MainRelatorioId
		End Get
		Set
			If ((Me._MainRelatorioId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._MainRelatorioId = value
				Me.SendPropertyChanged("MainRelatorioId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportName", DbType:="VarChar(50)")>  _
	Public Property ReportName() As String
		Get
			Return Me._ReportName
		End Get
		Set
			If (String.Equals(Me._ReportName, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportName = value
				Me.SendPropertyChanged("ReportName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastMainRelatorio1_DormeVelMastRelatorioType", Storage:="_DormeVelMastRelatorioTypes", ThisKey:="MainRelatorioId", OtherKey:="MainRelatorioId")>  _
	Public Property DormeVelMastRelatorioTypes() As System.Data.Linq.EntitySet(Of DormeVelMastRelatorioType)
		Get
			Return Me._DormeVelMastRelatorioTypes
		End Get
		Set
			Me._DormeVelMastRelatorioTypes.Assign(value)
		End Set
	End Property
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelMastRelatorioTypes(ByVal entity As DormeVelMastRelatorioType)
		Me.SendPropertyChanging
		entity.DormeVelMastMainRelatorio1 = Me
	End Sub
	
	Private Sub detach_DormeVelMastRelatorioTypes(ByVal entity As DormeVelMastRelatorioType)
		Me.SendPropertyChanging
		entity.DormeVelMastMainRelatorio1 = Nothing
	End Sub
End Class
