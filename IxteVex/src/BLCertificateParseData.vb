' Maps certificate placeholder rows, each with a name, value and style and linked to a certificate
' data record, between the PI_CertificateParseData entity and a serializable business object.
' Reads pass entity queries through GetData to build business objects. Saves copy fields onto a
' new entity, hand it to the data-layer class and write the returned ID back. Deletes load every
' row for one certificate data ID, then remove each by its own ID. Save and delete log failures
' before rethrowing.
Imports BralaVex

<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLCertificateParseData
    Inherits BaseBusiness
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property
    Private _dbID As Long
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbID_PI_CertificateData() As Long
        Get
            Return _dbID_PI_CertificateData
        End Get
        Set(ByVal value As Long)
            _dbID_PI_CertificateData = value
        End Set
    End Property
    Private _dbID_PI_CertificateData As Long
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbPlaceholderName() As String
        Get
            Return _dbPlaceholderName
        End Get
        Set(ByVal value As String)
            _dbPlaceholderName = value
        End Set
    End Property
    Private _dbPlaceholderName As String
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbPlaceholderValue() As String
        Get
            Return _dbPlaceholderValue
        End Get
        Set(ByVal value As String)
            _dbPlaceholderValue = value
        End Set
    End Property
    Private _dbPlaceholderValue As String
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbStyleName() As String
        Get
            Return _dbStyleName
        End Get
        Set(ByVal value As String)
            _dbStyleName = value
        End Set
    End Property
    Private _dbStyleName As String

    ''' <summary>
    ''' Opens a fresh context per call. The projection from GetData is deferred, so the query runs
    ''' at FirstOrDefault, which gives Nothing when no row has this ID.
    ''' </summary>
    Public Function GetCertificateParseDataById(ByVal Id As Long) As IxteVex.BLCertificateParseData
        Dim lstCertificate As IQueryable(Of IxteVex.BLCertificateParseData)
        Dim DBContext As New BrareVio
        lstCertificate = GetData(DBContext.PI_CertificateParseDatas.Where(Function(CD) CD.ID = Id))
        Return lstCertificate.FirstOrDefault
    End Function

    Public Function SaveOrUpdateCertificate(ByVal pParse As BLCertificateParseData) As Long
        Try
            Dim dbCert As New PI_CertificateParseData
            Dim DL As New BralaVex.DLCertificateParseData
            ' The ID is passed through unchanged, so the choice between insert and update is left
            ' to DL.SaveOrUpdate.
            dbCert.ID = pParse.dbID
            dbCert.ID_PI_CertificateData = pParse.dbID_PI_CertificateData
            dbCert.PlaceholderName = pParse.dbPlaceholderName
            dbCert.PlaceholderValue = pParse.dbPlaceholderValue
            dbCert.StyleName = pParse.dbStyleName
            ' Writing the result back means the caller's own object carries the stored ID after
            ' the call, as well as receiving it as the return value.
            pParse.dbID = DL.SaveOrUpdate(dbCert)
            Return pParse.dbID
        Catch ex As Exception
            SHLOK.Utilities.Logger.ErrorLog("Error in Business BLCertificateParseData Class in SaveOrUpdateCertificate() " & ex.Message, "")
            ' A bare Throw keeps the original stack trace after the message has been logged.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds a deferred IQueryable rather than a list, so callers can still filter or take one
    ''' item before the database is queried.
    ''' </summary>
    Public Function GetData(ByVal iqEntity As IQueryable(Of PI_CertificateParseData)) As IQueryable(Of IxteVex.BLCertificateParseData)
        Return From a In iqEntity _
        Select New IxteVex.BLCertificateParseData With { _
          .dbID = a.ID, _
          .dbID_PI_CertificateData = a.ID_PI_CertificateData, _
          .dbPlaceholderName = a.PlaceholderName, _
          .dbPlaceholderValue = a.PlaceholderValue, _
          .dbStyleName = a.StyleName
            }
    End Function

    Public Function DeleteCertificateParseDataByCertificateDataId(ByVal CertificateDataId As Long) As Long
        Try
            Dim DBContext As New BrareVio
            Dim objDL As New DLCertificateParseData
            Dim lstParseData As New List(Of IxteVex.BLCertificateParseData)
            ' ToList materializes the matching rows before any delete runs, so the loop does not
            ' enumerate a query whose rows it is removing. When no row matches, the loop simply
            ' does nothing.
            lstParseData = (From a In DBContext.PI_CertificateParseDatas Where a.ID_PI_CertificateData = CertificateDataId Select New IxteVex.BLCertificateParseData With {.dbID = a.ID, .dbID_PI_CertificateData = a.ID_PI_CertificateData, .dbPlaceholderName = a.PlaceholderName, .dbPlaceholderValue = a.PlaceholderValue, .dbStyleName = a.StyleName}).ToList()
            For Each item As IxteVex.BLCertificateParseData In lstParseData
                ' Only dbID is used here; each row is removed with its own data-layer call.
                objDL.DeleteCertificateParseData(item.dbID)
            Next
        Catch ex As Exception
            SHLOK.Utilities.Logger.ErrorLog("Error in Business BLCertificateParseData Class in DeleteCertificateParseDataByCertificateDataId() " & ex.Message, "")
            Throw
        End Try
    End Function

End Class
