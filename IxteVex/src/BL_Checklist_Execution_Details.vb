' Defines serializable carriers for checklist execution data, next to an empty partial business
' class. ExecutionDetailsList holds one answer row with its execution, schedule, repeat placement,
' location and formula result. ProjectsExecutionDetailsList groups a list of business objects
' under project, service and schedule identifiers. ChecklistExecutionStatus pairs an execution and
' a checklist with a status text. The three DataContract classes keep values in private fields and
' expose them through DataMember properties, so the serializer reads and writes the properties.
' Apart from the IsDeleted and ScheduleId conversions, the accessors only store and return values.
Imports System.Runtime.Serialization
Imports BralaVex

Partial Public Class BLCheckListExecutionDetails
    Inherits BaseBusiness

#Region "Questionare Processing Functions"

#End Region

End Class


''' <summary>
''' One answer row of a checklist execution. Without DataContract, the serializer would not pick up
''' the DataMember properties on this class.
''' </summary>
<DataContract()>
Public Class ExecutionDetailsList


''' <summary>
''' The backing fields carry no DataMember attribute, so only the properties reach the wire, under
''' the property names.
''' </summary>
Dim _LocalDBId As Integer
<DataMember()> Public Property LocalDBId() As Integer
    Get
        Return _LocalDBId
    End Get
    Set(ByVal value As Integer)
        _LocalDBId = value
    End Set
End Property
Dim _InspectionListId As Long
<DataMember()> Public Property InspectionListId() As Long
    Get
        Return _InspectionListId
    End Get
    Set(ByVal value As Long)
        _InspectionListId = value
    End Set
End Property

Dim _ScheduleId As Integer?
<DataMember()> Public Property ScheduleId() As Integer?
    Get
        Return _ScheduleId
    End Get
    Set(ByVal value As Integer?)
        _ScheduleId = value
    End Set
End Property

''' <summary>
''' The execution and detail identifiers are nullable, so a row that has no stored execution can
''' still serialize, with these left as null.
''' </summary>
Dim _ExecutionId As Long?
<DataMember()> Public Property ExecutionId() As Long?
    Get
        Return _ExecutionId
    End Get
    Set(ByVal value As Long?)
        _ExecutionId = value
    End Set
End Property
Dim _ExecutionDetailsId As Long?
<DataMember()> Public Property ExecutionDetailsId() As Long?
    Get
        Return _ExecutionDetailsId
    End Get
    Set(ByVal value As Long?)
        _ExecutionDetailsId = value
    End Set
End Property



Dim _AnswerId As Long
<DataMember()> Public Property AnswerId() As Long
    Get
        Return _AnswerId
    End Get
    Set(ByVal value As Long)
        _AnswerId = value
    End Set
End Property

Dim _ParentId As Long
<DataMember()> Public Property ParentId() As Long
    Get
        Return _ParentId
    End Get
    Set(ByVal value As Long)
        _ParentId = value
    End Set
End Property

Dim _Observations As String
<DataMember()> Public Property Observations() As String
    Get
        Return _Observations
    End Get
    Set(ByVal value As String)
        _Observations = value
    End Set
End Property

