Option Strict Off
Option Explicit On

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.IsReportInProcess")>  _
Public Class IsReportInProcess
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _IsReportInProcess As Integer
	
	Private _ReprotType As System.Nullable(Of Char)
	
	Private _ReprotID As System.Nullable(Of Integer)
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsReportInProcess", AutoSync:=System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property dhq() As Integer
		Get
			Return Me._IsReportInProcess
		End Get
		Set
			If ((Me._IsReportInProcess = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IsReportInProcess = value
				Me.SendPropertyChanged("dhq")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReprotType", DbType:="VarChar(1)")>  _
	Public Property ReprotType() As System.Nullable(Of Char)
		Get
			Return Me._ReprotType
		End Get
		Set
			If (Me._ReprotType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReprotType = value
				Me.SendPropertyChanged("ReprotType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReprotID", DbType:="Int")>  _
	Public Property ReprotID() As System.Nullable(Of Integer)
		Get
			Return Me._ReprotID
		End Get
		Set
			If (Me._ReprotID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReprotID = value
				Me.SendPropertyChanged("ReprotID")
			End If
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
End Class
