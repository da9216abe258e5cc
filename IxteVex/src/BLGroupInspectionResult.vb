' Business-layer record for a group inspection result: a condition made of service type,
' percentage, operation and result type, with a display value, and exposed as a serializable data
' contract. Saving first rejects a condition already held by another row, maps the properties onto
' a PI_GroupInspectionResult entity, stamps audit fields by whether dbID is zero, and hands the
' entity to the data layer. Reads either page through one service type's rows with a dynamic sort
' and translate result codes into labels, or fetch one row by ID. Data-layer failures other than
' web faults are rewrapped with the method name.
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.ServiceModel.Web
Imports System.Linq.Dynamic.Core
Imports BralaVex

<DataContract()> _
Public Class BLGroupInspectionResult
Inherits BaseBusiness
#Region " Private Members "
''' <summary>
''' Data-layer object used by save and delete. Field initializers run for every instance, including
''' those built inside the query projections below.
''' </summary>
Dim dlGroupInspeResult As New DLGroupInspectionResult
''' <summary>
''' Context queried directly by the duplicate check and the paged read.
''' </summary>
Dim dbContext As New BrareVio
#End Region
#Region " Properties "
''' <summary>
''' DataMember exposes each property to the serializer; zero in dbID marks a record not yet stored.
''' </summary>
<DataMember()> _
            Public Property dbID() As Long
    Get
        Return _dbID
    End Get
    Set(ByVal value As Long)
        _dbID = value
    End Set
End Property
Dim _dbID As Long

<DataMember()> _
            Public Property dbPIServiceTypeId_PI_TblMasterServiceType() As Integer
    Get
        Return _dbPIServiceTypeId_PI_TblMasterServiceType
    End Get
    Set(ByVal value As Integer)
        _dbPIServiceTypeId_PI_TblMasterServiceType = value
    End Set
End Property
Dim _dbPIServiceTypeId_PI_TblMasterServiceType As Integer

<DataMember()> _
            Public Property dbResultPercentage() As Decimal
    Get
        Return _dbResultPercentage
    End Get
    Set(ByVal value As Decimal)
        _dbResultPercentage = value
    End Set
End Property
Dim _dbResultPercentage As Decimal

''' <summary>
''' Saved as a single character, since CChar keeps only the first character of the string.
''' </summary>
<DataMember()> _
            Public Property dbOperation() As String
    Get
        Return _dbOperation
    End Get
    Set(ByVal value As String)
        _dbOperation = value
    End Set
End Property
Dim _dbOperation As String

''' <summary>
''' Holds a one-letter code when saving, but the paged read replaces it with a translated label.
''' </summary>
<DataMember()> _
            Public Property dbResultType() As String
    Get
        Return _dbResultType
    End Get
    Set(ByVal value As String)
        _dbResultType = value
    End Set
End Property
Dim _dbResultType As String

<DataMember()> _
            Public Property dbDisplayValue() As String
    Get
        Return _dbDisplayValue
    End Get
    Set(ByVal value As String)
        _dbDisplayValue = value
    End Set
End Property
Dim _dbDisplayValue As String

''' <summary>
''' Audit values stay Nothing unless set. Save copies the creator on insert and the modifier on
''' update, taking dates from the server clock.
''' </summary>
<DataMember()> _
        Public Property dbCreatorUserID() As Integer?
    Get
        Return _dbCreatorUserID
    End Get
    Set(ByVal value As Integer?)
        _dbCreatorUserID = value
    End Set
End Property
Dim _dbCreatorUserID As Integer? = Nothing

<DataMember()> _
            Public Property dbCreationDate() As DateTime?
    Get
        Return _dbCreationDate
    End Get
    Set(ByVal value As DateTime?)
        _dbCreationDate = value
    End Set
End Property
Dim _dbCreationDate As DateTime? = Nothing

<DataMember()> _
        Public Property dbModifierUserID() As Integer?
    Get
        Return _dbModifierUserID
    End Get
    Set(ByVal value As Integer?)
        _dbModifierUserID = value
    End Set
End Property
Dim _dbModifierUserID As Integer? = Nothing

<DataMember()> _
            Public Property dbModifiedDate() As DateTime?
    Get
        Return _dbModifiedDate
    End Get
    Set(ByVal value As DateTime?)
        _dbModifiedDate = value
    End Set
End Property
Dim _dbModifiedDate As DateTime? = Nothing
#End Region
Private Function ValidateDuplication(ByVal inspectionResult As BLGroupInspectionResult) As Boolean

    Try
        ' Excluding the record's own ID lets an update keep its unchanged condition. A new record
        ' with ID 0 is compared against all rows that have a nonzero ID.
        Dim lstGroupInsp = (From a In dbContext.PI_GroupInspectionResults
                            Where a.PIServiceTypeId_PI_TblMasterServiceType = inspectionResult.dbPIServiceTypeId_PI_TblMasterServiceType _
                                And a.ResultPercentage = inspectionResult.dbResultPercentage _
                                And a.Operation = inspectionResult.dbOperation _
                                And a.ResultType = inspectionResult.dbResultType _
                                And a.ID <> inspectionResult.dbID).Count
        ' Any match aborts the save with a localized message. When nothing matches the result is
        ' True, which SaveGroupInspectionResult does not read.
        If lstGroupInsp > 0 Then
            Throw ExceptionContainer.PIException(GetDBString("msg_DuplicateGroupInspectionResult", "Already exist this condition for the product"),
                                                       "ValidateDuplication")
        End If
        Return True
    Catch wex As WebFaultException(Of ExceptionContainer)
        Throw wex
    Catch ex As Exception
        Throw ex
    End Try
