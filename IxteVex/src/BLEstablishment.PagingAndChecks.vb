Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Linq.Dynamic.Core
Imports System.Web
Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq
Imports SHLOK.Utilities

Partial Public Class BLEstablishment
    Inherits BaseBusiness

    ''' <summary>
    ''' Returns True when the asset number is free to use. A Nothing or empty asset number always
    ''' counts as unique, and no query runs for it. With establishmentId 0 (a record not yet saved),
    ''' any establishment with the same asset number makes it a duplicate. Otherwise the
    ''' establishment's own row is left out, so saving a record with its unchanged number still
    ''' passes.
    ''' </summary>
    Public Function CheckUniqueValidationForAssetNumber(ByVal establishmentId As Integer, ByVal assetNumber As String) As Boolean
        Try
            If String.IsNullOrEmpty(assetNumber) Then
                Return True
            Else
                Using oDLDataContext As New BrareVio
                    If establishmentId = 0 Then
                        Return oDLDataContext.PI_Establishments.Where(Function(a) a.AssetNumber = assetNumber).Select(Function(a) a).Count() = 0
                    Else
                        Return oDLDataContext.PI_Establishments.Where(Function(a) a.AssetNumber = assetNumber And a.ID <> establishmentId).Select(Function(a) a).Count() = 0
                    End If
                End Using
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Paging data for screen Customer Entities
    ''' </summary>
    ''' <param name="pPIEntityId">Enity Id to search</param>
    ''' <param name="pageIndex">pageIndex</param>
    ''' <param name="pageSize">pageSize</param>
    ''' <param name="recordCount">recordCount</param>
    ''' <param name="filterCondition">filterCondition</param>
    Public Function GetEstablishmentForEntity(ByVal pPIEntityId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, Optional ByVal pExceptObjectID As Int64 = 0) As List(Of BLEstablishment)
        ' A nonzero pExceptObjectID leaves that one establishment out of the entity's list. With
        ' 0, every establishment of the entity is kept.
        Dim iQryEstablishment As IQueryable(Of PI_Establishment)
        If pExceptObjectID = 0 Then
            iQryEstablishment = DLEstablishment.GetData.Where(Function(a) a.ID_PI_Entity = pPIEntityId)
        Else
            iQryEstablishment = DLEstablishment.GetData.Where(Function(a) a.ID_PI_Entity = pPIEntityId And a.ID <> pExceptObjectID)
        End If

        ' pageIndex is zero-based: page 2 with pageSize 10 gives startIndex 20, so rows 21 to 30
        ' are returned.
        Dim startIndex As Integer = pageIndex * pageSize
        ' filterContition is a Dynamic LINQ expression applied to the BLEstablishment projection,
        ' so it names the db-prefixed properties. The count and the page use the same filter, so
        ' recordCount is the total of all matching rows, not just this page.
        If filterContition = String.Empty Then
            recordCount = GetData(iQryEstablishment).Count()
            Return GetData(iQryEstablishment).Skip(startIndex).Take(pageSize).ToList()
        Else
            recordCount = GetData(iQryEstablishment).Where(filterContition).Count()
            Return GetData(iQryEstablishment).Where(filterContition).Skip(startIndex).Take(pageSize).ToList()
        End If
    End Function

    ''' <summary>
    ''' Getting all of Establishments associated with Entity Id
    ''' </summary>
    ''' <param name="pPIEntityId">Enity Id to search</param>
    ''' <returns> list of BLEstablishment</returns>
    Public Function GetEstablishmentByEntity(ByVal pPIEntityId As Integer) As List(Of BLEstablishment)
        ' InsertEstablishment and UpdateEstablishment use this list to find the entity's current
        ' default site. On update, the list includes the site being saved.
        Return GetData(DLEstablishment.GetData.Where(Function(a) a.ID_PI_Entity = pPIEntityId)).ToList()
    End Function

    ''' <summary>
    ''' Getting the list of PI_Establishment as lookup data
    ''' </summary>
    ''' <param name="entityId">the id of Entity</param> 
    ''' <returns>the list of PI_Establishment</returns>
    Public Function GetEstablishmentLookup(ByVal entityId As Integer) As List(Of LookupData)
        ' Builds ID and name pairs directly from the entity's establishments, without the full
        ' BLEstablishment mapping.
        Return (From ES In DLEstablishment.GetData Where ES.ID_PI_Entity = entityId
                Select New LookupData With {
          .ID = ES.ID,
          .Description = ES.NameofEstablishment
          }).ToList
    End Function
    Public Function CheckDuplicationEstablishmentForNIF(ByVal pNIF As String, ByVal pEstablishmentId As Long) As Long
        Return DLEstablishment.CheckDuplicationEstablishmentForNIF(pNIF, pEstablishmentId)
    End Function
    Public Function GetEstablishmentFromNIFService(ByVal pCountryCode As String, ByVal pNIFNumber As String, ByVal pEstablishmentId As Long, ByVal pTitleId As Long, ByRef strMessage As String) As BLEstablishment
        Dim NIFSericeBL As New BLNIFService
        Dim EstablishmentBL As New BLEstablishment
        Dim objTitlebl As New BLTitle
        Try
            Dim oBL As New BLClientParameters
            oBL = oBL.GetClientParameters
            ' Without a configured URL, the service call below still runs; the missing setting is
            ' only traced.
            If Not String.IsNullOrEmpty(oBL.dbNIFService_Url) Then
                NIFSericeBL.Url = oBL.dbNIFService_Url
            Else
                Logger.TraceLog("NIF Service Url not Found in Client Parameter", "")
            End If
            Dim lstResult
            lstResult = NIFSericeBL.GetNIFAddress(pCountryCode, pNIFNumber)
            ' The service result is read by position. The value at 3 must be true for anything to
            ' be filled; 4 becomes the entity name, and 5 holds the address text, which is split
            ' into lines.
            If lstResult IsNot Nothing AndAlso lstResult(3) Then
                EstablishmentBL.dbEntityName = lstResult(4)
                ' Both CRLF and LF breaks split the address. The first line becomes the address,
                ' and the third line, when present, is split into postal code and location.
                Dim str() As String = CStr(lstResult(5)).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                EstablishmentBL.dbAddresses = str(0)
                ' The length check keeps both Substring calls in range. For "1000-001 Lisboa", the
                ' dash is at index 4, so the first 8 characters give postal code "1000-001" and
                ' the trimmed rest gives location "Lisboa".
                If str.Length > 2 AndAlso str(2).Contains("-") AndAlso str(2).Length >= str(2).IndexOf("-") + 4 Then
                    EstablishmentBL.dbPostalCode = (str(2).Substring(0, str(2).IndexOf("-") + 4)).Trim()
                    EstablishmentBL.dbLocation = (str(2).Substring(str(2).IndexOf("-") + 4)).Trim()
                End If

            End If
        Catch ex As Exception
            ' Any failure is logged and swallowed. The caller still gets the establishment object,
            ' holding whatever fields were set before the error.
            Logger.ErrorLog("Error in Business BLEstablishment Class in GetEstablishmentFromNIFService() " + ex.Message, "")

        End Try

        Return EstablishmentBL
    End Function
    ''' <summary>
    ''' True when the entity has another establishment flagged as invoice address. Id is excluded so
    ''' the site being saved does not count against itself. Every establishment is loaded through
    ''' GetAllEstablishment and filtered in memory.
    ''' </summary>
    Private Function IsInvoiceAddressActive(ByVal pEntityId As Int64, ByVal Id As Int64) As Boolean

        Dim dlEstablishment As New DLEstablishment
        Dim lstEstablishment As New List(Of BLEstablishment)
        lstEstablishment = GetAllEstablishment().Where(Function(x) x.dbInvoiceAddress = True And x.dbID_PI_Entity = pEntityId And x.dbID <> Id).ToList
        If Not lstEstablishment Is Nothing AndAlso lstEstablishment.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Does nothing unless IsExistingActiveUpdate is True and the entity has an invoice address
    ''' other than Id. In that case, the entity is handed to
    ''' DLEstablishment.UpdateActiveInvoiceAddress before InsertEstablishment or UpdateEstablishment
    ''' saves the new invoice address.
    ''' </summary>
    Private Sub UpdateDeActive(ByVal pEntityId As Int64, ByVal Id As Int64, ByVal IsExistingActiveUpdate As Boolean)

        Dim dlEstablishment As New DLEstablishment
        Dim lstEstablishment As New List(Of BLEstablishment)
        If IsExistingActiveUpdate Then
            lstEstablishment = GetAllEstablishment().Where(Function(x) x.dbInvoiceAddress = True And x.dbID_PI_Entity = pEntityId And x.dbID <> Id).ToList
            If Not lstEstablishment Is Nothing AndAlso lstEstablishment.Count > 0 Then
                dlEstablishment.UpdateActiveInvoiceAddress(pEntityId)
            End If
        End If
    End Sub
