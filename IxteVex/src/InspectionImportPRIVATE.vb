' Two protected checks for an inspection file import: one rejects a loaded table when any row has
' a blank "Campo" value, and the other looks for earlier imports of the same file. The duplicate
' check counts stored imports whose file code contains the given name, ignoring case. When any
' exist, it builds a message with the latest import's date and time, plus the importer's name when
' one can be found. The two methods share no state, and each opens its own data context.
Imports BralaVex
Imports System.Data.OleDb
Imports WELMERIA.Notifications
Imports WELMERIA.Web.Libraries
Imports System.Web

Imports LORLARIA.Utilities
Imports WELMERIA.Utilities

Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports LORLARIA.Connector

Imports LORLARIA.Logging.Logger
Imports LORLARIA.Logging

Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness

#Region "'Private functions'"


    ''' <summary>
    ''' This function is used to check Valid File Format
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns>false if invalid file format or true</returns>
    ''' <remarks></remarks>
    Protected Function ValidFileFormat(ByVal fileName As String, ByVal dtData As DataTable) As Boolean
        Dim blnValid As Boolean
        ' The table is valid only when this count is zero, and a table with no rows passes; the
        ' fileName argument is not used.
        Dim numRows As Integer = dtData.AsEnumerable().Where(Function(IT) IT("Campo").ToString().Trim = "").Count

        If numRows > 0 Then
            blnValid = False
        Else
            blnValid = True
        End If

        Return blnValid
    End Function

    ''' <summary>
    '''  This function is used to check duplicate file 
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="errorMessage"></param>
    ''' <returns>count</returns>
    ''' <remarks></remarks>
    Protected Function ImportFileExist(ByVal filename As String, ByRef errorMessage As String) As Integer
        Try
            Dim oContext As New BrareVio
            ' Matching is by substring, so "insp_01" also matches a stored code such as
            ' "OLD_INSP_01.xlsx".
            Dim count As Integer = (From IM In oContext.PI_INSP_IMPORTs Where IM.FileCode.ToLower.Contains(filename.ToLower)).Count()
            If count > 0 Then
                ' Joining to the employee table gives the name of the user who made the most
                ' recent matching import.
                Dim ObjFileDetailsInfo = (From IM In oContext.PI_INSP_IMPORTs
                                         Join EB In oContext.DormeVelEmployeeBasics On IM.CreatedUserId Equals EB.EmployeeId
                                         Where IM.FileCode.ToLower.Contains(filename.ToLower)
                                         Order By IM.CreatedDate Descending Select CreatedDate = IM.CreatedDate, EmployeeName = EB.EmployeeName).FirstOrDefault


                If ObjFileDetailsInfo IsNot Nothing Then
                    errorMessage = GetDBString("msg_ImportDuplicateFile", "Ficheiro já importado no dia") + " " + ObjFileDetailsInfo.CreatedDate.Date + ", " + ObjFileDetailsInfo.CreatedDate.ToString("HH:mm") + " " + GetDBString("msg_By", "por") + " " + ObjFileDetailsInfo.EmployeeName
                Else
                    ' This path runs when the creator has no employee record, so the message
                    ' carries only the date and time.
                    Dim lastCreatedDate = (From IM In oContext.PI_INSP_IMPORTs
                                           Where IM.FileCode.ToLower.Contains(filename.ToLower)
                                           Order By IM.CreatedDate Descending Select IM.CreatedDate).FirstOrDefault
                    errorMessage = GetDBString("msg_ImportDuplicateFile", "Ficheiro já importado no dia") + " " + lastCreatedDate.Date + ", " + lastCreatedDate.ToString("HH:mm")
                End If

            End If

            ' A count above zero signals a duplicate, and errorMessage is left unchanged when the
            ' count is zero.
            Return count
        Catch ex As Exception
            'log exception here
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            ' Any failure is logged and passed on to the caller.
            Throw
        End Try

    End Function

#End Region


End Class
