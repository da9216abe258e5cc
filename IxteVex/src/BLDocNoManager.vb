' Keeps document-number rules (type, prefix, suffix, running number, optional year) in a
' serialisable business object, copies them to and from the data-layer DocNoManager entity, and
' builds formatted document numbers from them. Saving trims and upper-cases the type and may first
' call UpdateActive for other rules of the same type. GetDocumentNo and GetDocumentNoBasedOnYear
' pick a rule, get the next counter from the data layer's UpdateDocumentNumber, pad it to four or
' six digits and wrap it with a prefix, suffix, year or code text. GetDocumentNoBasedOnYear can
' insert a rule row for a new year and copy the product mappings of the rule it came from.
' GetDocumentNoBasedInput formats a number from a rule the caller supplies and raises its
' RunningNumber in memory instead of calling UpdateDocumentNumber.
Imports CH.Utilities
Imports BralaVex
Imports PIC = PI.Connector
Imports System.ServiceModel.Web
Imports System.Data
Imports WELMERIA.Utilities
Imports System.Runtime.Serialization
Imports WELMERIA.Web.Libraries

#Region "BL_DocNoManager Class"

''' <summary>
''' Class for holding DocNoManager Business attributes
''' </summary>
<DataContract()>
Public Class BLDocNoManager : Inherits BaseBusiness

#Region "Properties"
    ''' <summary>
    ''' Zero means a rule that is not yet stored: SaveDocNoManager inserts when it is 0 and updates
    ''' otherwise.
    ''' </summary>
    <DataMember()> Public Property dbID As Long
    <DataMember()> Public Property dbDocumentType As String
    <DataMember()> Public Property dbPrefix As String
    <DataMember()> Public Property dbSuffix As String
    <DataMember()> Public Property dbStartNo As Nullable(Of Long)
    <DataMember()> Public Property dbRunningNumber As Nullable(Of Long)
    ''' <summary>
    ''' Starts as False, so a rule built without setting it is saved inactive; the number generators
    ''' only consider rules whose Active is True.
    ''' </summary>
    <DataMember()> Public Property dbActive As Nullable(Of Boolean) = False
    <DataMember()> Public Property dbCreatedUserId As Nullable(Of Integer)
    <DataMember()> Public Property dbCreatedDate As Nullable(Of DateTime)
    ''' <summary>
    ''' Not copied to the entity. It only tells SaveDocNoManager whether UpdateActive should touch
    ''' other rules of the same type.
    ''' </summary>
    <DataMember()> Public Property IsExistingActiveUpdate As Boolean
    ''' <summary>
    ''' Nothing marks a rule that is not tied to a year. GetDocumentTypeProducts with year 0 or less
    ''' and the last fallback in GetDocumentNoBasedOnYear both look for such rules.
    ''' </summary>
    <DataMember()> Public Property dbDocumentYear As Integer?
    ''' <summary>
    ''' "PCD" puts the created date's year in front of the prefix and "ISD" puts the schedule date's
    ''' year there; any other value leaves the prefix without a year.
    ''' </summary>
    <DataMember()> Public Property dbPrefixYear As String
    ''' <summary>
    ''' Same codes as dbPrefixYear, but the year is appended after the suffix.
    ''' </summary>
    <DataMember()> Public Property dbSuffixYear As String
#End Region


#Region "Functions"