End Function
Public Function SaveGroupInspectionResult(ByVal inspectionResult As BLGroupInspectionResult, ByRef messageKey As String) As Long
    Try
        ' Runs before the entity is built, so a duplicate throws before anything reaches the data
        ' layer.
        ValidateDuplication(inspectionResult)
        Dim GIR As New PI_GroupInspectionResult
        GIR.ID = inspectionResult.dbID
        GIR.PIServiceTypeId_PI_TblMasterServiceType = inspectionResult.dbPIServiceTypeId_PI_TblMasterServiceType
        GIR.ResultPercentage = inspectionResult.dbResultPercentage
        GIR.Operation = CChar(inspectionResult.dbOperation)
        GIR.ResultType = CChar(inspectionResult.dbResultType)
        GIR.DisplayValue = inspectionResult.dbDisplayValue
        ' dbID 0 selects insert: creation fields are set and messageKey becomes "Added". Any other
        ' ID sets modifier fields and returns "Updated" through the ByRef argument.
        If inspectionResult.dbID = 0 Then
            GIR.CreationDate = GetCurrentDateTime()
            GIR.CreatorUserID = inspectionResult.dbCreatorUserID
            messageKey = "Added"
        Else
            GIR.ModifierUserID = inspectionResult.dbModifierUserID
            GIR.ModifiedDate = GetCurrentDateTime()
            messageKey = "Updated"
        End If

        ' The data layer's Long result is returned unchanged to the caller.
        Return dlGroupInspeResult.SaveGroupInspectionResult(GIR)

    Catch wex As WebFaultException(Of ExceptionContainer)
        Throw wex
    Catch ex As Exception
        ' Web faults, such as the duplicate error, pass through unchanged. Any other exception is
        ' wrapped with this method's name.
        Throw ExceptionContainer.PIException(ex, "SaveGroupInspectionResult")
    End Try

End Function
Public Function GetGroupInspectionResult(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal productId As Integer, ByVal Sorting As String) As List(Of BLGroupInspectionResult)
    ' productId is matched against the service type column. The projection into
    ' BLGroupInspectionResult means any sort string must name one of its properties, such as
    ' "dbResultPercentage".
    Dim groupInspectionResults = (From GI In dbContext.PI_GroupInspectionResults
                       Where GI.PIServiceTypeId_PI_TblMasterServiceType = productId
                       Select New BLGroupInspectionResult() With _
                                              {.dbID = GI.ID, _
                                                .dbPIServiceTypeId_PI_TblMasterServiceType = GI.PIServiceTypeId_PI_TblMasterServiceType, _
                                              .dbResultPercentage = GI.ResultPercentage, _
                                              .dbOperation = GI.Operation, _
                                              .dbResultType = GI.ResultType, _
                                              .dbDisplayValue = GI.DisplayValue
                                              }).AsQueryable
    ' Counted before paging, so recordCount reports every matching row, not just the rows
    ' returned.
    recordCount = groupInspectionResults.Count
    ' System.Linq.Dynamic.Core parses the sort text at run time, falling back to "dbID" when it is
    ' blank. Skip is given pageIndex directly, then Take limits the result to pageSize rows.
    Dim lstgroupInspectionResults = groupInspectionResults.OrderBy(If(String.IsNullOrWhiteSpace(Sorting), "dbID", Sorting)).Skip(pageIndex).Take(pageSize).ToList

    ' Codes A, P and F become localized labels, with built-in defaults when no database string
    ' exists. Any other code is left as stored.
    For Each grpResult In lstgroupInspectionResults
        If grpResult.dbResultType = "A" Then
            grpResult.dbResultType = GetDBString("lblApproved", "Approved")
        ElseIf grpResult.dbResultType = "P" Then
            grpResult.dbResultType = GetDBString("lblPending", "Pendente")
        ElseIf grpResult.dbResultType = "F" Then
            grpResult.dbResultType = GetDBString("lblCmbfailed", "Reprovado")
        End If
    Next
    Return lstgroupInspectionResults
End Function
Public Function GetGroupInspectionResult(ByVal resultId As Long) As BLGroupInspectionResult
    ' Called on the class itself rather than the instance field.
    Dim groupInspectionResults = DLGroupInspectionResult.GetGroupInspectionResult(resultId)
    ' FirstOrDefault yields Nothing when no row has that ID. Unlike the paged read, the result
    ' code is returned untranslated.
    Dim GroupInspectionResult = (From GI In groupInspectionResults
                       Select New BLGroupInspectionResult() With _
                                              {.dbID = GI.ID, _
                                                .dbPIServiceTypeId_PI_TblMasterServiceType = GI.PIServiceTypeId_PI_TblMasterServiceType, _
                                              .dbResultPercentage = GI.ResultPercentage, _
                                              .dbOperation = GI.Operation, _
                                              .dbResultType = GI.ResultType, _
                                              .dbDisplayValue = GI.DisplayValue
                                              }).FirstOrDefault
    Return GroupInspectionResult
End Function
Public Function DeleteGroupInspectionResult(ByVal groupId As Long) As Long
    Try
        ' Errors are handled the same way as in save: web faults pass through, and anything else
        ' is wrapped with the method name.
        Return dlGroupInspeResult.DeleteGroupInspectionResult(groupId)
    Catch wex As WebFaultException(Of ExceptionContainer)
        Throw wex
    Catch ex As Exception
        Throw ExceptionContainer.PIException(ex, "DeleteGroupInspectionResult")
    End Try
End Function

End Class
