''' <summary>
''' Holds numeric result codes for the business layer. ErrorType values are returned as strings
''' through errorCode parameters, as Device.Register does, and the import enums report import
''' outcomes in separate numeric ranges.
''' </summary>
Public Class ErrorCode
    Inherits BaseBusiness

    ''' <summary>
    ''' NoError is 0 and every other member is negative, so any nonzero value signals a failure.
    ''' </summary>
    Public Enum ErrorType
        NoError = 0
        MultipleAnswerNotAllowed = -1000
        Device_NotActive = -10000
        Device_ErrorInRegister = -10001
        EmailTemplate_NotAvailable = -10002
        Device_NotFound = -10003
        CheckList_WrongQuestionExecution = -10004
        ExecutionNotDone = -10005
        DefaultTemplateMissing = -10006
        DefaultReportTypeIsMissing = -10007
        MandatoryQuestion_NotExecute = -10008
        Schedule_Already_Created = -10009
        Schedule_Cancelled = -10010
        DefaultQuestion_Answers = -10011
        NotificationTemplateMissing = -10012
        ErrorInGenerating_Notification = -10013
        ERROR_TERMINATE_INSPECTION = -10014
        MandatoryObjectValidityDate = -10015
        TokenAuthenticationFailed = -10016
        AlreadyMailInAnotherEnterprise = -11017
        AlreadyMailExists = -11018
        AlreadyMailExistVerificationPending = -11019
    End Enum

    ''' <summary>
    ''' Each import enum uses its own thousand block: 2000 here, 5000 and 6000 below. IMP_SUCCESS is
    ''' the positive base, and its negative is the first failure code.
    ''' </summary>
    Public Enum ImportStatus
        IMP_SUCCESS = 2000
        IMP_DUPLICATE_FILE = -2000
        IMP_INVALID_FILE = -2001
        IMP_PROJECT_CREATION_ERROR = -2002
        IMP_DELETED = -2003
        IMP_INSPECTION_CREATING = 2004
        IMP_OBJECT_CREATING = 2005
        IMP_OBJECT_CREATION_ERROR = 2006
    End Enum

    Public Enum ImportAssets
        IMP_SUCCESS = 6000
        IMP_ERROR = -6000
    End Enum

    ''' <summary>
    ''' This enum shares member names with ImportStatus but not their values, so the enum type must
    ''' be kept when comparing or storing a code.
    ''' </summary>
    Public Enum QuarterlyObjectiveImportStatus
        IMP_SUCCESS = 5000
        IMP_DUPLICATE_FILE = -5000
        IMP_INVALID_FILE = -5001
        IMP_PROJECT_CREATION_ERROR = -5002
        IMP_DELETED = -5003
        IMP_INSPECTION_CREATING = 5004
    End Enum
End Class
