' Loads the first setup row and, only when both of its date types are "C", copies that row's
' custom from and to dates into the ByRef arguments. Only an exception returns False, after it has
' been logged.
Imports System.Runtime.Serialization
<DataContract()> _
Public Class BLDateRange : Inherits BaseBusiness
    <DataMember()> _
    Public Property dbFrom_DateType As String
    <DataMember()> _
    Public Property dbTo_DateType As String
    <DataMember()> _
    Public Property dbCustomeFromDate As Date?
    <DataMember()> _
    Public Property dbCustomeToDate As Date?
    <DataMember()> _
    Public Property dbTo_AddDays As Integer?

    Public Function GetFromToDateRange(ByRef fromDate As Date?, ByRef toDate As Date?) As Boolean
        Try
            Dim oDC As New Data.BrareVio
            Dim boList As New List(Of BLDateRange)
            ' Only element 0 is used and no ordering is applied, so with several rows the chosen
            ' row follows the query's order.
            boList = (From MS In oDC.DormeVelMastSetups
                      Select New BLDateRange With {.dbFrom_DateType = MS.From_DateType, .dbTo_DateType = MS.To_DateType, .dbCustomeFromDate = MS.CustomeFromDate, .dbCustomeToDate = MS.CustomeToDate, .dbTo_AddDays = MS.To_AddDays}).ToList()
            If boList.Count > 0 Then
                If boList(0).dbFrom_DateType = "C" AndAlso _
                    boList(0).dbTo_DateType = "C" Then
                    fromDate = boList(0).dbCustomeFromDate
                    toDate = boList(0).dbCustomeToDate
                    Return True
                End If
            End If
            ' With no rows, or with date types other than "C", the caller's dates stay unchanged,
            ' yet success is still reported.
            Return True
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog("Error in Business BLDateRange Class in GetFromToDateRange() " & ex.Message, "")
            Return False
        End Try
    End Function


End Class