#Region "GetAll"
    ''' <summary>
    ''' Function to Get All DocNoManagers
    ''' </summary>
    ''' <returns>List of BLDocNoManager</returns>
    Private Function GetAllDocNoManager() As List(Of BLDocNoManager)
        ' Loads every rule and projects it into business objects, so callers such as UpdateActive
        ' and GetAllDocumentTypes filter in memory over the full table.
        Dim objDLDocNoManager As New DLDocNoManager
        Dim objBLDocNoManagers As New List(Of BLDocNoManager)
        objBLDocNoManagers = (From c In objDLDocNoManager.GetAllDocNoManager _
                              Select New BLDocNoManager With {.dbID = c.ID, .dbDocumentType = c.DocumentType, .dbPrefix = c.Prefix, _
                                                              .dbSuffix = c.Suffix, .dbStartNo = c.StartNo, .dbRunningNumber = c.RunningNumber, .dbActive = c.Active, _
                                                              .dbCreatedUserId = c.CreatedUserId, .dbCreatedDate = c.CreatedDate, .dbDocumentYear = c.DocumentYear, _
                                                              .dbPrefixYear = c.PrefixYear, .dbSuffixYear = c.SuffixYear}).ToList()
        Return objBLDocNoManagers
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' Function to save DocNoManager
    ''' </summary>
    ''' <param name="pDocNoManager">DocNoManager to save.</param>
    ''' <returns>Long Id of DocNoManager.</returns>
    Public Function SaveDocNoManager(ByVal pDocNoManager As BLDocNoManager, ByRef messageKey As String) As Long
        ' Prefix, suffix and document type are trimmed below, so none of them may be Nothing; a
        ' Nothing value raises a NullReferenceException before anything is written.
        Dim objDocNoManager As New BralaVex.DocNoManager
        Dim objDLDocNoManager As New DLDocNoManager


        objDocNoManager.ID = pDocNoManager.dbID
        ' Upper-casing the type lets stored types compare equal to the upper-case literals tested
        ' by the number generators, such as "PROJECT".
        objDocNoManager.DocumentType = pDocNoManager.dbDocumentType.Trim().ToUpper()
        objDocNoManager.Prefix = pDocNoManager.dbPrefix.Trim()
        objDocNoManager.Suffix = pDocNoManager.dbSuffix.Trim()
        objDocNoManager.StartNo = pDocNoManager.dbStartNo
        objDocNoManager.RunningNumber = pDocNoManager.dbRunningNumber
        objDocNoManager.Active = pDocNoManager.dbActive
        objDocNoManager.CreatedUserId = pDocNoManager.dbCreatedUserId
        ' CreatedDate is taken from GetCurrentDateTime on insert; an update keeps
        ' dbCreatedDate when it is set.
        objDocNoManager.CreatedDate = If(pDocNoManager.dbID <> 0 AndAlso pDocNoManager.dbCreatedDate.HasValue, pDocNoManager.dbCreatedDate, GetCurrentDateTime(Nothing, 0))
        objDocNoManager.DocumentYear = pDocNoManager.dbDocumentYear
        objDocNoManager.PrefixYear = pDocNoManager.dbPrefixYear
        objDocNoManager.SuffixYear = pDocNoManager.dbSuffixYear

        ' Both branches call UpdateActive before the write. On insert the Id passed is 0, so every
        ' stored rule of the same type counts as an other rule.
        If pDocNoManager.dbID = 0 Then

            'Update the Active Flag
            UpdateActive(pDocNoManager.dbDocumentType.Trim().ToUpper(), pDocNoManager.dbID, pDocNoManager.IsExistingActiveUpdate)

            ' messageKey tells the caller which operation ran; the return value is the new row's
            ' id from InsertDocNoManager.
            messageKey = "Added"
            Return objDLDocNoManager.InsertDocNoManager(objDocNoManager)
        Else

            'Update the Active Flag
            UpdateActive(pDocNoManager.dbDocumentType.Trim().ToUpper(), pDocNoManager.dbID, pDocNoManager.IsExistingActiveUpdate)

            ' For an update, the return value is whatever UpdateDocNoManager returns for the
            ' existing row.
            messageKey = "Updated"
            Return objDLDocNoManager.UpdateDocNoManager(objDocNoManager)
        End If

    End Function

#End Region

#Region "Get"
    ''' <summary>
    ''' Get DocNoManager
    ''' </summary>
    ''' <param name="pDocNoManagerID">DocNoManager Id to retrieved.</param>
    ''' <returns>BLDocNoManager.</returns>
    Public Function GetDocNoManager(ByVal pDocNoManagerID As Long) As BLDocNoManager
        Dim objBLDocNoManager As BLDocNoManager
        Dim objDocNoManager As New BralaVex.DLDocNoManager

        ' FirstOrDefault returns Nothing when no rule has this id, so callers must check the
        ' result.
        objBLDocNoManager = (From a In objDocNoManager.GetAllDocNoManager _
                             Where a.ID = pDocNoManagerID _
                             Select New BLDocNoManager With {.dbID = a.ID, .dbDocumentType = a.DocumentType, .dbPrefix = a.Prefix, _
                                                             .dbSuffix = a.Suffix, .dbStartNo = a.StartNo, .dbRunningNumber = a.RunningNumber, .dbActive = a.Active, _
                                                             .dbCreatedUserId = a.CreatedUserId, .dbCreatedDate = a.CreatedDate, .dbDocumentYear = a.DocumentYear, _
                                                             .dbPrefixYear = a.PrefixYear, .dbSuffixYear = a.SuffixYear}).FirstOrDefault
        Return objBLDocNoManager

    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Delete DocNoManager
    ''' </summary>
    ''' <param name="pDocNoManager">DocNoManager Id to delete.</param>
    ''' <returns>bool.</returns>
    Public Function DeleteDocNoManager(ByVal pDocNoManager As Long) As Boolean
        Dim objDocNoManager As New BralaVex.DLDocNoManager
        Dim objBLDocNoProductMapping As New BLDocNo_ProductMapping
        ' Mapping rows for this rule are removed first. The rule itself is deleted only when that
        ' succeeds; otherwise the function ends without a Return and yields False.
        If objBLDocNoProductMapping.DeleteDocNoProductMappingByDocNoId(pDocNoManager) Then
            Return objDocNoManager.DeleteDocNoManager(pDocNoManager)
        End If

    End Function
#End Region
#Region "Get Document No"

    ''' <summary>
    ''' Shared, so it needs no instance. It returns True when the data layer finds at least one rule
    ''' for the type.
    ''' </summary>
    Public Shared Function GetDocumentNoExist(ByVal DocType As String) As Boolean

        Dim objDLDocNoManager As New DLDocNoManager()

        If objDLDocNoManager.GetDocumentNo(DocType).Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Older generator that uses the first rule found for the type, with no year or product
    ''' selection. It returns Nothing when no rule exists or when anything fails.
    ''' </summary>
    Public Function GetDocumentNo(ByVal DocType As String, ByVal EmployeeId As Int64) As String
        Try

            Dim objDLDocNoManager As New DLDocNoManager
            Dim objDocNoManager As New BLDocNoManager
            Dim strDocumentNo As String = Nothing
            Dim objBLEmployeeBasicss As New BLEmployeeBasics


            Dim strEmpShortName As String = String.Empty
            ' An EmployeeId of 0 leaves the short name empty. Otherwise the first employee record
            ' is used; if none exists, the dereference throws and the catch below returns Nothing.
            If EmployeeId <> 0 Then
                strEmpShortName = objBLEmployeeBasicss.GetEmployeeDetails(EmployeeId).FirstOrDefault.dbShortName

                If strEmpShortName Is Nothing Then
                    strEmpShortName = String.Empty
                End If

            End If

            ' Only the first rule returned by the data layer for this type is used.
            objDocNoManager = (From a In objDLDocNoManager.GetDocumentNo(DocType) _
                             Select New BLDocNoManager With {.dbID = a.ID, .dbDocumentType = a.DocumentType, .dbPrefix = a.Prefix, _
                                                             .dbSuffix = a.Suffix, .dbStartNo = a.StartNo, .dbRunningNumber = a.RunningNumber, .dbActive = a.Active, _
                                                             .dbCreatedUserId = a.CreatedUserId, .dbCreatedDate = a.CreatedDate, .dbDocumentYear = a.DocumentYear, _
                                                             .dbPrefixYear = a.PrefixYear, .dbSuffixYear = a.SuffixYear}).FirstOrDefault

            If objDocNoManager IsNot Nothing Then


                ' UpdateDocumentNumber receives this entity copy, and its return value is the
                ' counter that gets formatted.
                Dim ObjCHDocNOManager As New BralaVex.DocNoManager
                ObjCHDocNOManager.ID = objDocNoManager.dbID
                ObjCHDocNOManager.Active = objDocNoManager.dbActive
                ObjCHDocNOManager.CreatedDate = objDocNoManager.dbCreatedDate
                ObjCHDocNOManager.CreatedUserId = objDocNoManager.dbCreatedUserId
                ObjCHDocNOManager.DocumentType = objDocNoManager.dbDocumentType
                ObjCHDocNOManager.Prefix = objDocNoManager.dbPrefix
                ObjCHDocNOManager.StartNo = objDocNoManager.dbStartNo
                ObjCHDocNOManager.Suffix = objDocNoManager.dbSuffix
                ObjCHDocNOManager.RunningNumber = objDocNoManager.dbRunningNumber
                ObjCHDocNOManager.DocumentYear = objDocNoManager.dbDocumentYear
                ObjCHDocNOManager.PrefixYear = objDocNoManager.dbPrefixYear
                ObjCHDocNOManager.SuffixYear = objDocNoManager.dbSuffixYear

                ' Type checks here are exact and case-sensitive on the untrimmed argument. PROJECT
                ' pads to four digits and puts at most four characters of the short name first,
                ' with no suffix. Example: short name "abcdef", prefix "P", counter 7 gives
                ' "ABCDP0007".
                If DocType = "PROJECT" Then
                    strDocumentNo = (String.Format("{0:0000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    If strEmpShortName.Length > 4 Then
                        strDocumentNo = strEmpShortName.ToUpper.Substring(0, 4) + objDocNoManager.dbPrefix.ToString + strDocumentNo
                    Else
                        strDocumentNo = strEmpShortName.ToUpper + objDocNoManager.dbPrefix.ToString + strDocumentNo
                    End If

                ElseIf DocType = "CERTIFICAT" Then
                    strDocumentNo = (String.Format("{0:000000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    strDocumentNo = objDocNoManager.dbPrefix + strDocumentNo + objDocNoManager.dbSuffix
                ElseIf DocType = "INVOICE" Then
                    strDocumentNo = (String.Format("{0:000000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    strDocumentNo = objDocNoManager.dbPrefix + strDocumentNo + objDocNoManager.dbSuffix
                Else
                    strDocumentNo = (String.Format("{0:000000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    strDocumentNo = objDocNoManager.dbPrefix + strDocumentNo + objDocNoManager.dbSuffix
                End If

            End If
            Return strDocumentNo
        Catch ex As Exception
            ' Errors are only logged. The method then returns Nothing instead of throwing.
            Logger.ErrorLog("Error in Business BLDocNoManager Class in GetDocumentNo() " + ex.Message, "")
            Return Nothing
        End Try

    End Function

#End Region

#Region "GetPagingDocumentNumberManagement"
    ''' <summary>
    '''  Get All the Paging Document No
    ''' </summary>
    ''' <param name="pageIndex">Page Index.</param>
    ''' <param name="pageSize">Page Size. </param>
    ''' <returns>List of BLDocNoManager.</returns>
    Public Function GetPagingDocumentNumberManagement(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As List(Of BLDocNoManager)
        Dim objDLDocNoManager As New DLDocNoManager
        ' recordCount receives the total number of rules, not the size of the returned page.
        recordCount = objDLDocNoManager.GetAllDocNoManager.Count

        ' pageIndex is zero-based. For example, pageIndex 2 with pageSize 10 skips 20 rows and
        ' returns rows 21 to 30 in source order.
        Dim toSkipRecords As Integer = pageIndex * pageSize
        ' Skip, Take and the projection are composed on the IQueryable before ToList runs them.
        Dim objDOCNOMANAGER As List(Of BLDocNoManager) = GetReadOnlyData(objDLDocNoManager.GetAllDocNoManager().Skip(toSkipRecords).Take(pageSize)).ToList

        recordCount = objDLDocNoManager.GetAllDocNoManager.Count
        Return objDOCNOMANAGER

    End Function
    ''' <summary>
    ''' Get readonly data.
    ''' </summary>
    ''' <param name="iqDocNoManager">iqDocNoManager.</param>
    ''' <returns>IQueryable(Of BLDocNoManager).</returns>
    Private Function GetReadOnlyData(ByVal iqDocNoManager As IQueryable(Of BralaVex.DocNoManager)) As IQueryable(Of BLDocNoManager)

        ' The projection is deferred; it runs only when the caller enumerates the result.
        Dim objBLDocNoManagers = From a In iqDocNoManager _
                                 Select New BLDocNoManager With {.dbID = a.ID, .dbDocumentType = a.DocumentType, .dbPrefix = a.Prefix, _
                                                             .dbSuffix = a.Suffix, .dbStartNo = a.StartNo, .dbRunningNumber = a.RunningNumber, .dbActive = a.Active, _
                                                             .dbCreatedUserId = a.CreatedUserId, .dbCreatedDate = a.CreatedDate, .dbDocumentYear = a.DocumentYear, _
                                                             .dbPrefixYear = a.PrefixYear, .dbSuffixYear = a.SuffixYear}
        Return objBLDocNoManagers
    End Function


