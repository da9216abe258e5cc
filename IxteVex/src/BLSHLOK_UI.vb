#Region "Imports"
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Data.Linq.SqlClient
#End Region

#Region " BLMobileDynamicMenus "

<DataContract()>
Public Class BLMobileDynamicMenus
    Inherits BaseBusiness

    <DataMember()>
    Public Property dbID_WELMERIA_UI As Long
    <DataMember()>
    Public Property dbMenuCode As String
    <DataMember()>
    Public Property dbUI_Name As String
    <DataMember()>
    Public Property dbDisplayName As String
    <DataMember()>
    Public Property dbID_AttributesFamily As Long
    <DataMember()>
    Public Property dbIsDynamicMenu As Boolean
    <DataMember()>
    Public Property dbOrderNo As Integer
    <DataMember()>
    Public Property dbPIServiceTypeId_PI_TblMasterServiceType As Integer
    <DataMember()>
    Public Property dbMenuImageURL As String

    <DataMember()>
    Public Property dbIsTaskProduct As Boolean?
End Class

#End Region

<DataContract()>
Public Class BLSHLOK_UI
    Inherits BaseBusiness

    ''' <summary>
    ''' GetAllWELMERIA_UI filters by member name through ToString, not by number, so renaming a
    ''' member changes which rows match.
    ''' </summary>
    Public Enum UI_Type
        ' The first back office; its access levels are read with no UI type filter.
        BOV = 0
        BOV2 = 1
        BOV3 = 2
        CLPO = 3
        IPAD2 = 4
        IPAD3 = 5
        CPV2 = 6
        BMACC = 7
        SPACC = 8
        ANDRO = 9
    End Enum

    ''' <summary>
    ''' GetData's initializer overwrites all six of these fields, so these defaults only remain
    ''' on instances created directly with New.
    ''' </summary>
    Public Sub New()
        dbID = Long.MaxValue
        dbUI_Name = String.Empty
        dbDisplayName = String.Empty
        dbParentId_WELMERIA_UI = Long.MaxValue
        dbOrderNo = Int32.MinValue
        dbUI_Link = String.Empty
    End Sub

    <DataMember()>
    Public Property dbID As Long
    <DataMember()>
    Public Property dbUI_Name As String
    <DataMember()>
    Public Property dbDisplayName As String
    ''' <summary>
    ''' Nullable because mapped rows copy ParentId_WELMERIA_UI as stored and can carry Nothing,
    ''' even though the constructor never leaves it empty.
    ''' </summary>
    <DataMember()>
    Public Property dbParentId_WELMERIA_UI As Long?
    <DataMember()>
    Public Property dbOrderNo As Integer
    <DataMember()>
    Public Property dbUI_Link As String


    Public Const SPACC_SpecialPermission As String = "SpecialPermission"
    Public Const SPACC_ExportData As String = "ExportData"
    Public Const SPACC_ReportAccess As String = "ReportAccess"
    Public Const SPACC_CertificateAccess As String = "CertificateAccess"
    Public Const SPACC_ExportBackupData As String = "ExportBackupData"

    ' Data mapping function 
    Private Shared Function GetData(ByVal query As IQueryable(Of WELMERIA_UI)) As IQueryable(Of BLSHLOK_UI)
        ' This returns a deferred query. Nothing runs until a caller enumerates it, as with
        ' ToList or FirstOrDefault.
        Return (From a In query Select New BLSHLOK_UI() With { _
        .dbID = a.ID, .dbUI_Name = a.UI_Name, _
        .dbDisplayName = a.DisplayName, _
        .dbOrderNo = a.OrderNo, _
        .dbUI_Link = a.UI_Link, _
        .dbParentId_WELMERIA_UI = a.ParentId_WELMERIA_UI})
    End Function


    ''' <summary>
    ''' Get All WELMERIA_UI
    ''' </summary>
    ''' <param name="clientId">Company ID</param>
    ''' <param name="uiType">Filter the UI by UI type</param>
    ''' <returns>List of UI</returns>
    Public Shared Function GetAllWELMERIA_UI(ByVal clientId As Integer, ByVal uiType As BLSHLOK_UI.UI_Type) As List(Of BLSHLOK_UI)
        Dim uiTypeName As String = String.Empty
        ' Only the types listed below set a filter name.
        Select Case uiType
            Case BLSHLOK_UI.UI_Type.BOV2
                uiTypeName = BLSHLOK_UI.UI_Type.BOV2.ToString
            Case BLSHLOK_UI.UI_Type.BOV3
                uiTypeName = BLSHLOK_UI.UI_Type.BOV3.ToString
            Case BLSHLOK_UI.UI_Type.CLPO
                uiTypeName = BLSHLOK_UI.UI_Type.CLPO.ToString
            Case BLSHLOK_UI.UI_Type.IPAD2
                uiTypeName = BLSHLOK_UI.UI_Type.IPAD2.ToString
            Case BLSHLOK_UI.UI_Type.IPAD3
                uiTypeName = BLSHLOK_UI.UI_Type.IPAD3.ToString
            Case BLSHLOK_UI.UI_Type.CPV2
                uiTypeName = BLSHLOK_UI.UI_Type.CPV2.ToString
            Case BLSHLOK_UI.UI_Type.SPACC
                uiTypeName = BLSHLOK_UI.UI_Type.SPACC.ToString
        End Select
        ' Filtering runs on the query before it is mapped or listed, so the database does the
        ' work. Upper-casing UI_Type makes the match ignore the stored case, and it compares
        ' against enum member names, which are all upper case.
        Dim lst As List(Of BLSHLOK_UI) = GetData(DLSHLOK_UI.GetAllWELMERIA_UI.Where(Function(x) x.UI_Type.ToUpper = uiTypeName)).ToList
        For Each item As BLSHLOK_UI In lst
            ' This runs after ToList on objects in memory, so the text lookup is never
            ' translated into the SQL query.
            item.dbDisplayName = BaseBusiness.GetDBString(item.dbDisplayName, item.dbDisplayName)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Get the data from table under the WELMERIA_UI by passing WELMERIA_UI Id 
    ''' </summary>
    ''' <param name="IdWELMERIA_UI">Id of the WELMERIA_UI row to fetch.</param>
    ''' <returns>Function returns the data from table under the WELMERIA_UI.</returns>
    Public Shared Function GetWELMERIA_UI(ByVal IdWELMERIA_UI As Long) As BLSHLOK_UI
        Dim q As BLSHLOK_UI = New BLSHLOK_UI
        ' FirstOrDefault returns Nothing when no row has this id.
        Return GetData(GetQuery.Where(Function(a) a.ID = IdWELMERIA_UI).Select(Function(a) a)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' This method returns the query over all data from table under the WELMERIA_UI.
    ''' </summary>
    ''' <returns>IQueryable Of WELMERIA_UI</returns>
    Private Shared Function GetQuery() As IQueryable(Of WELMERIA_UI)
        Return DLSHLOK_UI.GetAllWELMERIA_UI
    End Function

    ''' <summary>
    ''' Insert data in table under the WELMERIA_UI.
    ''' </summary>
    ''' <param name="pEntity">This parameter passes the data in table under the WELMERIA_UI.</param>
    ''' <returns>Function returns the value of inserted data in table under the WELMERIA_UI.</returns>
    Public Function InsertWELMERIA_UI(ByVal pEntity As BLSHLOK_UI, ByRef messageKey As String) As Long
        Dim entity As New WELMERIA_UI
        MapToLinqEntity(pEntity, entity)
        ' messageKey is assigned before the data-layer call runs.
        messageKey = "Added"
        Return DLSHLOK_UI.InsertWELMERIA_UI(entity)
    End Function ' InsertWELMERIA_UI

    ''' <summary>
    '''This Update data in table under the WELMERIA_UI.
    ''' </summary>
    ''' <param name="pEntity">This parameter passes the data in table under the WELMERIA_UI.</param>
    ''' <returns>Function returns the value of Update sample in table under the WELMERIA_UI.</returns>
    Public Function UpdateWELMERIA_UI(ByVal pEntity As BLSHLOK_UI, ByRef messageKey As String) As Long
        ' A new entity is filled from pEntity rather than loaded from the table.
        Dim entity As New WELMERIA_UI
        MapToLinqEntity(pEntity, entity)
        messageKey = "Updated"
        Return DLSHLOK_UI.UpdateWELMERIA_UI(entity)
    End Function ' UpdateWELMERIA_UI

    ''' <summary>
    '''This Delete data in table under the WELMERIA_UI.
    ''' </summary>
    ''' <param name="pId">Id of the WELMERIA_UI row to delete.</param>
    ''' <returns>Function returns the value of delete data in table under the WELMERIA_UI.</returns>
    Public Function DeleteWELMERIA_UI(ByVal pId As Integer) As Long
        Return DLSHLOK_UI.DeleteWELMERIA_UI(pId)
    End Function ' DeleteWELMERIA_UI


End Class ' BLSHLOK_UI
