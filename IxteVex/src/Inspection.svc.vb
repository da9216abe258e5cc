' Updates a client entity's NIF and ERP client code, and looks up an establishment by ID. Web
' faults pass straight to the caller; any other error in the entity update is logged and
' swallowed.
Imports PI.UTC
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Runtime.Caching
Imports BralaVex
Imports IxteVex.Inspection
Imports PI.TranslationLayer
Imports PI.Business
Imports PI.Data
Imports PI.Connector.BL_DataQueryIO
Imports PI.Connector
Imports PI.Logging
Imports System.Transactions
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Office2013.Word
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports System.Data.SqlClient
Imports DocumentFormat.OpenXml.Office.CoverPageProps
Imports Ionic.Zip
Imports System.Web
Imports PI.WordReport
Imports SHLOK.Utilities
Imports SHLOK.Web.Libraries

Partial Public MustInherit Class InspectionPRIVATE : Inherits BaseBusiness

    ''' <summary>
    ''' Returns the result of UpdatePIEntity, or 0 when a non-web-fault exception occurs, since ent
    ''' keeps its default.
    ''' </summary>
    Friend Function UpdateEntity(ByVal entityId As Long, ByVal entityNIF As String, ByVal erp_ClientCode As String, clientId As Integer, productid As Integer) As Long
        Dim ent As Long
        'Check if exist old entity with same nif as new one

        Try
            Dim p_NewEntity As Nullable(Of Long)
            Dim returnMessage As String = String.Empty
            Dim returnCode As String = String.Empty

            Using oQuery As New Data.BrareVio
                ' Only entities whose type is "C" are matched; with no match the nullable stays
                ' without a value and entityId is kept.
                p_NewEntity = (From EN In oQuery.PI_Entities Join ET In oQuery.PI_EntityTypes On EN.ID_PI_EntityType Equals ET.ID Where EN.NIF = entityNIF AndAlso ET.EntityType = "C" Select EN.ID).FirstOrDefault()

                If p_NewEntity.HasValue Then

                    If (p_NewEntity > 0) Then
                        If (p_NewEntity <> entityId) Then
                            ' For example, if entityId 10 is passed and client entity 7 already
                            ' holds this NIF, the update is applied to 7 instead.
                            entityId = p_NewEntity.Value
                        End If
                    End If
                End If
            End Using

            ' An unknown ID yields Nothing here, so the assignment below raises; the general Catch
            ' then logs it and 0 is returned.
            Dim o_bl_Entity As BLEntity = (From i In New BLEntity().GetPIEntity(entityId)).SingleOrDefault

            o_bl_Entity.dbNIF = entityNIF
            o_bl_Entity.dbErp_ClientCode = erp_ClientCode ' filled the ERP clientCode

            ent = o_bl_Entity.UpdatePIEntity(o_bl_Entity, returnMessage, returnCode, clientId, productid)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            'log any other exception
            Logger.ErrorLog(ex)
        End Try

        Return ent
    End Function

    ''' <summary>
    ''' Get establishment based on establishment ID.
    ''' </summary>
    ''' <param name="pEstablihmentiD">Mandatory.</param>
    Protected Function GetEstablishmentValues_IPAD(pEstablihmentiD As Object) As BLEstablishment
        Try
            Dim oNewEstablishment As New BLEstablishment
            ' CLng raises on a non-numeric argument; when no establishment matches, Nothing is
            ' returned.
            Return (From c In oNewEstablishment.GetEstablishment(CLng(pEstablihmentiD))).FirstOrDefault
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