#End Region

#Region "GetDocumentTypeProducts"


    ''' <summary>
    ''' Returns the service types that no other active rule of the same type and year has mapped. Id
    ''' excludes the rule being edited, so its own products stay selectable.
    ''' </summary>
    Public Function GetDocumentTypeProducts(ByVal DocumentType As String, ByVal year As Integer, ByVal Id As Long) As List(Of BLPIServiceTypes)
        Try
            Dim objBLPIServiceTypes As New List(Of BLPIServiceTypes)
            Using objBrareVio As New BrareVio()
                Dim MappingList As New List(Of Integer)
                ' Inner join, so only active rules that have at least one product mapping
                ' contribute ids. Types are compared after trimming both sides.
                Dim lstMapped = (From DM In objBrareVio.DocNoManagers _
                                        Join PM In objBrareVio.DOCNO_PRODUCTMAPPINGs On DM.ID Equals PM.ID_DOCNOMANAGER _
                                        Where DM.Active = True And DM.DocumentType.Trim() = DocumentType.Trim() And DM.ID <> Id
                                        Select New With {.DM = DM, .PM = PM})
                ' A positive year matches that year exactly; 0 or a negative year matches only
                ' rules with no year.
                If year > 0 Then
                    lstMapped = lstMapped.Where(Function(a) a.DM.DocumentYear = year)
                Else
                    lstMapped = lstMapped.Where(Function(a) a.DM.DocumentYear Is Nothing)
                End If

                ' The mapped product ids are collected first and then excluded from the master
                ' list with Contains.
                MappingList = lstMapped.Select(Function(a) a.PM.PISERVICETYPEID_PI_TBLMASTERSERVICETYPE).ToList()

                ' The result is ordered by product code, and dbCodeDescription joins code and
                ' description with a hyphen.
                objBLPIServiceTypes = (From PR In objBrareVio.PI_TblMasterServiceTypes _
                        Where Not MappingList.Contains(PR.PIServiceTypeId) Order By PR.ProductCode _
                            Select New BLPIServiceTypes() With {.dbPIServiceTypeId = PR.PIServiceTypeId, .dbProductCode = PR.ProductCode, _
                                                                .dbDescription = PR.Description, _
                                                                .dbCodeDescription = String.Concat(PR.ProductCode, "-", PR.Description)}).ToList()

            End Using
            Return objBLPIServiceTypes
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "UpdateActive"
    ''' <summary>
    ''' Updates the Active flag of the other document numbers of the given document type
    ''' </summary>
    ''' <param name="DocumentType">Document type.</param>
    ''' <param name="Id">Id of the document number being saved.</param>
    ''' <param name="IsExistingActiveUpdate">Whether the existing active flags are to be updated.</param>
    Private Sub UpdateActive(ByVal DocumentType As String, ByVal Id As Long, ByVal IsExistingActiveUpdate As Boolean)
        ' Does nothing unless the flag is set. It then calls the data layer's UpdateDocumentActive
        ' for the type and Id only when at least one other rule of that type exists.
        Dim objDocNoManager As New DLDocNoManager
        Dim objDocNoManagers As New List(Of BLDocNoManager)
        If IsExistingActiveUpdate Then
            ' Types are compared after trimming, and the rule being saved is left out by id.
            objDocNoManagers = (From DocNoManager In GetAllDocNoManager.Where(Function(a) a.dbDocumentType.Trim() = DocumentType.Trim() And a.dbID <> Id) _
                                Select DocNoManager).ToList()
            If Not objDocNoManagers Is Nothing AndAlso objDocNoManagers.Count > 0 Then
                objDocNoManager.UpdateDocumentActive(DocumentType, Id)
            End If
        End If
    End Sub
