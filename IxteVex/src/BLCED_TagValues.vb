' Holds the tag value recorded for one checklist execution detail, with methods to read, save and
' delete it. Each stored value is keyed by the pair of execution ID and execution detail ID.
' GetAllCED_TagValues filters on that pair and projects the first row through Getdata.
' SaveCED_TagValues looks up the same pair, builds a new entity only when none exists, always
' overwrites TAG_Value, and hands the entity to DLCED_TagValues. Deletion is passed straight to
' the data layer by detail ID.
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract()>
Public Class BLCED_TagValues
    Inherits BaseBusiness

    <DataMember()>
    Public Property dbID As Long
    <DataMember()>
    Public Property dbProjectID As Integer
    <DataMember()>
    Public Property dbID_PI_ChecklistExecution As Long
    <DataMember()>
    Public Property dbID_PI_ChecklistExecutionDetails As Long
    <DataMember()>
    Public Property dbID_PI_ChecklistConfiguration_Level As Long
    <DataMember()>
    Public Property dbID_PI_Tag As Long
    <DataMember()>
    Public Property dbTAG_CODE As String
    <DataMember()>
    Public Property dbTAG_Value As String

    ''' <summary>
    ''' The projection runs inside the query. It returns Nothing when there are no rows, so callers
    ''' must pass a query whose context is still open.
    ''' </summary>
    Private Function Getdata(ByVal tagValues As IQueryable(Of PI_CED_TagValue)) As BLCED_TagValues
        Return (From a In tagValues
              Select New BLCED_TagValues With {
                                .dbID = a.ID,
                                .dbProjectID = a.ProjectID,
                              .dbID_PI_ChecklistExecution = a.ID_PI_ChecklistExecution,
                              .dbID_PI_ChecklistExecutionDetails = a.ID_PI_ChecklistExecutionDetails,
                              .dbID_PI_ChecklistConfiguration_Level = a.ID_PI_ChecklistConfiguration_Level,
                              .dbID_PI_Tag = a.ID_PI_Tag,
                              .dbTAG_CODE = a.TAG_CODE,
                              .dbTAG_Value = a.TAG_Value
                           }).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Despite the plural name, this returns only the first matching value, or Nothing.
    ''' </summary>
    Public Function GetAllCED_TagValues(ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long) As BLCED_TagValues
        Try
            Using db = New BrareVio
                Dim tagValues = From a In db.PI_CED_TagValues
                                  Where a.ID_PI_ChecklistExecution = checklistExecutionId AndAlso a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetId
                                  Select a
                Dim objvals = Getdata(tagValues)
                Return objvals
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function SaveCED_TagValues(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long, tagValue As BLCED_TagValues) As Long
        Try
            ' This instance is replaced by the query result below, which may be Nothing.
            Dim dbTagValue As New PI_CED_TagValue
            Using dbContext As New BrareVio
                ' The lookup uses the parameters rather than tagValue's keys. A found entity
                ' leaves the Using block detached, so the data layer must attach it.
                dbTagValue = (From a In dbContext.PI_CED_TagValues
                              Where a.ID_PI_ChecklistExecution = checklistExecutionId _
                                AndAlso a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetId).FirstOrDefault
            End Using

            If dbTagValue Is Nothing Then
                dbTagValue = New PI_CED_TagValue
                ' A new row copies every key from tagValue, not from the parameters, so the two
                ' should agree or a later lookup will miss it.
                dbTagValue.ID = tagValue.dbID
                dbTagValue.ProjectID = tagValue.dbProjectID
                dbTagValue.ID_PI_ChecklistExecution = tagValue.dbID_PI_ChecklistExecution
                dbTagValue.ID_PI_ChecklistExecutionDetails = tagValue.dbID_PI_ChecklistExecutionDetails
                dbTagValue.ID_PI_ChecklistConfiguration_Level = tagValue.dbID_PI_ChecklistConfiguration_Level
                dbTagValue.ID_PI_Tag = tagValue.dbID_PI_Tag
                dbTagValue.TAG_CODE = tagValue.dbTAG_CODE
            End If
            ' For an existing row, only the value changes and its keys and project stay as stored.
            dbTagValue.TAG_Value = tagValue.dbTAG_Value

            Dim dl As New DLCED_TagValues
            Return dl.SaveCED_TagValues(dbTagValue)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removal is keyed only by execution detail ID and returns the data layer's result.
    ''' </summary>
    Public Function DeleteCED_TagValues(checklistExecutionDetId As Long) As Boolean
        Try
            Dim dl As New DLCED_TagValues
            Return dl.DeleteCED_TagValues(checklistExecutionDetId)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
