Imports BralaVex
Imports System.Linq.Dynamic.Core

Public Class DBErrorLog
	Inherits BaseBusiness
	''' <summary>
	''' Returns Logs rows whose Timestamp lies between Fromdate and Todate inclusive, newest first,
	''' and sets recordCount to the filtered count before Skip and Take.
	''' </summary>
	Public Function GetErrorLogging(ByVal pageIndex As Integer, _
									ByVal pageSize As Integer, _
									ByRef recordCount As Integer, _
									ByVal filterContition As String, _
									Fromdate As DateTime, Todate As DateTime) As List(Of BLVersionManagement)
		Dim db = New BrareVio

		Dim iqrVersionManagement = From a In db.Logs
									Select a

		Dim iqrVersion = iqrVersionManagement.OrderByDescending(Function(a) a.Timestamp) _
											.Where(Function(a) a.Timestamp >= Fromdate AndAlso a.Timestamp <= Todate)

		If filterContition = String.Empty Then
			recordCount = iqrVersion.Count
			Return GetData(iqrVersion).Skip(pageIndex * pageSize).Take(pageSize).ToList()
		Else
			' The filter string uses BLVersionManagement names such as dbAppType, because it is
			' applied after the projection in GetData.
			recordCount = GetData(iqrVersion).Where(filterContition).Count()
			Return GetData(iqrVersion).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
		End If
	End Function
	''' <summary>
	''' Maps each Log onto BLVersionManagement: LogID to dbID, MachineName to dbAppType, Message to
	''' dbVersionname, Timestamp to dbVersionPublishedDate and FormattedMessage to dbEmployeeName.
	''' </summary>
	Private Function GetData(ByVal pqVersionManagement As IQueryable(Of Log)) As IQueryable(Of BLVersionManagement)
		Dim db = New BrareVio
		Dim V As IQueryable(Of BLVersionManagement) = From a In pqVersionManagement
														 Select New BLVersionManagement With {.dbID = a.LogID,
																										 .dbAppType = a.MachineName,
																											.dbVersionname = a.Message,
																										.dbVersionPublishedDate = a.Timestamp,
																									.dbEmployeeName = a.FormattedMessage
																									  }
		Return V
	End Function
	End Class