''' <summary>
''' The flag is held as a Boolean but exposed as a String, so the serialized value is text rather
''' than a boolean.
''' </summary>
Dim _IsDeleted As Boolean
''' <summary>
''' The getter uses CStr, which gives "True" or "False". The setter uses CBool, which accepts those
''' words and numeric text, where "0" becomes False and "5" becomes True. Any other text raises an
''' InvalidCastException.
''' </summary>
<DataMember()> Public Property IsDeleted() As String
    Get
        Return CStr(_IsDeleted)
    End Get
    Set(ByVal value As String)
        _IsDeleted = CBool(value)
    End Set
End Property

''' <summary>
''' The nested task object is serialized together with this row, so its type must itself be
''' serializable.
''' </summary>
Dim _objTask As TaskManager.Task
<DataMember()> Public Property objTask As TaskManager.Task
    Get
        Return _objTask
    End Get
    Set(value As TaskManager.Task)
        _objTask = value
    End Set
End Property

Dim _IsDisagree As Boolean?
<DataMember()> Public Property IsDisagree As Boolean?
    Get
        Return _IsDisagree
    End Get
    Set(value As Boolean?)
        _IsDisagree = value
    End Set
End Property

Dim _DisagreedBy As Integer?
<DataMember()> Public Property DisagreedBy As Integer?
    Get
        Return _DisagreedBy
    End Get
    Set(value As Integer?)
        _DisagreedBy = value
    End Set
End Property

''' <summary>
''' The repeat identifiers are strings while their orders are nullable integers, so a row that is
''' not in a repeated block can leave both empty.
''' </summary>
Dim _RepeatQuestionId As String
<DataMember()> Public Property RepeatQuestionId As String
    Get
        Return _RepeatQuestionId
    End Get
    Set(value As String)
        _RepeatQuestionId = value
    End Set
End Property

Dim _RepeatOrder As Integer?
<DataMember()> Public Property RepeatOrder As Integer?
    Get
        Return _RepeatOrder
    End Get
    Set(value As Integer?)
        _RepeatOrder = value
    End Set
End Property

''' <summary>
''' Scale and NumericStepper are nullable, so the serializer can tell a missing setting apart from a
''' zero value or False.
''' </summary>
Dim _Scale As Decimal?
<DataMember()> Public Property Scale() As Decimal?
    Get
        Return _Scale
    End Get
    Set(ByVal value As Decimal?)
        _Scale = value
    End Set
End Property
Dim _NumericStepper As Boolean?
<DataMember()> Public Property NumericStepper() As Boolean?
    Get
        Return _NumericStepper
    End Get
    Set(ByVal value As Boolean?)
        _NumericStepper = value
    End Set
End Property

Dim _AlternateText As String
<DataMember()> Public Property AlternateText() As String
    Get
        Return _AlternateText
    End Get
    Set(ByVal value As String)
        _AlternateText = value
    End Set
End Property

Dim _ID_InternalTable As Long?
<DataMember()> Public Property ID_InternalTable As Long?
    Get
        Return _ID_InternalTable
    End Get
    Set(value As Long?)
        _ID_InternalTable = value
    End Set
End Property

Dim _FreeText As String
<DataMember()> Public Property FreeText() As String
    Get
        Return _FreeText
    End Get
    Set(ByVal value As String)
        _FreeText = value
    End Set
End Property

''' <summary>
''' Coordinates are kept as text, so no numeric parsing or range check happens here.
''' </summary>
Dim _dbLongitude As String
<DataMember> Public Property dbLongitude As String
    Get
        Return _dbLongitude
    End Get
    Set(value As String)
        _dbLongitude = value
    End Set
End Property

Dim _dbLatitude As String
<DataMember> Public Property dbLatitude As String
    Get
        Return _dbLatitude
    End Get
    Set(value As String)
        _dbLatitude = value
    End Set
End Property

Dim _RepeatLevelId As String
<DataMember()> Public Property RepeatLevelId As String
    Get
        Return _RepeatLevelId
    End Get
    Set(value As String)
        _RepeatLevelId = value
    End Set
End Property

Dim _RepeatLevelOrder As Integer?
<DataMember()> Public Property RepeatLevelOrder As Integer?
    Get
        Return _RepeatLevelOrder
    End Get
    Set(value As Integer?)
        _RepeatLevelOrder = value
    End Set
End Property

''' <summary>
''' The formula result is serialized as a nested object, so its type must also be serializable.
''' </summary>
Dim _FormulaResultData As FormulaResultHeader
<DataMember()> Public Property FormulaResultData As FormulaResultHeader
    Get
        Return _FormulaResultData
    End Get
    Set(value As FormulaResultHeader)
        _FormulaResultData = value
    End Set
End Property
End Class

''' <summary>
''' Groups execution business objects under the identifiers of one project, service and schedule.
''' </summary>
<DataContract()>
Public Class ProjectsExecutionDetailsList
Dim _ObjectName As String
<DataMember()> Public Property ObjectName() As String
    Get
        Return _ObjectName
    End Get
    Set(ByVal value As String)
        _ObjectName = value
    End Set
