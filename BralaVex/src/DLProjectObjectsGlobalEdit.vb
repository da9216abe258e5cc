''' <summary>
''' Updates stored project object records through the shared data context from BaseData. One method
''' edits a single object found by its id, and the other attaches a caller-built list of objects
''' before saving them.
''' </summary>
Public Class DLProjectObjectsGlobalEdit
    Inherits BaseData

    Public Shared Function UpdateProjectObjectAtrributes(ByVal ProjectObjectId As Integer, ByVal ObjectName As String, _
    ByVal NaturezaId As Integer, ByVal TypologiaId As Integer, ByVal Idade As String, ByVal Area As String, ByVal relatoriotypeid As Integer)

        Dim dc As BrareVio = BaseData.DataContext
        Dim UpdatObjectName As DormeVelProjectObject = dc.DormeVelProjectObjects.SingleOrDefault(Function(pos) pos.ProjectObjectId = ProjectObjectId)
        ' A NaturezaId of 0 writes only the name and ignores the other attribute parameters, so
        ' the stored values stay as they were.
        If NaturezaId = 0 Then
            UpdatObjectName.ObjectName = ObjectName
        Else
            UpdatObjectName.ObjectName = ObjectName
            UpdatObjectName.NaturezaId = NaturezaId
            UpdatObjectName.TypologiaId = TypologiaId
            UpdatObjectName.Idade = Idade
            UpdatObjectName.Area = Area
            UpdatObjectName.RelatorioTypeId = relatoriotypeid
        End If

        ' The returned id equals the ProjectObjectId passed in, because the lookup matched on it.
        dc.SubmitChanges()
        Return UpdatObjectName.ProjectObjectId

    End Function
    Public Shared Function UpdateProjectObjectGlobalEdit(ByVal projectObjects As List(Of DormeVelProjectObject)) As Boolean
        Dim dc As BrareVio = BaseData.DataContext
        ' Each object in the list is attached to the shared context before saving; the method
        ' returns True on every path that completes.
        dc.DormeVelProjectObjects.AttachAll(projectObjects)
        dc.SubmitChanges()
        Return True
    End Function

End Class