#End Region


#Region "GetAllDocumentTypes"
    ''' <summary>
    ''' Function to Get All the Document Types
    ''' </summary>
    ''' <returns>List of document types</returns>
    Public Function GetAllDocumentTypes() As List(Of String)
        Dim objDocumentTypes As New List(Of String)
        Dim objDocNumberManagerList = GetAllDocNoManager()
        ' Types are trimmed before Distinct, so "PROJECT " and "PROJECT" count as one entry. The
        ' comparison stays case-sensitive.
        objDocumentTypes = objDocNumberManagerList.Select(Function(a) a.dbDocumentType.Trim()).Distinct().ToList()
        Return objDocumentTypes
    End Function
#End Region

#Region "Get Document No Based on Year"

    ''' <summary>
    ''' Picks the active rule for the type and product, chosen by year from the created and schedule
    ''' dates. It may start a new year's rule, gets the next counter and formats it by type. If no
    ''' rule fits, it throws the configuration message.
    ''' </summary>
    Public Function GetDocumentNoBasedOnYear(ByVal DocType As String, ByVal EmployeeId As Int64, ByVal InspectionCreateddate As Date, ByVal Inspectionscheduledate As Date, _
                                             ByVal productId As Integer, Optional ByVal clientId As Integer? = Nothing, Optional ByVal TestDate As Date = Nothing, Optional ByVal sealType As String = "", _
                                             Optional ByVal EntityId As Long? = Nothing, Optional ByVal ObjectId As Long? = Nothing) As String
        Try
            Dim objDLDocNoManager As New DLDocNoManager
            Dim objCHDocNumberManager As New DocNoManager
            Dim strDocumentNo As String = Nothing
            Dim objBLEmployeeBasicss As New BLEmployeeBasics
            Dim strEmpShortName As String = String.Empty
            Dim objBLDocNoManagers As List(Of DocNoManager)
            Dim objEntityERP As New BLEntityERPCode
            Using objBrareVio As New BrareVio()
                ' Group Join with DefaultIfEmpty is a left join. A rule with no mappings yields
                ' one row whose productMapInfo is Nothing; a rule with several mappings yields one
                ' row per mapping.
                Dim objDocumentNoMapping = From DM In objBrareVio.DocNoManagers _
                                         Group Join PM In objBrareVio.DOCNO_PRODUCTMAPPINGs On DM.ID Equals PM.ID_DOCNOMANAGER Into productMap = Group _
                                         From productMapInfo In productMap.DefaultIfEmpty _
                                         Where DM.Active = True And DM.DocumentType.Trim() = DocType.Trim()
                ' A positive productId keeps only rules mapped to that product. Otherwise only
                ' rules with no product mappings at all are kept.
                If productId > 0 Then
                    objDocumentNoMapping = objDocumentNoMapping.Where(Function(a) Not a.productMapInfo Is Nothing AndAlso a.productMapInfo.PISERVICETYPEID_PI_TBLMASTERSERVICETYPE = productId)
                Else
                    objDocumentNoMapping = objDocumentNoMapping.Where(Function(a) a.productMapInfo Is Nothing)
                End If
                ' ToList runs inside the Using so the query completes before the context is
                ' disposed. Everything after this works on the in-memory list.
                objBLDocNoManagers = (objDocumentNoMapping).Select(Function(a) a.DM).ToList()
            End Using

            ' The first rule in the list decides which code goes in front of the number, even
            ' though a different rule may be chosen later.
            If objBLDocNoManagers.Count > 0 Then
                If EmployeeId <> 0 Then
                    ' VB string equality treats Nothing as equal to "", so a rule with no
                    ' PrefixCodeType also uses the employee short name.
                    If objBLDocNoManagers.Item(0).PrefixCodeType = "EMPCode" OrElse objBLDocNoManagers.Item(0).PrefixCodeType = "" Then
                        strEmpShortName = objBLEmployeeBasicss.GetEmployeeDetails(EmployeeId).FirstOrDefault.dbShortName
                        If strEmpShortName Is Nothing Then
                            strEmpShortName = String.Empty
                        End If
                    End If
                End If
                ' A Nothing or non-positive EntityId fails the comparison (a Nothing nullable
                ' comparison counts as False), so the code stays empty.
                If objBLDocNoManagers.Item(0).PrefixCodeType = "ERPCode" Then
                    If EntityId > 0 Then
                        strEmpShortName = objEntityERP.GetEntityDetails(EntityId)
                    End If
                    If strEmpShortName Is Nothing Then
                        strEmpShortName = String.Empty
                    End If
                ElseIf objBLDocNoManagers.Item(0).PrefixCodeType = "ObjectCode" Then
                    ' The object code is looked up only for a positive ObjectId; otherwise
                    ' strEmpShortName stays empty.
                    If ObjectId > 0 Then
                        strEmpShortName = objEntityERP.GetObjectDetails(ObjectId)
                    End If
                End If
            End If

            ' Rule selection falls through up to seven queries: created year, schedule year,
            ' latest year before the created year, latest year before the schedule year, CONTRACT
            ' for the created year, LICENSE for the created year, then a rule with no year.
            ' Example: rules for 2022 and 2023, created in 2024 and scheduled in 2025; the first
            ' two queries miss and the third takes 2023.
            Dim IQDocNoManager As IOrderedEnumerable(Of DocNoManager) = From DocNumber As DocNoManager In objBLDocNoManagers Where DocNumber.DocumentYear = InspectionCreateddate.Year Order By DocNumber.DocumentYear Descending
            objCHDocNumberManager = (From DocNoManagerResult As DocNoManager In IQDocNoManager Select DocNoManagerResult).FirstOrDefault()

            If objCHDocNumberManager Is Nothing Then
                Dim IQDocNoManagerOther As IOrderedEnumerable(Of DocNoManager) = From DocNumberOther As DocNoManager In objBLDocNoManagers Where DocNumberOther.DocumentYear = Inspectionscheduledate.Year Order By DocNumberOther.DocumentYear Descending
                objCHDocNumberManager = (From DMother As DocNoManager In IQDocNoManagerOther Select DMother).FirstOrDefault()
            End If

            If objCHDocNumberManager Is Nothing Then
                ' The descending year order makes FirstOrDefault return the most recent earlier
                ' year, not the oldest.
                Dim IQDocNoManagerOther As IOrderedEnumerable(Of DocNoManager) = From DocNumberOther As DocNoManager In objBLDocNoManagers Where DocNumberOther.DocumentYear < InspectionCreateddate.Year Order By DocNumberOther.DocumentYear Descending
                objCHDocNumberManager = (From DMother As DocNoManager In IQDocNoManagerOther Select DMother).FirstOrDefault()
            End If

            If objCHDocNumberManager Is Nothing Then
                Dim IQDocNoManagerOther As IOrderedEnumerable(Of DocNoManager) = From DocNumberOther As DocNoManager In objBLDocNoManagers Where DocNumberOther.DocumentYear < Inspectionscheduledate.Year Order By DocNumberOther.DocumentYear Descending
                objCHDocNumberManager = (From DMother As DocNoManager In IQDocNoManagerOther Select DMother).FirstOrDefault()
            End If

            If objCHDocNumberManager Is Nothing Then
                Dim IQDocNoManagerOther As IOrderedEnumerable(Of DocNoManager) = From DocNumberOther As DocNoManager In objBLDocNoManagers Where DocNumberOther.DocumentYear = InspectionCreateddate.Year AndAlso DocNumberOther.DocumentType.Trim() = "CONTRACT" Order By DocNumberOther.DocumentYear Descending
                objCHDocNumberManager = (From DMother As DocNoManager In IQDocNoManagerOther Select DMother).FirstOrDefault()
            End If

            If objCHDocNumberManager Is Nothing Then
                Dim IQDocNoManagerOther As IOrderedEnumerable(Of DocNoManager) = From DocNumberOther As DocNoManager In objBLDocNoManagers Where DocNumberOther.DocumentYear = InspectionCreateddate.Year AndAlso DocNumberOther.DocumentType.Trim() = "LICENSE" Order By DocNumberOther.DocumentYear Descending
                objCHDocNumberManager = (From DMother As DocNoManager In IQDocNoManagerOther Select DMother).FirstOrDefault()
            End If

            If objCHDocNumberManager Is Nothing Then
                ' Rules with a Nothing year are excluded from every earlier query, because a
                ' comparison with Nothing is not True. This step is the only one that can pick
                ' them.
                Dim IQDocNoManagerOther As IOrderedEnumerable(Of DocNoManager) = From DocNumberOther As DocNoManager In objBLDocNoManagers Where DocNumberOther.DocumentYear Is Nothing Order By DocNumberOther.DocumentYear Descending
                objCHDocNumberManager = (From DMother As DocNoManager In IQDocNoManagerOther Select DMother).FirstOrDefault()
            End If

            If objCHDocNumberManager Is Nothing Then
                ' The message text comes from GetDBString under the key shown, with the English
                ' text as the default.
                Throw ExceptionContainer.PIException(GetDBString("msg_DocumentNoMappring", "Please configure the document number mapping"), "GetDocumentNoBasedOnYear")
            End If

            Dim objBLDocNoManager As New DocNoManager
            ' The rollover check below uses the schedule date unless the rule's year setting
            ' selects the created date.
            Dim InspectionDate = Inspectionscheduledate
            Dim strPrefix As String = objCHDocNumberManager.Prefix
            Dim strSuffix As String = objCHDocNumberManager.Suffix
            If objCHDocNumberManager IsNot Nothing Then

                ' Year rollover and year text apply only to rules bound to a year. A rule with no
                ' year keeps its plain prefix and suffix.
                If objCHDocNumberManager.DocumentYear.HasValue Then
                    ' PrefixYear is checked before SuffixYear, so a rule with both set takes its
                    ' date from PrefixYear. Values other than "PCD" and "ISD" keep the schedule
                    ' date.
                    If Not String.IsNullOrEmpty(objCHDocNumberManager.PrefixYear) Then
                        If objCHDocNumberManager.PrefixYear = "PCD" Then
                            InspectionDate = InspectionCreateddate
                        ElseIf objCHDocNumberManager.PrefixYear = "ISD" Then
                            InspectionDate = Inspectionscheduledate
                        End If
                    ElseIf Not String.IsNullOrEmpty(objCHDocNumberManager.SuffixYear) Then
                        If objCHDocNumberManager.SuffixYear = "PCD" Then
                            InspectionDate = InspectionCreateddate
                        ElseIf objCHDocNumberManager.SuffixYear = "ISD" Then
                            InspectionDate = Inspectionscheduledate
                        End If
                    End If

                    ' When the chosen rule belongs to an earlier year than the relevant date
                    ' and no rule for that year exists yet, a new rule for that year is
                    ' inserted. It copies the prefix, suffix,
                    ' start number and year settings, and its running number starts again at
                    ' 0. For example, a 2023 rule with a schedule date in 2024 produces a new
                    ' 2024 row.
                    If objCHDocNumberManager.DocumentYear < InspectionDate.Year AndAlso Not objBLDocNoManagers.Any(Function(d) d.DocumentYear.GetValueOrDefault() = InspectionDate.Year) Then
                        objBLDocNoManager = New DocNoManager
                        objBLDocNoManager.ID = 0
                        objBLDocNoManager.Active = True
                        objBLDocNoManager.CreatedDate = GetCurrentDateTime(Nothing, 0)
                        ' The new row keeps the creating user of the rule it was copied from.
                        objBLDocNoManager.CreatedUserId = objCHDocNumberManager.CreatedUserId
                        objBLDocNoManager.DocumentType = objCHDocNumberManager.DocumentType
                        objBLDocNoManager.Prefix = objCHDocNumberManager.Prefix
                        objBLDocNoManager.StartNo = objCHDocNumberManager.StartNo
                        objBLDocNoManager.Suffix = objCHDocNumberManager.Suffix
                        objBLDocNoManager.RunningNumber = 0
                        objBLDocNoManager.DocumentYear = InspectionDate.Year
                        objBLDocNoManager.PrefixYear = objCHDocNumberManager.PrefixYear
                        objBLDocNoManager.SuffixYear = objCHDocNumberManager.SuffixYear
                        objBLDocNoManager.ClientID_DormeVelClientBasic = clientId
                        ' The id returned by the insert is stored so that the ID <> 0 test in the
                        ' reselection below recognises the new row.
                        objBLDocNoManager.ID = objDLDocNoManager.InsertDocNoManager(objBLDocNoManager)
                        ' Adding the row to the in-memory list lets the reselection below find it
                        ' without another query.
                        objBLDocNoManagers.Add(objBLDocNoManager)

                        ' The new row receives the product mappings of the rule it was copied
                        ' from, so the product join finds it on later calls for the same product.
                        Dim objBLDocNoProductMapping = New BLDocNo_ProductMapping
                        Dim objBLDocNoProductMappinglist As List(Of BLDocNo_ProductMapping) = objBLDocNoProductMapping.GetAllDocNoProductMappingByDocNoId(objCHDocNumberManager.ID)
                        objBLDocNoProductMapping.InsertDocNoProductMappingByDocNoId(objBLDocNoManager.ID, objBLDocNoProductMappinglist)
                    End If

                    ' This picks again from the list, which now includes any row inserted
                    ' above, the rule whose year equals the schedule date's year. A rule
                    ' chosen by created year or by an earlier year is replaced by it when one exists;
                    ' otherwise the row inserted above, if any, numbers the document.
                    objCHDocNumberManager = If((From DocNumber As DocNoManager In objBLDocNoManagers Where DocNumber.DocumentYear = Inspectionscheduledate.Year Order By DocNumber.DocumentYear Descending Select DocNumber).FirstOrDefault(), If(objBLDocNoManager.ID <> 0, objBLDocNoManager, objCHDocNumberManager))

                    ' The year text goes in front of the prefix. For example, "ISD" with prefix
                    ' "INV-" and a 2025 schedule date gives "2025INV-".
                    If objCHDocNumberManager.PrefixYear = "PCD" Then
                        strPrefix = InspectionCreateddate.Year.ToString + objCHDocNumberManager.Prefix
                    ElseIf objCHDocNumberManager.PrefixYear = "ISD" Then
                        strPrefix = Inspectionscheduledate.Year.ToString + objCHDocNumberManager.Prefix
                    End If

                    ' CONTRACT always puts the created year in front of the prefix, replacing
                    ' whatever the PrefixYear setting produced.
                    If objCHDocNumberManager.DocumentType.Trim() = "CONTRACT" Then
                        strPrefix = InspectionCreateddate.Year.ToString + objCHDocNumberManager.Prefix
                    End If

                    ' LICENSE drops the prefix here because its number is assembled from client
                    ' code, year, month and seal type further down.
                    If objCHDocNumberManager.DocumentType.Trim() = "LICENSE" Then
                        strPrefix = ""
                    End If

                    If objCHDocNumberManager.SuffixYear = "PCD" Then
                        strSuffix = objCHDocNumberManager.Suffix + InspectionCreateddate.Year.ToString
                    ElseIf objCHDocNumberManager.SuffixYear = "ISD" Then
                        strSuffix = objCHDocNumberManager.Suffix + Inspectionscheduledate.Year.ToString
                    End If

                End If

            End If

            ' A fresh entity copy of the chosen rule is handed to UpdateDocumentNumber; its return
            ' value is the counter formatted below.
            If objCHDocNumberManager IsNot Nothing Then

                Dim ObjCHDocNOManager As New DocNoManager
                ObjCHDocNOManager.ID = objCHDocNumberManager.ID
                ObjCHDocNOManager.Active = objCHDocNumberManager.Active
                ObjCHDocNOManager.CreatedDate = objCHDocNumberManager.CreatedDate
                ObjCHDocNOManager.CreatedUserId = objCHDocNumberManager.CreatedUserId
                ObjCHDocNOManager.DocumentType = objCHDocNumberManager.DocumentType
                ObjCHDocNOManager.Prefix = objCHDocNumberManager.Prefix
                ObjCHDocNOManager.StartNo = objCHDocNumberManager.StartNo
                ObjCHDocNOManager.Suffix = objCHDocNumberManager.Suffix
                ObjCHDocNOManager.RunningNumber = objCHDocNumberManager.RunningNumber
                ObjCHDocNOManager.DocumentYear = objCHDocNumberManager.DocumentYear
                ObjCHDocNOManager.PrefixYear = objCHDocNumberManager.PrefixYear
                ObjCHDocNOManager.SuffixYear = objCHDocNumberManager.SuffixYear

                ' Branches test the trimmed requested type, except the LICENSE branch, which tests
                ' the chosen rule's type.
                If DocType.Trim() = "PROJECT" Then
                    strDocumentNo = (String.Format("{0:0000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    ' Only an employee short name (PrefixCodeType "EMPCode" or empty) is cut to
                    ' four characters. An ERP or object code longer than four, such as "ABCDEF",
                    ' is used whole.
                    If strEmpShortName.Length > 4 Then
                        If objBLDocNoManagers.Item(0).PrefixCodeType = "EMPCode" OrElse objBLDocNoManagers.Item(0).PrefixCodeType = "" Then
                            strDocumentNo = strEmpShortName.ToUpper.Substring(0, 4) + strPrefix + strDocumentNo + strSuffix
                        Else
                            strDocumentNo = strEmpShortName.ToUpper + strPrefix + strDocumentNo + strSuffix
                        End If

                    Else
                        strDocumentNo = strEmpShortName.ToUpper + strPrefix + strDocumentNo + strSuffix
                    End If
                ElseIf DocType.Trim() = "CERTIFICAT" Then
                    strDocumentNo = (String.Format("{0:000000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    strDocumentNo = strPrefix + strDocumentNo + strSuffix
                ElseIf DocType.Trim() = "INVOICE" Then
                    strDocumentNo = (String.Format("{0:000000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    strDocumentNo = strPrefix + strDocumentNo + strSuffix
                ElseIf DocType.Trim() = "REPORT" Then
                    ' REPORT produces the same six-digit layout as the final Else branch.
                    strDocumentNo = (String.Format("{0:000000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    strDocumentNo = strPrefix + strDocumentNo + strSuffix
                ElseIf DocType.Trim() = "CONTRACT" Then
                    ' Same layout as PROJECT, but strPrefix already carries the created year. For
                    ' example, "abcde" with prefix "K", created 2024 and counter 3 gives
                    ' "ABCD2024K0003".
                    strDocumentNo = (String.Format("{0:0000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    If strEmpShortName.Length > 4 Then
                        If objBLDocNoManagers.Item(0).PrefixCodeType = "EMPCode" OrElse objBLDocNoManagers.Item(0).PrefixCodeType = "" Then
                            strDocumentNo = strEmpShortName.ToUpper.Substring(0, 4) + strPrefix + strDocumentNo + strSuffix
                        Else
                            strDocumentNo = strEmpShortName.ToUpper + strPrefix + strDocumentNo + strSuffix
                        End If

                    Else
                        strDocumentNo = strEmpShortName.ToUpper + strPrefix + strDocumentNo + strSuffix
                    End If
                ElseIf objCHDocNumberManager.DocumentType.Trim() = "LICENSE" Then
                    strDocumentNo = (String.Format("{0:0000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    Dim GetClientCode As String
                    Using objBrareVio As New BrareVio()
                        GetClientCode = (From cb In objBrareVio.DormeVelClientBasics Where cb.ClientID = clientId Select cb.ClientCode).FirstOrDefault()
                    End Using
                    strPrefix += GetClientCode + "."
                    strPrefix += ObjCHDocNOManager.DocumentYear.ToString()
                    strPrefix += TestDate.AddMonths(1).ToString("MM") + "."
                    strPrefix += sealType + "."
                    strPrefix += strDocumentNo
                    strDocumentNo = strPrefix
                Else

                    ' Every other type uses prefix, six-digit counter and suffix.
                    strDocumentNo = (String.Format("{0:000000}", objDLDocNoManager.UpdateDocumentNumber(ObjCHDocNOManager)))
                    strDocumentNo = strPrefix + strDocumentNo + strSuffix
                End If

            End If
            ' An empty or blank result raises the same configuration message as a missing rule.
            If String.IsNullOrEmpty(strDocumentNo.Trim()) Then
                Throw ExceptionContainer.PIException(GetDBString("msg_DocumentNoMappring", "Please configure the document number mapping"), "GetDocumentNoBasedOnYear")
            End If
            Return strDocumentNo
        Catch ex As WebFaultException
            Throw ex

        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLDocNoManager Class in GetDocumentNo() " + ex.Message, "")
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Formats a number from the rule the caller passes in, without querying or storing rules. Its
    ''' RunningNumber is raised by one on that same object, so the caller sees the new value.
    ''' </summary>
    Public Function GetDocumentNoBasedInput(ByVal EmployeeId As Int64, ByVal InspectionCreateddate As Date, ByVal Inspectionscheduledate As Date, objDocNoManager As DocNoManager) As String
        Try
            Dim strDocumentNo As String = Nothing
            Dim objBLEmployeeBasicss As New BLEmployeeBasics
            Dim strEmpShortName As String = String.Empty
            Dim strPrefix As String = String.Empty
            Dim strSuffix As String = String.Empty

            ' The counter is raised before formatting, so a rule at 41 yields number 42 and keeps
            ' 42.
            objDocNoManager.RunningNumber = objDocNoManager.RunningNumber + 1

            If EmployeeId <> 0 Then
                ' As in GetDocumentNoBasedOnYear, an empty or Nothing PrefixCodeType also selects
                ' the employee short name.
                If objDocNoManager.PrefixCodeType = "EMPCode" OrElse objDocNoManager.PrefixCodeType = "" Then
                    strEmpShortName = objBLEmployeeBasicss.GetEmployeeDetails(EmployeeId).FirstOrDefault.dbShortName
                    If strEmpShortName Is Nothing Then
                        strEmpShortName = String.Empty
                    End If
                End If
            End If

            ' ERP and object codes are not looked up here; the fixed four-character "XXXX" stands
            ' in their place.
            If objDocNoManager.PrefixCodeType = "ERPCode" Then
                strEmpShortName = "XXXX"
            ElseIf objDocNoManager.PrefixCodeType = "ObjectCode" Then
                strEmpShortName = "XXXX"
            End If

            If objDocNoManager IsNot Nothing Then

                ' strPrefix and strSuffix start empty in this method. The rule's Prefix appears
                ' only for "PCD", "ISD" or CONTRACT, and its Suffix only for "PCD" or "ISD"; a
                ' rule with no year yields just the code and the counter.
                If objDocNoManager.DocumentYear.HasValue Then

                    If objDocNoManager.PrefixYear = "PCD" Then
                        strPrefix = InspectionCreateddate.Year.ToString + objDocNoManager.Prefix
                    ElseIf objDocNoManager.PrefixYear = "ISD" Then
                        strPrefix = Inspectionscheduledate.Year.ToString + objDocNoManager.Prefix
                    End If

                    If objDocNoManager.DocumentType.Trim() = "CONTRACT" Then
                        strPrefix = InspectionCreateddate.Year.ToString + objDocNoManager.Prefix
                    End If

                    If objDocNoManager.SuffixYear = "PCD" Then
                        strSuffix = objDocNoManager.Suffix + InspectionCreateddate.Year.ToString
                    ElseIf objDocNoManager.SuffixYear = "ISD" Then
                        strSuffix = objDocNoManager.Suffix + Inspectionscheduledate.Year.ToString
                    End If

                End If

                ' Branches test the rule's own type. Any code longer than four characters is cut
                ' to four, whatever PrefixCodeType is. LICENSE has no branch here, so it takes the
                ' six-digit default.
                If objDocNoManager.DocumentType.Trim() = "PROJECT" Then
                    strDocumentNo = (String.Format("{0:0000}", objDocNoManager.RunningNumber))
                    If strEmpShortName.Length > 4 Then
                        strDocumentNo = strEmpShortName.ToUpper.Substring(0, 4) + strPrefix + strDocumentNo + strSuffix
                    Else
                        strDocumentNo = strEmpShortName.ToUpper + strPrefix + strDocumentNo + strSuffix
                    End If
                ElseIf objDocNoManager.DocumentType.Trim() = "CERTIFICAT" Then
                    strDocumentNo = (String.Format("{0:000000}", objDocNoManager.RunningNumber))
                    strDocumentNo = strPrefix + strDocumentNo + strSuffix
                ElseIf objDocNoManager.DocumentType.Trim() = "INVOICE" Then
                    strDocumentNo = (String.Format("{0:000000}", objDocNoManager.RunningNumber))
                    strDocumentNo = strPrefix + strDocumentNo + strSuffix
                ElseIf objDocNoManager.DocumentType.Trim() = "REPORT" Then
                    strDocumentNo = (String.Format("{0:000000}", objDocNoManager.RunningNumber))
                    strDocumentNo = strPrefix + strDocumentNo + strSuffix
                ElseIf objDocNoManager.DocumentType.Trim() = "CONTRACT" Then
                    strDocumentNo = (String.Format("{0:0000}", objDocNoManager.RunningNumber))
                    If strEmpShortName.Length > 4 Then
                        strDocumentNo = strEmpShortName.ToUpper.Substring(0, 4) + strPrefix + strDocumentNo + strSuffix
                    Else
                        strDocumentNo = strEmpShortName.ToUpper + strPrefix + strDocumentNo + strSuffix
                    End If
                Else
                    strDocumentNo = (String.Format("{0:000000}", objDocNoManager.RunningNumber))
                    strDocumentNo = strPrefix + strDocumentNo + strSuffix
                End If

            End If
            ' A blank result raises the configuration message, which uses the
            ' GetDocumentNoBasedOnYear source name.
            If String.IsNullOrEmpty(strDocumentNo.Trim()) Then
                Throw ExceptionContainer.PIException(GetDBString("msg_DocumentNoMappring", "Please configure the document number mapping"), "GetDocumentNoBasedOnYear")
            End If
            Return strDocumentNo
        Catch ex As WebFaultException
            Throw ex

        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLDocNoManager Class in GetDocumentNo() " + ex.Message, "")
            Throw ex
        End Try

    End Function

#End Region

#End Region
End Class
#End Region
