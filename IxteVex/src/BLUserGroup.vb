Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Data.Linq
Imports WELMERIA.Utilities

<DataContract()> _
Public Class BLUserGroup
	Inherits BaseBusiness

	''' <summary>
	''' Held as Long but exposed through dbID as Integer, so CInt in the getter throws
	''' OverflowException once a value exceeds the Integer range.
	''' </summary>
	Private _dbID As Long = 0
	Private _dbDescription As String
	Private _dbCreatorUserId As System.Nullable(Of Integer) = Nothing
	Private _dbCreationDate As System.Nullable(Of DateTime) = Nothing
	Private _dbModifierUserId As System.Nullable(Of Integer) = Nothing
	Private _dbModifiedDate As System.Nullable(Of DateTime) = Nothing
	''' <summary>
	''' Starts at 0 rather than Nothing, so a group built by GetData, which never sets it, reports
	''' zero users.
	''' </summary>
	Private _userCount As System.Nullable(Of Integer) = 0

	<DataMember()> _
	Public Property dbID() As Integer
		Get
			Return CInt(Me._dbID)
		End Get
		Set(ByVal value As Integer)
			Me._dbID = value
		End Set
	End Property
	<DataMember()> _
	Public Property dbDescription() As String
		Get
			Return Me._dbDescription
		End Get
		Set(ByVal value As String)
			Me._dbDescription = value
		End Set
	End Property

	<DataMember()> _
	Public Property dbCreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._dbCreatorUserId
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			Me._dbCreatorUserId = value
		End Set
	End Property

	<DataMember()> _
	Public Property dbCreationDate() As System.Nullable(Of DateTime)
		Get
			Return Me._dbCreationDate
		End Get
		Set(ByVal value As System.Nullable(Of DateTime))
			Me._dbCreationDate = value
		End Set
	End Property

	<DataMember()> _
	Public Property dbModifierUserId() As System.Nullable(Of Integer)
		Get
			Return Me._dbModifierUserId
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			Me._dbModifierUserId = value
		End Set
	End Property

	<DataMember()> _
	Public Property dbModifiedDate() As System.Nullable(Of DateTime)
		Get
			Return Me._dbModifiedDate
		End Get
		Set(ByVal value As System.Nullable(Of DateTime))
			Me._dbModifiedDate = value
		End Set
	End Property

	<DataMember()> _
	Public Property UserCount() As System.Nullable(Of Integer)
		Get
			Return Me._userCount
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			Me._userCount = value
		End Set
	End Property

	''' <summary>
	''' Projects only ID and Description, so the audit fields stay Nothing and UserCount keeps its
	''' default; the result is still a deferred query that callers can filter or page before it
	''' runs.
	''' </summary>
	Private Shared Function GetData(ByVal iqUserGroup As IQueryable(Of PI_UserGroup)) As IQueryable(Of BLUserGroup)
		Return From a In iqUserGroup Select New BLUserGroup With {.dbID = a.ID,
																	.dbDescription = a.Description}
	End Function
	''' <summary>
	''' Returns Nothing when no row has the given ID, since FirstOrDefault yields the default for an
	''' empty sequence.
	''' </summary>
	Public Function GetUserGroupById(ByVal userGroupId As Long) As BLUserGroup
		Return GetData((From a As PI_UserGroup In DLUserGroup.GetData() Where a.ID = userGroupId)).FirstOrDefault()
	End Function
	''' <summary>
	''' An ID of 0 marks a new group; the duplicate check runs before any write, so a name clash
	''' throws without saving, and the returned ID is whatever DLUserGroup.SaveOrUpdate reports.
	''' </summary>
	Public Function SaveOrUpdateUserGroup(ByVal userGroup As BLUserGroup) As Long
		Dim userGroupId As Long
		Try

			Dim db As New BrareVio
			Dim dlUserGroupCopy As New PI_UserGroup
			''----- Setup bellow information.
			With dlUserGroupCopy
				.ID = userGroup.dbID
				.Description = userGroup.dbDescription

				' Only one audit user is copied, the creator on insert and the modifier on update;
				' no dates are set here.
				If .ID = 0 Then
					.CreatorUserId = userGroup.dbCreatorUserId
				Else
					.ModifierUserId = userGroup.dbModifierUserId
				End If

			End With
			Dim userGroupDM = New DLUserGroup
			Dim userGroups = userGroupDM.CheckDuplicationUserGroup(userGroup.dbDescription, userGroup.dbID)
			' Reads as userGroups = 0, so saving happens only when the duplicate check returns
			' zero.
			If Not userGroups <> 0 Then
				userGroupId = userGroupDM.SaveOrUpdate(dlUserGroupCopy)
			Else
				Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_UserGroupDuplicate", "Alreay exist this team name. Please enter new team name"), "SaveOrUpdateUserGroup")
			End If

		Catch wfe As System.ServiceModel.Web.WebFaultException(Of ExceptionContainer)
			' Web faults pass to the caller without logging; any other exception is logged below
			' and rethrown by the bare Throw, which keeps its stack trace.
			Throw wfe
		Catch ex As Exception
			Logger.ErrorLog(ex)
			Throw
		End Try
		Return userGroupId
	End Function


	Public Function DeletesUserGroup(ByVal userGroupd As Long) As Long
		Dim dlUserGroup = New DLUserGroup
		Return dlUserGroup.DeleteUserGroup(userGroupd)
	End Function

	''' <summary>
	''' pageIndex is zero-based: with pageIndex 2 and pageSize 10, pageTotal is 20 and rows 21 to 30
	''' come back, while recordCount receives the total before paging.
	''' </summary>
	Public Function GetPagingUserGroup(ByVal pageIndex As Integer, _
										ByVal pageSize As Integer, _
										ByVal filterCondition As String, _
										ByRef recordCount As Integer) As List(Of BLUserGroup)
		Try
			Dim db As New BrareVio

			' UserCount is a correlated subquery counting DormeVelEmployeeBasics rows whose
			' ID_PI_UserGroup equals the group ID.
			Dim iqrUserGroup = From UG In db.PI_UserGroups
							   Select New BLUserGroup With {.dbID = UG.ID,
							   .dbDescription = UG.Description,
							   .UserCount = (From A In db.DormeVelEmployeeBasics Where A.ID_PI_UserGroup = UG.ID).Count}


			Dim pageTotal As Integer = pageIndex * pageSize

			' In Visual Basic, = treats Nothing as equal to String.Empty, so a Nothing filter also
			' takes the unfiltered path.
			If filterCondition = String.Empty Then
				Dim userGroupList = iqrUserGroup.Skip(pageTotal).Take(pageSize).ToList()
				recordCount = iqrUserGroup.Count()
				Return userGroupList
			End If


			' System.Linq.Dynamic.Core parses the filter against BLUserGroup property names, for
			' example "UserCount > 0", not against table columns.
			Dim filterList = iqrUserGroup.Where(filterCondition)
			''---- Return executed results as a ToList()
			Dim pagedList = filterList.Skip(pageTotal).Take(pageSize).ToList()
			recordCount = filterList.Count()
			Return pagedList
		Catch ex As Exception
			Logger.ErrorLog(ex)
			Throw
		End Try
	End Function

End Class