#Region "Provisos Management"
    ''' <summary>
    ''' Get Single Establishment by ProjectObjectID in Provisos modules
    ''' </summary>
    ''' <param name="pProjectObjectID">ProjectObjectID</param>
    ''' <returns> list of BLEstablishment</returns>
    Public Function GetEstablishmentByProjectObjectID(ByVal pProjectObjectID As Int64) As List(Of BLEstablishment)
        Try
            Dim iQEstablishmentID As Int64?
            Using oDLDatacontext As New BrareVio
                ' FirstOrDefault gives Nothing both when no project object matches and when its
                ' EstablishmentID is empty. Either case becomes 0 and is looked up as ID 0.
                iQEstablishmentID = (From b In oDLDatacontext.DormeVelProjectObjects Where b.ProjectObjectId = pProjectObjectID Select b.EstablishmentID).FirstOrDefault()
                If Not iQEstablishmentID.HasValue Then
                    iQEstablishmentID = 0
                End If
                Return GetEstablishment(iQEstablishmentID.Value)
            End Using
        Catch ex As Exception
            ' On any error, this logs and returns Nothing rather than an empty list.
            Logger.ErrorLog("Error in Business BLEstablishment Class in GetEstablishmentByProjectObjectID() " + ex.Message, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Paging data for screen Provisos 
    ''' </summary>
    ''' <param name="pProjectID">ProjectID to search</param>
    ''' <param name="pageIndex">pageIndex</param>
    ''' <param name="pageSize">pageSize</param>
    ''' <param name="recordCount">recordCount</param>
    ''' <param name="filterCondition">filterCondition</param>
    Public Function GetPagingEstablishmentByProjectID(ByVal pProjectID As Int64, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLEstablishment)
        Try
            ' recordCount starts as the unfiltered total. The filtered branch replaces it with the
            ' count of rows matching filterCondition.
            recordCount = DLEstablishment.GetEstablishmentProjectsObjects(pProjectID).Count
            Dim startIndex As Integer = pageIndex * pageSize
            If filterCondition = String.Empty Then
                Dim IList As List(Of BLEstablishment) = GetData(DLEstablishment.GetEstablishmentProjectsObjects(pProjectID).Skip(pageIndex * pageSize).Take(pageSize)).ToList()
                recordCount = DLEstablishment.GetEstablishmentProjectsObjects(pProjectID).Count
                Return IList
            Else
                ' The dynamic filter runs on the BLEstablishment projection before paging, so the
                ' page holds only matching rows.
                Dim IList As List(Of BLEstablishment) = GetData(DLEstablishment.GetEstablishmentProjectsObjects(pProjectID)).Where(filterCondition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
                recordCount = GetData(DLEstablishment.GetEstablishmentProjectsObjects(pProjectID)).Where(filterCondition).Count()
                Return IList
            End If
        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLEstablishment Class in GetPagingEstablishmentByProjectID() " + ex.Message, "")
            Return Nothing
        End Try
    End Function
#End Region
#Region "Outlook Plugin"
    ''' <summary>
    ''' Get Single Establishment by ProjectID in Provisos modules
    ''' </summary>
    ''' <param name="pProjectID">pProjectID</param>
    ''' <returns> list of BLEstablishment</returns>
    Public Function GetEstablishmentByProjectID(ByVal pProjectID As Int64) As List(Of BLEstablishment)
        ' The establishment of one of the project's objects (GoObjectType "O"), as the paging above lists
        ' them; an empty list when none has one.
        Return GetData(DLEstablishment.GetEstablishmentProjectsObjects(pProjectID).Take(1)).ToList()
    End Function
