' Holds one checklist-execution signature as a serializable business object and saves a batch of
' them. SaveAllSignatures first opens a context and, for each item, looks for a stored row with
' the same execution ID and image type. The result decides whether the item is an insert or an
' update, and it sets the ID, the audit fields and the file name on that item. Once the context is
' closed, the items are copied into PI_CED_Signature entities and passed together to
' DLCED_Signatures for persistence. The stamp for the current time comes from GetCurrentDateTime
' on the base class.
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract()>
Public Class BLCED_Signatures
    Inherits BaseBusiness

    <DataMember()>
    Public Property dbID As Long
    <DataMember()>
    Public Property dbID_PI_ChecklistExecution As Long
    <DataMember()>
    Public Property dbID_PI_ChecklistExecutionDetails As Long?
    <DataMember()>
    Public Property dbName As String
    <DataMember()>
    Public Property dbSignFileName As String
    <DataMember()>
    Public Property dbImageType As String
    <DataMember()>
    Public Property dbCreatorUserId As Integer?
    <DataMember()>
    Public Property dbCreationDate As DateTime?
    <DataMember()>
    Public Property dbModifierUserId As Integer?
    <DataMember()>
    Public Property dbModifiedDate As DateTime?

    ''' <summary>
    ''' Changes every item of lstSignature in place and returns the result of
    ''' DLCED_Signatures.SaveAllSignatures.
    ''' </summary>
    Public Function SaveAllSignatures(technicianId As Integer, lstSignature As List(Of BLCED_Signatures)) As Boolean
        Try
            Using dbContext As New BrareVio
                For Each sig As BLCED_Signatures In lstSignature
                    ' The match key is the execution plus the image type, so one stored row per
                    ' type per execution is reused, and the first match wins.
                    Dim dbSignature = (From CEDS In dbContext.PI_CED_Signatures Where CEDS.ID_PI_ChecklistExecution = sig.dbID_PI_ChecklistExecution _
                                AndAlso CEDS.ImageType = sig.dbImageType).FirstOrDefault

                    If dbSignature IsNot Nothing Then
                        sig.dbID = dbSignature.ID
                    Else
                        ' An ID of zero marks the item as a new row for the data layer.
                        sig.dbID = 0
                    End If

                    If sig.dbID > 0 Then ' Update
                        ' An update keeps the stored creator and creation date, replacing whatever
                        ' the caller sent.
                        sig.dbCreatorUserId = dbSignature.CreatorUserId
                        sig.dbCreationDate = dbSignature.CreationDate

                        sig.dbModifierUserId = technicianId
                        sig.dbModifiedDate = Me.GetCurrentDateTime
                    Else ' Save new
                        sig.dbCreatorUserId = technicianId
                        sig.dbCreationDate = Me.GetCurrentDateTime
                    End If

                    ' The comparison ignores case, so execution 42 with type "cus" gets
                    ' "CUS_42.png". Other types keep the file name the caller supplied, and a null
                    ' dbImageType throws on ToUpper.
                    If sig.dbImageType.ToUpper = "TEC" Then
                        sig.dbSignFileName = String.Format("{0}.png", sig.dbID_PI_ChecklistExecution)
                    ElseIf sig.dbImageType.ToUpper = "CUS" Then
                        sig.dbSignFileName = String.Format("CUS_{0}.png", sig.dbID_PI_ChecklistExecution)
                    ElseIf sig.dbImageType.ToUpper = "DIS" Then
                        sig.dbSignFileName = String.Format("DIS_{0}.png", sig.dbID_PI_ChecklistExecution)
                    End If

                    ' A detail ID of zero is stored as null, and a null ID stays null because the
                    ' comparison is not True.
                    If sig.dbID_PI_ChecklistExecutionDetails = 0 Then sig.dbID_PI_ChecklistExecutionDetails = Nothing
                Next
            End Using

            ' The lookup context has already been disposed here, so these entities are new objects
            ' that only carry the decided IDs.
            Dim lstSigs As New List(Of PI_CED_Signature)
            lstSigs = lstSignature.Select(Function(a)
                                              Return New PI_CED_Signature With {.ID = a.dbID, _
                                                      .ID_PI_ChecklistExecution = a.dbID_PI_ChecklistExecution, _
                                                      .ID_PI_ChecklistExecutionDetails = a.dbID_PI_ChecklistExecutionDetails, _
                                                      .ImageType = a.dbImageType, .Name = a.dbName, _
                                                      .SignFileName = a.dbSignFileName, _
                                                      .CreatorUserId = a.dbCreatorUserId, _
                                                      .CreationDate = a.dbCreationDate, _
                                                      .ModifierUserId = a.dbModifierUserId, _
                                                      .ModifiedDate = a.dbModifiedDate}
                                          End Function).ToList
            Dim dl As New DLCED_Signatures
            Return dl.SaveAllSignatures(lstSigs)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
