' Maps rows of dbo.DormeVelMastGoAttributes to LINQ to SQL objects and links each one to the
' DormeVelProjectObjectAttribute rows that reference it. Key and description setters compare
' first, then raise PropertyChanging, store, and raise PropertyChanged, in that order, so a
' DataContext can capture original values before edits. The child EntitySet built in the
' constructor invokes the attach and detach handlers on every add or remove, and those handlers
' point each child's DormeVelMastGoAttribute reference at this object or clear it.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.DormeVelMastGoAttributes")> _
Public Class DormeVelMastGoAttribute
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private _GoAttributeId As Integer

    Private _Description As String

    Private _DormeVelProjectObjectAttributes As EntitySet(Of DormeVelProjectObjectAttribute)

    ''' <summary>
    ''' Kept as a single shared object since every changing notice from this class is identical and
    ''' holds no property name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New
        Me._DormeVelProjectObjectAttributes = New EntitySet(Of DormeVelProjectObjectAttribute)(AddressOf Me.attach_DormeVelProjectObjectAttributes, AddressOf Me.detach_DormeVelProjectObjectAttributes)
    End Sub
    
    '''<summary>
    '''There are no comments for GoAttributeId in the schema.
    '''</summary>
    <Column(Storage:="_GoAttributeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property GoAttributeId() As Integer
        Get
            Return Me._GoAttributeId
        End Get
        Set
            ' An equal value, say 7 over 7, leaves the setter without raising anything; any other
            ' value is announced before and after the store.
            If ((Me._GoAttributeId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._GoAttributeId = value
                Me.SendPropertyChanged("GoAttributeId")
            End If
        End Set
    End Property
    
    '''<summary>
    '''There are no comments for Description in the schema.
    '''</summary>
    <Column(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            ' The VarChar(150) NOT NULL limits in the mapping are not checked in this setter; they
            ' take effect only when the row is written.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    '''<summary>
    '''There are no comments for DormeVelProjectObjectAttributes in the schema.
    '''</summary>
    <Association(Name:="DormeVelMastGoAttribute_DormeVelProjectObjectAttribute", Storage:="_DormeVelProjectObjectAttributes", ThisKey:="GoAttributeId", OtherKey:="GoAttributeId")>  _
    Public Property DormeVelProjectObjectAttributes() As EntitySet(Of DormeVelProjectObjectAttribute)
        Get
            ' Children belong to this attribute when their GoAttributeId equals this
            ' GoAttributeId.
            Return Me._DormeVelProjectObjectAttributes
        End Get
        Set
            Me._DormeVelProjectObjectAttributes.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, DormeVelMastGoAttribute.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            ' Unlike the changing notice, this one names the property, so a fresh args object is
            ' built on each call.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
        ' Raising the changing notice first marks this attribute as affected before the child's
        ' reference is set to it.
        Me.SendPropertyChanging
        entity.DormeVelMastGoAttribute = Me
    End Sub
    
    Private Sub detach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
        Me.SendPropertyChanging
        entity.DormeVelMastGoAttribute = Nothing
    End Sub
End Class
