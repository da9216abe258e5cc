' Maps one row of dbo.PI_ReportBookMarkContent for LINQ to SQL: a bookmark name, an optional
' heading and variant content, tied by a BigInt key to one PI_ReportGeneration. Each column setter
' ignores a value equal to the current one; otherwise it raises PropertyChanging before the write
' and PropertyChanged after it, so a subscribed change tracker sees each edit. The foreign key and
' its EntityRef are kept in step. The PI_ReportGeneration setter rewrites both the key and the
' parent's PI_ReportBookMarkContents list, while the raw key setter refuses once the reference is
' loaded or assigned.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ReportBookMarkContent")> _
Public Class PI_ReportBookMarkContent
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging raise, so
    ''' listeners learn that the object is about to change but not which member.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Integer
    
    Private _ID_PI_ReportGeneration As Long
    
    Private _Bookmark As String
    
    Private _StaticContent As Object
    
    Private _BookmarkHeading As String
    
    ''' <summary>
    ''' Holds the parent entity along with whether it has been loaded or assigned; that flag drives
    ''' the guard in the ID_PI_ReportGeneration setter.
    ''' </summary>
    Private _PI_ReportGeneration As EntityRef(Of PI_ReportGeneration)
    
    Public Sub New()
        MyBase.New
        ' The EntityRef must exist before any property touches it, since both the key setter and
        ' the association read it.
        Me._PI_ReportGeneration = New EntityRef(Of PI_ReportGeneration)
    End Sub
    
    ''' <summary>
    ''' The database fills this identity value, and AutoSync.OnInsert copies it back into _ID after
    ''' an insert, so a new object reads 0 until then.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If ((Me._ID = value) _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ReportGeneration", DbType:="BigInt NOT NULL")> _
    Public Property ID_PI_ReportGeneration() As Long
        Get
            Return Me._ID_PI_ReportGeneration
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_ReportGeneration = value) _
                        = false) Then
                ' The raw key may change only while the reference is untouched: on a fresh object
                ' setting 7 succeeds, but once PI_ReportGeneration has been read (loaded) or
                ' assigned, setting 8 throws. Change the parent through the association instead.
                If Me._PI_ReportGeneration.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_ReportGeneration = value
                Me.SendPropertyChanged("ID_PI_ReportGeneration")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Bookmark", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)> _
    Public Property Bookmark() As String
        Get
            Return Me._Bookmark
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Bookmark, value) = false) Then
                Me.SendPropertyChanging
                Me._Bookmark = value
                Me.SendPropertyChanged("Bookmark")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' UpdateCheck.Never leaves this column out of the concurrency comparison when an update is
    ''' sent, and Object.Equals compares boxed values by value, so reassigning an equal number
    ''' raises no events.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StaticContent", DbType:="Variant NOT NULL", CanBeNull:=false, UpdateCheck:=UpdateCheck.Never)> _
    Public Property StaticContent() As Object
        Get
            Return Me._StaticContent
        End Get
        Set(ByVal value As Object)
            If (Object.Equals(Me._StaticContent, value) = false) Then
                Me.SendPropertyChanging
                Me._StaticContent = value
                Me.SendPropertyChanged("StaticContent")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BookmarkHeading", DbType:="NVarChar(200)")> _
    Public Property BookmarkHeading() As String
        Get
            Return Me._BookmarkHeading
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._BookmarkHeading, value) = false) Then
                Me.SendPropertyChanging
                Me._BookmarkHeading = value
                Me.SendPropertyChanged("BookmarkHeading")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ReportGeneration_PI_ReportBookMarkContent", Storage:="_PI_ReportGeneration", ThisKey:="ID_PI_ReportGeneration", OtherKey:="ID", IsForeignKey:=true)> _
    Public Property PI_ReportGeneration() As PI_ReportGeneration
        Get
            Return Me._PI_ReportGeneration.Entity
        End Get
        Set(ByVal value As PI_ReportGeneration)
            Dim previousValue As PI_ReportGeneration = Me._PI_ReportGeneration.Entity
            ' The second test lets the first assignment go through even when the value equals the
            ' unloaded Nothing, which marks the reference as assigned and resets the key.
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._PI_ReportGeneration.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The reference is cleared before removal from the old parent's list, so a
                ' callback from that list that sets this property back to Nothing finds the values
                ' equal and stops.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ReportGeneration.Entity = Nothing
                    previousValue.PI_ReportBookMarkContents.Remove(Me)
                End If
                Me._PI_ReportGeneration.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ReportBookMarkContents.Add(Me)
                    ' The key is written straight to the field, bypassing the key setter and its
                    ' exception. Assigning a parent whose ID is 42 sets the key to 42.
                    Me._ID_PI_ReportGeneration = value.ID
                Else
                    ' With no parent, the non-nullable BigInt key falls back to 0.
                    Me._ID_PI_ReportGeneration = CType(0,Long)
                End If
                Me.SendPropertyChanged("PI_ReportGeneration")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden delegate field behind the event; it is Nothing while
        ' no handler is attached, and then nothing is raised.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' A new args object carrying the property name is built on each raise, unlike the shared
        ' changing args.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