End Property

Dim _ScheduleCode As String
<DataMember()> Public Property ScheduleCode() As String
    Get
        Return _ScheduleCode
    End Get
    Set(ByVal value As String)
        _ScheduleCode = value
    End Set
End Property

''' <summary>
''' The field is an Integer? while the property is a Long?, so every get widens the value and every
''' set narrows it.
''' </summary>
Dim _ScheduleId As Integer?
''' <summary>
''' Values set here must fit the Integer range. For example, 3000000000 raises an OverflowException
''' on the set, while null passes through unchanged.
''' </summary>
<DataMember()> Public Property ScheduleId() As Long?
    Get
        Return _ScheduleId
    End Get
    Set(ByVal value As Long?)
        _ScheduleId = value
    End Set
End Property

Dim _ExecutionId As Long?
<DataMember()> Public Property ExecutionId() As Long?
    Get
        Return _ExecutionId
    End Get
    Set(ByVal value As Long?)
        _ExecutionId = value
    End Set
End Property

Dim _ServiceTypeID_DormeVelMastServiceType As Integer?
<DataMember()> Public Property ServiceTypeID_DormeVelMastServiceType As Integer?
    Get
        Return _ServiceTypeID_DormeVelMastServiceType
    End Get
    Set(value As Integer?)
        _ServiceTypeID_DormeVelMastServiceType = value
    End Set
End Property

Dim _ProjectID_DormeVelProjectBasics As Long?
<DataMember()> Public Property ProjectID_DormeVelProjectBasics As Long?
    Get
        Return _ProjectID_DormeVelProjectBasics
    End Get
    Set(value As Long?)
        _ProjectID_DormeVelProjectBasics = value
    End Set
End Property

Dim _ProjectServiceID_DormeVelProjectServices As Long?
<DataMember()> Public Property ProjectServiceID_DormeVelProjectServices As Long?
    Get
        Return _ProjectServiceID_DormeVelProjectServices
    End Get
    Set(value As Long?)
        _ProjectServiceID_DormeVelProjectServices = value
    End Set
End Property

''' <summary>
''' The list holds BLCheckListExecutionDetails business objects, not ExecutionDetailsList rows, and
''' it stays null until a caller assigns one.
''' </summary>
Dim _lstExecutionDetails As List(Of BLCheckListExecutionDetails)
<DataMember()> Public Property lstExecutionDetails As List(Of BLCheckListExecutionDetails)
    Get
        Return _lstExecutionDetails
    End Get
    Set(value As List(Of BLCheckListExecutionDetails))
        _lstExecutionDetails = value
    End Set
End Property
End Class

''' <summary>
''' Reports the status of one execution of a checklist, with the status carried as free text.
''' </summary>
<DataContract()>
Public Class ChecklistExecutionStatus
Dim _checklistExecutionID As Long
<DataMember()> Public Property ChecklistExecutionID() As Long
    Get
        Return _checklistExecutionID
    End Get
    Set(ByVal value As Long)
        _checklistExecutionID = value
    End Set
End Property

Dim _checklistID As Long
<DataMember()> Public Property ChecklistID() As Long
    Get
        Return _checklistID
    End Get
    Set(ByVal value As Long)
        _checklistID = value
    End Set
End Property

''' <summary>
''' The status is a plain string, so no set of allowed values is enforced by this class.
''' </summary>
Dim _checklistStatusString As String
<DataMember()> Public Property ChecklistStatusString() As String
    Get
        Return _checklistStatusString
    End Get
    Set(ByVal value As String)
        _checklistStatusString = value
    End Set
End Property

End Class
