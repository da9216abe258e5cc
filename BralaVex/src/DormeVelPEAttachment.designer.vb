<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelPEAttachment")>  _
Public Class DormeVelPEAttachment
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _AttachmentId As Integer
	
	Private _AttachmentDesc As String
	
	Private _AttachmentDatetime As System.Nullable(Of Date)
	
	Private _AttachFileName As String
	
	Private _PEID As Integer
	
	Private _DormeVelPedidodoEsclarecimento As System.Data.Linq.EntityRef(Of DormeVelPedidodoEsclarecimento)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelPedidodoEsclarecimento = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelPedidodoEsclarecimento))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AttachmentId", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property AttachmentId() As Integer
		Get
			Return Me._AttachmentId
		End Get
		Set
			If ((Me._AttachmentId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AttachmentId = value
				Me.SendPropertyChanged("AttachmentId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AttachmentDesc", DbType:="VarChar(500)")>  _
	Public Property AttachmentDesc() As String
		Get
			Return Me._AttachmentDesc
		End Get
		Set
			If (String.Equals(Me._AttachmentDesc, value) = false) Then
				Me.SendPropertyChanging
				Me._AttachmentDesc = value
				Me.SendPropertyChanged("AttachmentDesc")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AttachmentDatetime", DbType:="DateTime")>  _
	Public Property AttachmentDatetime() As System.Nullable(Of Date)
		Get
			Return Me._AttachmentDatetime
		End Get
		Set
			If (Me._AttachmentDatetime.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AttachmentDatetime = value
				Me.SendPropertyChanged("AttachmentDatetime")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AttachFileName", DbType:="VarChar(100)")>  _
	Public Property AttachFileName() As String
		Get
			Return Me._AttachFileName
		End Get
		Set
			If (String.Equals(Me._AttachFileName, value) = false) Then
				Me.SendPropertyChanging
				Me._AttachFileName = value
				Me.SendPropertyChanged("AttachFileName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PEID", DbType:="Int NOT NULL")>  _
	Public Property PEID() As Integer
		Get
			Return Me._PEID
		End Get
		Set
			If ((Me._PEID = value)  _
						= false) Then
				If Me._DormeVelPedidodoEsclarecimento.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._PEID = value
				Me.SendPropertyChanged("PEID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelPedidodoEsclarecimento_DormeVelPEAttachment", Storage:="_DormeVelPedidodoEsclarecimento", ThisKey:="PEID", OtherKey:="PEId", IsForeignKey:=true)>  _
	Public Property DormeVelPedidodoEsclarecimento() As DormeVelPedidodoEsclarecimento
		Get
			Return Me._DormeVelPedidodoEsclarecimento.Entity
		End Get
		Set
			Dim previousValue As DormeVelPedidodoEsclarecimento = Me._DormeVelPedidodoEsclarecimento.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelPedidodoEsclarecimento.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelPedidodoEsclarecimento.Entity = Nothing
					previousValue.DormeVelPEAttachments.Remove(Me)
				End If
				Me._DormeVelPedidodoEsclarecimento.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelPEAttachments.Add(Me)
					Me._PEID = value.PEId
				Else
					Me._PEID = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelPedidodoEsclarecimento")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, DormeVelPEAttachment.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