#End Region
    ''' <summary>
    ''' Pages through establishments that have a non-blank asset number. They are sorted by asset
    ''' number so each page follows on from the previous one.
    ''' </summary>
    Public Shared Function GetPagingAssetNumberPopUp(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLEstablishment)
        ' This first total covers every establishment. It is replaced at the end by the count of
        ' the non-blank, filtered query.
        recordCount = DLEstablishment.GetData.Count
        Dim QEstablishment = From a In DLEstablishment.GetData Select a
        ' Replaces the query above, keeping only records whose asset number is neither Nothing nor
        ' all spaces.
        QEstablishment = From a In DLEstablishment.GetData
                         Where a.AssetNumber IsNot Nothing AndAlso a.AssetNumber.Trim <> string.Empty
                         Select a
        QEstablishment = From a In QEstablishment
                         Order By a.AssetNumber
        If filterCondition <> string.Empty Then
            ' The asset number is lower-cased before the contains test, while filterCondition is
            ' used as given, so "ab" matches "AB-12".
            QEstablishment = From a In QEstablishment
                             Where a.AssetNumber.ToLower().Contains(filterCondition)
                             Select a
        End If
        Dim lstEstablishment As List(Of BLEstablishment) = GetData(QEstablishment.Skip(pageIndex * pageSize).Take(pageSize)).ToList()
        recordCount = QEstablishment.Count
        Return lstEstablishment
    End Function
End Class
