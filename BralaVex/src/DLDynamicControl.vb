''' <summary>
''' Reads and writes form-control rows in PI_FormControls through the shared DataContext. Reads
''' return deferred queries over rows with ControlStatus True, while IsexistIndatabase counts
''' matches on container, type and name whatever their status. DeleteFormsUnselectedControls removes
''' every row whose ControlStatus is False, so a caller can clear a control's status and then call
''' it to purge that control. Each write submits at once and returns True, and failures surface as
''' exceptions.
''' </summary>
Public Class DLDynamicControl
    Inherits BaseData

    Public Shared Function GetAllStoresDbControlNames(Optional ByVal ContainerName As String = "") As IQueryable(Of PI_FormControl)

        Dim values As IQueryable(Of PI_FormControl)

        ' A blank or whitespace-only name, including the default, skips the container filter and
        ' returns active controls from every container.
        If ContainerName.ToString().Trim().Length > 0 Then

            values = From a In DataContext.PI_FormControls Where a.ContainerName = ContainerName And a.ControlStatus = True Select a
        Else
            values = From a In DataContext.PI_FormControls Where a.ControlStatus = True Select a
        End If

        Return values
    End Function


    Public Shared Function UpdateFormDatas(ByVal Lstdatas As List(Of PI_FormControl)) As Boolean
        Dim dcontext As BrareVio

        dcontext = DataContext

        dcontext.PI_FormControls.AttachAll(Lstdatas)
        ' Refreshing with KeepCurrentValues loads the stored values as originals but keeps the
        ' caller's values, so SubmitChanges writes only the columns that differ.
        dcontext.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, dcontext.PI_FormControls)

        dcontext.SubmitChanges()
        Return True
    End Function

    Public Shared Function InsertFormdatas(ByVal Lstdatas As List(Of PI_FormControl)) As Boolean
        Dim dcontext As BrareVio

        dcontext = DataContext

        dcontext.PI_FormControls.InsertAllOnSubmit(Lstdatas)


        dcontext.SubmitChanges()

        Return True
    End Function


    Public Shared Function DeleteFormsUnselectedControls() As Boolean
        Dim dcontext As BrareVio

        dcontext = DataContext

        Dim L As List(Of PI_FormControl) = (From a As PI_FormControl In dcontext.PI_FormControls Where a.ControlStatus = False).ToList()
        dcontext.PI_FormControls.DeleteAllOnSubmit(L)

        dcontext.SubmitChanges()

        Return True

    End Function
    Public Shared Function IsexistIndatabase(ByVal ContainerName As String, ByVal ControlType As String, ByVal ControlName As String) As Boolean
        Dim values As Integer = (From a In DataContext.PI_FormControls Where a.ControlType = ControlType AndAlso a.ControlName = ControlName And a.ContainerName = ContainerName Select a).Count

        If values > 0 Then
            Return True
        Else
            Return False
        End If


    End Function


End Class
