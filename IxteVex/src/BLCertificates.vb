' Moves checklist certificate records between the PI_Certificates table and this serializable
' business object. Reads filter a query on the caller's or a local BrareVio context and project
' rows through GetData. Writes convert back with convertBusinessToData and hand the row to
' DLCertificates.SaveOrUpdate, which returns the stored ID. UpdatePrintOrMailSentDate chains both:
' it loads the active certificate for an execution, stamps email or print times, then saves. The
' public write paths log any exception and rethrow it.
Imports System.Runtime.Serialization
Imports BralaVex
Imports PI.Utilities
Imports WELMERIA.Utilities

<DataContract()> Partial Public Class BLCertificates
    Inherits BaseBusiness


#Region "Properties"

    ''' <summary>
    ''' Zero marks a record not yet stored, and SaveOrUpdateCertificate uses that to choose between
    ''' setting the creator and setting the modifier.
    ''' </summary>
    <DataMember()> Public Property dbID As Long
    <DataMember()> Public Property dbID_PI_ChecklistExecution As Long
    ''' <summary>
    ''' Saving narrows this to Integer?, so a value outside the Integer range makes the conversion
    ''' throw OverflowException.
    ''' </summary>
    <DataMember()> Public Property dbEmployeeId_DormeVelEmployeeBasics_Approved As Long? = Nothing
    <DataMember()> Public Property dbCertificateFile As String
    <DataMember()> Public Property dbCertificateFileUrl As String
    <DataMember()> Public Property dbDocNumber As String
    <DataMember()> Public Property dbVersionNumber As String
    <DataMember()> Public Property dbIsManualSignature As Boolean?
    <DataMember()> Public Property dbApprovedDate As Date? = Nothing
    ''' <summary>
    ''' Set only on the first print. Later prints move dbPrintedOn but leave this as the first-print
    ''' time.
    ''' </summary>
    <DataMember()> Public Property dbOriginalPrinted As Date? = Nothing
    <DataMember()> Public Property dbEmailSentOn As Date? = Nothing
    <DataMember()> Public Property dbPrintedOn As Date? = Nothing
    <DataMember()> Public Property dbIsActive As Boolean?

    ''' <summary>
    ''' Stored as Long but exposed as Integer. Only Integer values can enter through the setter, so
    ''' CInt in the getter gets back the same number.
    ''' </summary>
    Private _dbCreatedUserId As Long
    <DataMember()> Public Property dbCreatedUserId As Integer
        Get
            Return CInt(_dbCreatedUserId)
        End Get
        Set(value As Integer)
            _dbCreatedUserId = value
        End Set
    End Property

    <DataMember()> Public Property dbCreatedDate As Date

    ''' <summary>
    ''' Nullable like its property, so Nothing passes through both conversions unchanged.
    ''' </summary>
    Private _dbModifiedUserId As Long?
    <DataMember()> Public Property dbModifiedUserId As Integer?
        Get
            Return CType(_dbModifiedUserId, Integer?)
        End Get
        Set(value As Integer?)
            _dbModifiedUserId = value
        End Set
    End Property

    <DataMember()> Public Property dbModifiedDate As Date?
    <DataMember()> Public Property dbDisplayFileName As String

#End Region

#Region "Public"
    ''' <summary>
    ''' Get certificate of checklist
    ''' </summary>
    Public Function GetCertificateByExecutionId(ByVal dc As BrareVio, ByVal executionId As Long) As BLCertificates
        ' Only active rows match. If none exist this returns Nothing. If several are active,
        ' FirstOrDefault takes whichever the unordered query yields first.
        Return GetData(From CD In dc.PI_Certificates
                Where CD.ID_PI_ChecklistExecution = executionId AndAlso CD.IsActive = True).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Get certificate by version
    ''' </summary>
    Public Function GetCertificateByVersionNumber(ByVal dc As BrareVio, ByVal executionId As Long, ByVal versionNumber As String) As BLCertificates
        ' No IsActive filter, so an inactive earlier version can be returned.
        Return GetData(From CD In dc.PI_Certificates
                Where CD.ID_PI_ChecklistExecution = executionId AndAlso CD.VersionNumber = versionNumber).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Get certificate history of a checklist
    ''' </summary>
    Public Function GetCertificateHistoryByExecutionId(ByVal executionId As Long) As List(Of BLCertificates)
        Dim iqCertificate As New List(Of BLCertificates)
        Using dc As New BrareVio
            ' VersionNumber is a string, so the descending order is textual: "9" sorts before
            ' "10". ToList runs the query while dc is still open; a deferred query enumerated
            ' after disposal would fail.
            iqCertificate = GetData(From CD In dc.PI_Certificates
                                    Where CD.ID_PI_ChecklistExecution = executionId
                                    Order By CD.VersionNumber Descending).ToList
        End Using
        Return iqCertificate
    End Function

    ''' <summary>
    ''' Save or update certificate
    ''' </summary>
    Public Function SaveOrUpdateCertificate(ByVal certificate As BLCertificates) As Long
        Try
            Using dc As New BrareVio
                Dim pCertificate As New PI_Certificate
                Dim dlCertificate As New DLCertificates
                pCertificate = New PI_Certificate

                pCertificate = convertBusinessToData(certificate)

                If pCertificate.ID = 0 Then
                    pCertificate.CreatedUserId = certificate.dbCreatedUserId
                Else
                    pCertificate.ModifiedUserId = certificate.dbModifiedUserId
                End If
                ' Writes the returned ID back onto the caller's object, so a newly inserted
                ' certificate carries its generated ID afterwards.
                certificate.dbID = dlCertificate.SaveOrUpdate(pCertificate)
            End Using
            Return certificate.dbID
        Catch ex As Exception
            Logger.ErrorLog(ex)
            ' Logs first, then rethrows so callers still see the failure.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Update print/email date
    ''' </summary>
    Public Function UpdatePrintOrMailSentDate(ByVal executionId As Long, ByVal loginUserId As Integer, ByVal type As EmailPrintResult) As Boolean
        Try
            Dim certificate As New BLCertificates

            Using dc As New BrareVio
                ' If the execution has no active certificate this is Nothing, and the next
                ' property access throws. That exception is logged and rethrown.
                certificate = GetCertificateByExecutionId(dc, executionId)

                ' Any other enum value changes no field, but the certificate is still saved below.
                If type = EmailPrintResult.Email Then
                    certificate.dbModifiedUserId = loginUserId
                    certificate.dbEmailSentOn = GetCurrentDateTime(Date.MinValue, 0)
                ElseIf type = EmailPrintResult.Print Then
                    ' The communication log entry is written only on the first print, together
                    ' with the original print time.
                    If certificate.dbOriginalPrinted Is Nothing Then
                        certificate.dbOriginalPrinted = GetCurrentDateTime(Date.MinValue, 0)

                        ' Uses the same open context as the certificate lookup.
                        UpdateCommunicationLog(dc, executionId, loginUserId, certificate.dbCertificateFile)
                    End If

                    certificate.dbModifiedUserId = loginUserId
                    certificate.dbPrintedOn = GetCurrentDateTime(Date.MinValue, 0)
                End If

                ' Saves through SaveOrUpdateCertificate, which opens its own context. The non-zero
                ' dbID from the lookup makes this an update that records the modifier.
                certificate.SaveOrUpdateCertificate(certificate)
            End Using
            ' The method either returns True or throws; it never returns False.
            Return True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

