' Carries one checklist configuration log entry as a serializable data contract and writes it to
' storage through the data layer. InsertLog copies the entry's level description, user name and
' configuration id into a new PI_ChecklistConfigLog, stamps it with the current time and returns
' whatever DLChecklistConfigLog.InsertLog returns.
Imports System.Runtime.Serialization
Imports BralaVex
Imports PI.Logging

<DataContract()> _
Public Class BLCheckListConfigLog
    Inherits BaseBusiness

    Dim _dbLevelDescription As String
    Dim _dbID_PIchecklistconfiquraion As String
    Dim _dbUserName As String
    ''' <summary>
    ''' Defaults to Date.MaxValue until assigned; InsertLog never reads this value, so a timestamp
    ''' set by the caller is not stored.
    ''' </summary>
    Dim _dbTimestamp As Date = Date.MaxValue

    Public Sub New()

    End Sub

    <DataMember()> _
    Public Property dbLevelDescription() As String
        Get
            Return _dbLevelDescription
        End Get

        Set(value As String)
            _dbLevelDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PIchecklistconfiquraion() As String
        Get
            Return _dbID_PIchecklistconfiquraion
        End Get

        Set(value As String)
            _dbID_PIchecklistconfiquraion = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbTimestamp() As Date
        Get
            Return _dbTimestamp
        End Get

        Set(value As Date)
            _dbTimestamp = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbUserName() As String
        Get
            Return _dbUserName
        End Get

        Set(value As String)
            _dbUserName = value
        End Set
    End Property

    Public Shared Function InsertLog(ByVal objLog As BLCheckListConfigLog) As Long
        Dim objData As PI_ChecklistConfigLog

        objData = New PI_ChecklistConfigLog

        With objData

            .LevelDescription = objLog.dbLevelDescription
            ' The stored time comes from BaseBusiness.GetCurrentDateTime when the insert runs,
            ' replacing whatever objLog.dbTimestamp holds.
            .Timestamp = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
            .UserName = objLog.dbUserName
            .ID_PIchecklistconfiquraion = objLog.dbID_PIchecklistconfiquraion
        End With
        ' The function's result is the data layer's return value, passed through unchanged.
        InsertLog = DLChecklistConfigLog.InsertLog(objData)
    End Function

End Class
