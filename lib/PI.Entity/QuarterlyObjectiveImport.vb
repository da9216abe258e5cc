Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>
    ''' One imported file of quarterly objectives (GetQuarterlyObjectiveImportByPaging), as dbo.PI_INSP_IMPORT
    ''' holds an inspection import: its counts and its status (IxteVex.ErrorCode.QuarterlyObjectiveImportStatus).
    ''' </summary>
    <DataContract()>
    Public Class QuarterlyObjectiveImport
        ''' <summary>
        ''' A detail line names the import it belongs to by holding this value in
        ''' ID_QuarterlyObjectiveImport.
        ''' </summary>
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property FileCode As String
        <DataMember()> Public Property FileName As String
        <DataMember()> Public Property FilePath As String
        <DataMember()> Public Property FileStatus As String
        ''' <summary>
        ''' The three counts are Integer?, so a row can carry Nothing instead of a number. Nothing
        ''' is not 0, and a caller that adds or compares these counts has to handle it first.
        ''' </summary>
        <DataMember()> Public Property SuccessCount As Integer?
        <DataMember()> Public Property ErrorCount As Integer?
        <DataMember()> Public Property TotalCount As Integer?
        ''' <summary>
        ''' Nullable, so this flag has three states: True, False or Nothing.
        ''' </summary>
        <DataMember()> Public Property Deleted As Boolean?
        <DataMember()> Public Property ClientId As Integer?
        ''' <summary>
        ''' Unlike the counts, the creator and creation date are not nullable, so they always
        ''' serialize a value. An unset CreatedDate goes out as Date.MinValue.
        ''' </summary>
        <DataMember()> Public Property CreatedUserId As Integer
        <DataMember()> Public Property CreatedUserName As String
        <DataMember()> Public Property CreatedDate As Date
    End Class

    ''' <summary>One line of a quarterly objective import and what it created (GetQuarterlyObjectiveImportDetailsByPaging).</summary>
    <DataContract()>
    Public Class QuarterlyObjectiveImportDetails
        <DataMember()> Public Property ID As Long
        ''' <summary>
        ''' Holds the ID of the parent QuarterlyObjectiveImport. It is a plain Long, so every detail
        ''' line carries one.
        ''' </summary>
        <DataMember()> Public Property ID_QuarterlyObjectiveImport As Long
        ''' <summary>
        ''' The project, object and schedule ids are nullable, so a line that has none of them set
        ''' carries Nothing in each.
        ''' </summary>
        <DataMember()> Public Property ProjectId As Integer?
        <DataMember()> Public Property ProjectObjectId As Integer?
        <DataMember()> Public Property ScheduleId As Integer?
        <DataMember()> Public Property EntityName As String
        <DataMember()> Public Property ObjectName As String
        <DataMember()> Public Property RecordStatus As String
        ''' <summary>
        ''' Nullable here, unlike CreatedDate on the parent import.
        ''' </summary>
        <DataMember()> Public Property CreatedDate As Date?
    End Class

End Namespace
