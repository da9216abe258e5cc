' Maps rows of dbo.PI_DefectsImages to a LINQ to SQL entity that stores one image name per row and
' belongs to a single PI_Defect through ID_PI_Defects. Its PI_Defect setter and the defect's
' PI_DefectsImages set update each other, so the image list, the reference and the key stay
' consistent. Change events follow the same pattern as on PI_Defect.
Imports System.ComponentModel
Imports System.Data.Linq.Mapping
Imports System.Data.Linq

<Table(Name:="dbo.PI_DefectsImages")>
Public Class PI_DefectsImage
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ID_PI_Defects As Long

    Private _ImageName As String

    Private _PI_Defect As EntityRef(Of PI_Defect)

    Public Sub New()
        MyBase.New()
        Me._PI_Defect = CType(Nothing, EntityRef(Of PI_Defect))
    End Sub

    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID <> value)) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_Defects", DbType:="BigInt NOT NULL")>
    Public Property ID_PI_Defects() As Long
        Get
            Return Me._ID_PI_Defects
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_Defects <> value)) Then
                ' Once PI_Defect is loaded or assigned, the key may only change by assigning a
                ' different defect. Changing it directly would let the key and the reference
                ' disagree.
                If Me._PI_Defect.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_Defects = value
                Me.SendPropertyChanged("ID_PI_Defects")
            End If
        End Set
    End Property

    <Column(Storage:="_ImageName", DbType:="NVarChar(100) NOT NULL", CanBeNull:=False)>
    Public Property ImageName() As String
        Get
            Return Me._ImageName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ImageName, value) = False) Then
                Me.SendPropertyChanging()
                Me._ImageName = value
                Me.SendPropertyChanged("ImageName")
            End If
        End Set
    End Property

    <Association(Name:="PI_Defect_PI_DefectsImage", Storage:="_PI_Defect", ThisKey:="ID_PI_Defects", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_Defect() As PI_Defect
        Get
            Return Me._PI_Defect.Entity
        End Get
        Set(ByVal value As PI_Defect)
            Dim previousValue As PI_Defect = Me._PI_Defect.Entity
            ' The second test lets the first assignment, even of Nothing, run the body and mark
            ' the reference as assigned.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_Defect.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue Is Nothing)) Then
                    ' Clearing the reference first ends the cycle: Remove calls the defect's
                    ' detach_PI_DefectsImages, which sets PI_Defect = Nothing. That call finds
                    ' Nothing already stored on an assigned reference and returns.
                    Me._PI_Defect.Entity = Nothing
                    previousValue.PI_DefectsImages.Remove(Me)
                End If
                Me._PI_Defect.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Add on the defect's set calls attach_PI_DefectsImages, which sets this
                    ' property to the same defect again. The test at the top then sees no change
                    ' and returns.
                    value.PI_DefectsImages.Add(Me)
                    ' Copies the parent's current ID. For a defect that is not yet inserted, its
                    ' ID is still 0 here.
                    Me._ID_PI_Defects = value.ID
                Else
                    ' Clearing the parent stores 0 in this BigInt NOT NULL column instead of a
                    ' NULL.
                    Me._ID_PI_Defects = CType(Nothing, Long)
                End If
                Me.SendPropertyChanged("PI_Defect")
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
