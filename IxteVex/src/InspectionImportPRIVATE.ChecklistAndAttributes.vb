' Finds the checklist configuration that matches a request type, nature and inspection flags, and
' saves brand and model attribute values for an inspection record. GetProductChecklist filters
' PI_ChecklistManagements through the given data context and maps the first matching row into a
' BLChecklistManagement. InsertObjectAttributes walks a key/value dictionary and saves each
' non-empty BRAND or MODEL value through BLPIObjectAttributes, writing the returned ids onto the
' passed data object.
Imports IxteVex.InspectionImportSession
Imports BralaVex
Imports System.Runtime.Caching
Imports System.Transactions
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq.Mapping
Imports PI.WordReport
Imports PI.Connector
Imports PI.TranslationLayer
Imports WELMERIA.Utilities
Imports System.Linq.Expressions
Imports WELMERIA.Notifications.Base
Imports TaskManager
Imports System.ServiceModel
Imports Ionic.Zip
Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness


#Region "Methods & Helpers"

    ''GetProductChecklist
    ''Identify Product Checklist
    Protected Function GetProductChecklist(dc As BrareVio, requestTypeId As Long?, naturezaId As Long?, newInspection As Boolean, reInspection As Boolean) As BLChecklistManagement
        Try

            ' This instance is replaced by the query result, so the caller gets Nothing, not an
            ' empty object, when no row matches.
            Dim checklist As New BLChecklistManagement

            ' A missing nature becomes 0, so only rows stored with nature 0 match.
            If naturezaId Is Nothing Then naturezaId = 0
            ' All four filters must match; when several rows match, only the first one is used.
            checklist = (From a In dc.PI_ChecklistManagements Where a.ID_PI_RequestType = requestTypeId AndAlso a.NaturezaId_DormeVelMastNatureza = naturezaId AndAlso a.NewInspection = newInspection AndAlso a.ReInspection = reInspection Select New BLChecklistManagement With {.dbID = a.ID, .ProductName = a.PI_TblMasterServiceType.ProductCode, .dbPrice = a.PI_TblMasterServiceType.UnitPrice, .dbNaturezaId = a.NaturezaId_DormeVelMastNatureza, .dbRequesttypeId = a.ID_PI_RequestType, .dbNewInpsection = a.NewInspection, .dbReInpsection = a.ReInspection, .dbChecllistId = CLng(a.ServiceTypeId_DormeVelMastServiceType), .dbServiceTypeID = CLng(a.PIServiceTypeId_PI_tblMasterServiceType)}).FirstOrDefault

            Return checklist

        Catch ex As Exception
            ' Nothing is also the result when no row matches, so a caller cannot tell a failure
            ' from an empty result.
            Logger.ErrorLog(ex)
            Return Nothing
        End Try
    End Function
#End Region

#Region "Save Data"
    Protected Function InsertObjectAttributes(ByRef pData As BLInspectionData, dictValues As Dictionary(Of String, String)) As Integer

        Dim attributes As New BLPIObjectAttributes
        ' One logViewer string is passed to every save call in the loop.
        Dim logViewer As String = String.Empty
        Try
            ' Keys are compared with the enum names, such as "BRAND"; any other key is ignored.
            For Each item In dictValues
                Select Case item.Key
                    Case BLPIObjectAttributes.ObjectAttributesType.BRAND.ToString()
                        If Not item.Value = String.Empty Then
                            ' An empty value skips the save, so the id already on pData stays
                            ' unchanged.
                            pData.dbID_PI_ObjectBrand = attributes.SaveObjectAttributesInternalTables(pData.dbCreatorUserId, String.Empty, item.Value, BLPIObjectAttributes.ObjectAttributesType.BRAND, logViewer)
                        End If
                    Case BLPIObjectAttributes.ObjectAttributesType.MODEL.ToString()
                        If Not item.Value = String.Empty Then
                            pData.dbID_PI_ObjectModel = attributes.SaveObjectAttributesInternalTables(pData.dbCreatorUserId, String.Empty, item.Value, BLPIObjectAttributes.ObjectAttributesType.MODEL, logViewer)
                        End If
                End Select
            Next
        Catch ex As Exception
            ' A failed save is reported as -1; the success path returns 0.
            Logger.ErrorLog(ex)
            Return -1
        End Try
    End Function

#End Region


#Region "Update Data"

#End Region



End Class