#End Region

#Region "Private"

    ''' <summary>
    ''' Get PI_Certificate Record
    ''' </summary>
    Private Function GetData(ByVal iqCertificate As System.Linq.IQueryable(Of PI_Certificate)) As System.Linq.IQueryable(Of BLCertificates)
        ' Returns a deferred projection. Nothing hits the database until the caller applies
        ' FirstOrDefault or ToList.
        Return From a In iqCertificate
                Select New BLCertificates With {
                    .dbID = a.ID,
                    .dbID_PI_ChecklistExecution = a.ID_PI_ChecklistExecution,
                    .dbEmployeeId_DormeVelEmployeeBasics_Approved = a.EmployeeId_DormeVelEmployeeBasics_Approved,
                    .dbCertificateFile = a.CertificateFile,
                    .dbDocNumber = a.DocNumber,
                    .dbVersionNumber = a.VersionNumber,
                    .dbIsManualSignature = a.IsManualSignature,
                    .dbApprovedDate = a.ApprovedDate,
                    .dbOriginalPrinted = a.OriginalPrinted,
                    .dbEmailSentOn = a.EmailSentOn,
                    .dbPrintedOn = a.PrintedOn,
                    .dbIsActive = a.IsActive,
                    .dbCreatedUserId = a.CreatedUserId,
                    .dbCreatedDate = a.CreatedDate,
                    .dbModifiedUserId = a.ModifiedUserId,
                    .dbModifiedDate = a.ModifiedDate,
                    .dbDisplayFileName = a.DisplayFileName
                }
    End Function

    ''' <summary>
    ''' Convert business to data
    ''' </summary>
    Private Function convertBusinessToData(ByVal certificate As BLCertificates) As PI_Certificate
        ' Copies creator and modifier IDs unchanged; SaveOrUpdateCertificate then reassigns
        ' whichever one applies to an insert or an update.
        Dim pCertificate As New PI_Certificate With {
            .ID = certificate.dbID,
            .ID_PI_ChecklistExecution = certificate.dbID_PI_ChecklistExecution,
            .EmployeeId_DormeVelEmployeeBasics_Approved = CType(certificate.dbEmployeeId_DormeVelEmployeeBasics_Approved, Integer?),
            .CertificateFile = certificate.dbCertificateFile,
            .DocNumber = certificate.dbDocNumber,
            .VersionNumber = certificate.dbVersionNumber,
            .IsManualSignature = certificate.dbIsManualSignature,
            .ApprovedDate = certificate.dbApprovedDate,
            .OriginalPrinted = certificate.dbOriginalPrinted,
            .EmailSentOn = certificate.dbEmailSentOn,
            .PrintedOn = certificate.dbPrintedOn,
            .IsActive = certificate.dbIsActive,
            .CreatedUserId = certificate.dbCreatedUserId,
            .CreatedDate = certificate.dbCreatedDate,
            .ModifiedUserId = certificate.dbModifiedUserId,
            .ModifiedDate = certificate.dbModifiedDate,
            .DisplayFileName = certificate.dbDisplayFileName
        }
        Return pCertificate
    End Function

#End Region

#Region "Enum"

    ''' <summary>
    ''' Enum For updating Email/Print Date
    ''' </summary>
    Public Enum EmailPrintResult
        ''' <summary>
        ''' UpdatePrintOrMailSentDate compares against these two values only. Any other number
        ''' reaches neither branch.
        ''' </summary>
        Email = 1
        Print = 2
    End Enum

#End Region
End Class
