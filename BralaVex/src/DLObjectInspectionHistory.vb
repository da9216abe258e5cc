''' <summary>
''' Keeps inspection history entries per establishment and schedule through the BrareVio LINQ to SQL
''' context. InsertObjectInspectionHistory adds a new entry only when no active entry with the same
''' establishment, schedule and action exists. Before adding it, the method deactivates the newest
''' active entry of any action, and both changes are sent in one SubmitChanges. GetData exposes the
''' whole table as a deferred query; UpdateObjectInspectionHistory uses it to fetch the stored
''' original before attaching the caller's modified copy. UpdateStatus deactivates one entry by ID.
''' </summary>
Public Class DLObjectInspectionHistory
    Inherits BaseData

    Public Shared Function InsertObjectInspectionHistory(ByVal pInspectionHistory As PI_ObjectInspectionHistory) As Long
        Dim result As Long

        Dim con As New BrareVio
        ' Opening the connection explicitly keeps it open across the queries and the submit below.
        ' The Finally block closes it whether the method succeeds or throws.
        con.Connection.Open()
        Try
            With con.PI_ObjectInspectionHistories
                ''SE MUDAR STATUS DO ULTIMO(ANTERIOR) PARA FALSE , QUANDO FOR INSERIDO UM NOVO
                Dim objOldOIH = (From OIH In .Where(Function(x) x.ID_PI_Establishment = pInspectionHistory.ID_PI_Establishment And x.AgendamentorId_DormeVelAgendamentor = pInspectionHistory.AgendamentorId_DormeVelAgendamentor And x.Active = True AndAlso x.Action = pInspectionHistory.Action).OrderByDescending(Function(x) x.InspectionDate)).FirstOrDefault()
                If objOldOIH Is Nothing Then
                    Dim qOldOIH = (From OIH In .Where(Function(x) x.ID_PI_Establishment = pInspectionHistory.ID_PI_Establishment And x.AgendamentorId_DormeVelAgendamentor = pInspectionHistory.AgendamentorId_DormeVelAgendamentor And x.Active = True).OrderByDescending(Function(x) x.InspectionDate))
                    ' Count runs its own query, and FirstOrDefault runs the ordered query again.
                    ' With no active entries, the insert goes ahead without deactivating anything.
                    If qOldOIH.Count > 0 Then
                        ' Deactivates the newest active record of any action for this
                        ' establishment and schedule. This uses the same context, so this
                        ' change is committed together with the insert.
                        qOldOIH.FirstOrDefault.Active = False
                    End If
                    ''SE MUDAR STATUS DO ULTIMO(ANTERIOR) PARA FALSE , QUANDO FOR INSERIDO UM NOVO
                    .InsertOnSubmit(pInspectionHistory)
                    con.SubmitChanges()
                    result = pInspectionHistory.ID
                End If
            End With
        Catch ex As Exception
            Throw ex
        Finally
            con.Connection.Close()
        End Try


        Return result
    End Function

    Public Shared Function GetData() As IQueryable(Of PI_ObjectInspectionHistory)
        Dim db As New BrareVio
        Dim qCity = From a In db.PI_ObjectInspectionHistories
        Return qCity
    End Function

    Public Shared Function UpdateObjectInspectionHistory(pInspectionHistory As PI_ObjectInspectionHistory) As Long
        Dim db As New BrareVio
        ' The original comes from a separate context created by GetData, so db does not track it.
        ' Attach compares it with the caller's object to decide which columns SubmitChanges
        ' updates.
        Dim query = DLObjectInspectionHistory.GetData.FirstOrDefault(Function(a) a.ID = pInspectionHistory.ID)
        db.PI_ObjectInspectionHistories.Attach(pInspectionHistory, query)
        db.SubmitChanges()
        Return pInspectionHistory.ID
    End Function

    Public Shared Sub UpdateStatus(ByVal Id As Long)
        Using con As New BrareVio
            With con.PI_ObjectInspectionHistories
                ' First throws InvalidOperationException when no entry has this ID, so nothing is
                ' submitted in that case.
                Dim inspectionHistory = (From a In .Where(Function(a) a.ID = Id)).First
                inspectionHistory.Active = False
            End With
            con.SubmitChanges()
        End Using
    End Sub

End Class
