Imports System.IO
Imports Ionic.Zip
Imports System.Runtime.Serialization
Imports BralaVex
Imports PI.WordReport
Imports DocumentFormat.OpenXml.Wordprocessing
Imports PI.Utilities.FileSystem

<Serializable>
<DataContract>
Public Class SPFTReportGeneration
    Inherits BaseBusiness

#Region "Properties"

    <DataMember> Public Property dbEntityId As Long
    <DataMember> Public Property dbEntityName As String
    <DataMember> Public Property dbEntityAddresses As String
    <DataMember> Public Property dbEntityDoorNo As String
    <DataMember> Public Property dbEntityFloor As String
    <DataMember> Public Property dbEntityBlock As String
    <DataMember> Public Property dbEntityPostalCode As String
    <DataMember> Public Property dbEntityLocation As String
    <DataMember> Public Property dbPlanningName As String
    <DataMember> Public Property dbProjectCode As String
    <DataMember> Public Property dbAffectedby As String
    <DataMember> Public Property dbInstallerName As String
    <DataMember> Public Property dbLicenseInstaller As String
    <DataMember> Public Property dbTermLiability As String
    <DataMember> Public Property dbDistributor As String
    <DataMember> Public Property dbSupplierNumber As String
    <DataMember> Public Property dbConsumerNumber As String
    <DataMember> Public Property dbRequestType As String
    <DataMember> Public Property dbInspectionType As String
    <DataMember> Public Property dbNaturaza As String
    <DataMember> Public Property dbGasType As String
    <DataMember> Public Property dbInspectionDate As Nullable(Of DateTime)
    <DataMember> Public Property dbInspectionTime As Nullable(Of DateTime)
    <DataMember> Public Property dbTechnicoId As Long
    <DataMember> Public Property dbTechnicoName As String
    <DataMember> Public Property dbLicenceNumber As String
    <DataMember> Public Property dbCriticalQuestions As List(Of QuestionAnswerDetails)
    <DataMember> Public Property dbNonCriticalQuestions As List(Of QuestionAnswerDetails)
    <DataMember> Public Property dbFluidUsed As String
    ''' <summary>
    ''' DataContractSerializer does not run constructors or initializers, so after deserialization
    ''' these lists can be Nothing when the member is absent. The question and recommendation lists
    ''' have no initializer at all.
    ''' </summary>
    <DataMember> Public Property dbFluidList As New List(Of FluidList)
    <DataMember> Public Property dbApplianceList As New List(Of Appliance)
    <DataMember> Public Property dbObservation As String
    <DataMember> Public Property dbRecommendations As List(Of Recommendations)
    <DataMember> Public Property dbScheduleId As Long
    <DataMember> Public Property dbProjectObjectCode As String
    <DataMember> Public Property dbClientID As Nullable(Of Integer)

    Private _dbResult As String

    <DataMember>
    Public Property dbResult As String
        Get
            Return _dbResult
        End Get
        Set(value As String)
            ' The stored value is the display text, not the code, so reading dbResult never
            ' returns "A", "P" or "F". Any other value, including already translated text, is
            ' stored unchanged.
            If value = "A" Then value = BaseBusiness.GetDBString("lbl_ResultApproved", "Aprovada")
            If value = "P" Then value = BaseBusiness.GetDBString("lbl_ResultPending", "Pendente")
            If value = "F" Then value = BaseBusiness.GetDBString("lbl_ResultFailed", "Reprovado")
            _dbResult = value
        End Set
    End Property

    <DataMember> Public Property dbScheduleCode As String

    <DataMember> Public Property dbInspectorStaticSignature As String

    Enum ReportOutputType
        PDF = 1
        DOCX = 2
    End Enum

#End Region

#Region "Methods"

    ''' <summary>
    ''' Mutates dataSource in place and returns the same list. Later conditional rows can read text
    ''' written by earlier ones, so the row order from the database matters.
    ''' </summary>
    Public Function PrpeareConditionalBookmarkValues(ByVal dc As BrareVio, ByVal templateId As Integer, ByVal dataSource As List(Of WELMERIA.MSWord.PlaceholdersParam)) As List(Of WELMERIA.MSWord.PlaceholdersParam)
        Dim conditionalBookMarks = dc.ConditionalBookMarks.Where(Function(a) a.RelatorioTemplateId_DormeVelRelatorioTemplate = templateId).ToList()
        Dim dataSourceData As New WELMERIA.MSWord.PlaceholdersParam
        Dim bookMarkData As New WELMERIA.MSWord.PlaceholdersParam
        Dim resultdata As New WELMERIA.MSWord.PlaceholdersParam
        Dim bookMarkaddedFromConditional As Boolean = False
        Dim result As String = String.Empty
        For Each conditionalBookMark In conditionalBookMarks
            dataSourceData = New WELMERIA.MSWord.PlaceholdersParam
            bookMarkData = New WELMERIA.MSWord.PlaceholdersParam
            dataSourceData = dataSource.Find(Function(x) x.Name = conditionalBookMark.ConditionalBookMark)
            bookMarkData = dataSource.Find(Function(x) x.Name = conditionalBookMark.BookMark)
            bookMarkaddedFromConditional = False
            result = String.Empty
            ' A bookmark absent from the data source gets a two-space placeholder in the hidden
            ' small style. It is appended even when the condition is false, so the template slot
            ' still resolves; an unknown operator leaves it out.
            If bookMarkData Is Nothing Then
                bookMarkData = New WELMERIA.MSWord.PlaceholdersParam
                bookMarkData.Name = conditionalBookMark.BookMark
                bookMarkData.Text = "  "
                bookMarkData.StyleName = "hiddentextsmall"
                bookMarkaddedFromConditional = True
            End If

            result = conditionalBookMark.Result

            ' Tokens are cut out with their delimiters, so "[#Qty#]" is looked up as a Name that
            ' includes "[#" and "#]". A token with no matching entry stays in the text literally,
            ' and every occurrence of a matched token is replaced.
            Dim sBetween = FindBookmarks(conditionalBookMark.Result, "[#", "#]")
            For Each strbook In sBetween
                resultdata = New WELMERIA.MSWord.PlaceholdersParam
                resultdata = dataSource.Find(Function(x) x.Name = strbook)
                If resultdata IsNot Nothing Then
                    result = result.Replace(strbook, resultdata.Text)
                End If
            Next

            Select Case conditionalBookMark.Conditon
                Case "!="
                    If dataSourceData.Text <> conditionalBookMark.CompareText Then
                        bookMarkData.Text = result
                    End If
                Case "="
                    If dataSourceData.Text = conditionalBookMark.CompareText Then
                        bookMarkData.Text = result
                    End If
                Case ">"
                    If dataSourceData.Text > conditionalBookMark.CompareText Then
                        bookMarkData.Text = result
                    End If
                Case "<"
                    If dataSourceData.Text < conditionalBookMark.CompareText Then
                        bookMarkData.Text = result
                    End If
                Case Else
                    ' For an existing bookmark this only drops the local reference. The entry
                    ' already in dataSource keeps its current text.
                    bookMarkData = Nothing
            End Select
            If bookMarkaddedFromConditional = True AndAlso bookMarkData IsNot Nothing Then
                dataSource.Add(bookMarkData)
            End If
        Next

        Return dataSource

    End Function

    ''' <summary>
    ''' Splits on single spaces only and takes the first token in each word. "Total [#Qty#] units"
    ''' gives ["[#Qty#]"]. "([#Qty#])" also gives "[#Qty#]". "[#a#],[#b#]" gives only "[#a#]", and a
    ''' token containing a space is never found.
    ''' </summary>
    Private Function FindBookmarks(ByVal strString As String, ByVal strStart As String, ByVal strEnd As String) As List(Of String)
        Dim strWords As String() = strString.Split(New [Char]() {" "c})

        Dim start As Integer
        Dim [end] As Integer
        Dim Result As List(Of String) = New List(Of String)

        For Each stemp As String In strWords
            If stemp.Contains(strStart) And stemp.Contains(strEnd) Then
                start = stemp.IndexOf(strStart, 0)
                [end] = stemp.IndexOf(strEnd, start)
                Result.Add(stemp.Substring(start, ([end] + strEnd.Length - start)))
            End If
        Next
        Return Result
    End Function

    Private Function PrepareUserEquipmentDetails(dc As BrareVio, technicoId As Integer) As List(Of UserEquipmentCustomTable)
        ' A null Removed flag counts as not removed. Validity dates are formatted as two-digit
        ' day, two-digit month and four-digit year separated by hyphens.
        Return dc.PI_UserEquipments.Where(Function(user) user.EmployeeId_DormeVelEmployeeBasics = technicoId AndAlso user.Removed.GetValueOrDefault(False) = False).Select(Function(user) _
                                                                                                                                                                     New UserEquipmentCustomTable With {
                                                                                                                                                                         .EquipmentTypeDescription = user.DormeVelEquipmentSerialNumber.DormeVelEquipmentType.EquipmentDescription,
                                                                                                                                                                         .Marca = user.DormeVelEquipmentSerialNumber.Marca,
                                                                                                                                                                         .Modelo = user.DormeVelEquipmentSerialNumber.Modelo,
                                                                                                                                                                         .SerialNumber = user.DormeVelEquipmentSerialNumber.SerialNumber,
                                                                                                                                                                         .Code = user.DormeVelEquipmentSerialNumber.Code,
                                                                                                                                                                         .ValidFrom = Format(user.DormeVelEquipmentSerialNumber.ValidFrom, "dd-MM-yyyy"),
                                                                                                                                                                         .ValidTo = Format(user.DormeVelEquipmentSerialNumber.ValidThru, "dd-MM-yyyy")
                                                                                                                                                                     }).ToList()
    End Function

    Private Function Format_RiskFactorTable(ByVal executionId As Long) As DataTable

        Dim tblflags As DataTable = New DataTable()
        tblflags.Columns.Add("Column 1")
        tblflags.Columns.Add("Column 2")
        tblflags.Columns.Add("Column 3")

        Dim _Critcombi As BLCED_CriticalCombination = New BLCED_CriticalCombination()
        Dim addrow As DataRow = tblflags.NewRow()
        Dim _rowgroup As String = String.Empty
        Try

            Dim _criticalList As List(Of RiskFactorCustomTable) = _Critcombi.GetCriticalCombinationRecomandations(0, executionId)
            For Each [single] As RiskFactorCustomTable In _criticalList

                ' A header row is written whenever Category differs from the previous item, so the
                ' list must arrive grouped by category. A category that reappears later gets a
                ' second header. A first item with an empty or Nothing Category gets no header,
                ' because Nothing equals "" in VB.
                If _rowgroup <> [single].Category Then
                    addrow = tblflags.NewRow()
                    addrow(0) = [single].Group
                    addrow(1) = [single].Category
                    addrow(2) = [single].SortOrder
                    tblflags.Rows.Add(addrow)
                    _rowgroup = [single].Category
                End If
                If Not String.IsNullOrEmpty([single].Comment) Then
                    ' Comment rows leave the first column blank so they read as details under the
                    ' preceding category header.
                    addrow = tblflags.NewRow()
                    addrow(0) = String.Empty
                    addrow(1) = [single].Comment
                    addrow(2) = [single].SortOrder
                    tblflags.Rows.Add(addrow)
                End If
            Next
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
        Return tblflags
    End Function

    Public Function CertificatePrintingDownload(ByVal strFiles As String(), ByVal printWithDuplicate As Boolean) As String
        Try
            ' Output goes under the current user's system temp folder, not a caller-chosen
            ' location.
            Dim tmpPath As String = Path.GetTempPath()
            Dim sFolder = New WelmeriaPDFGenerate().CombineMultiplePDFsToTemp(strFiles.ToArray(), tmpPath, printWithDuplicate)
            Return sFolder
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Ger Place holder Values 
    ''' </summary>
    Public Function GetContractPlaceHolderValues() As DataTable
        Dim table As DataTable
        Dim BLAdo As New DLADOConnection
        If BLAdo.OpenConnection Then
            Dim selectCommand As String = ""
            selectCommand = String.Format("select * from [PI_vwContractColumns]")
            Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(selectCommand, BLAdo.m_dbConnection)
            cmd.CommandType = CommandType.Text

            Dim paramIsDelete As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter()
            paramIsDelete.ParameterName = "@isDeleted"
            paramIsDelete.Direction = ParameterDirection.Output
            paramIsDelete.DbType = DbType.Boolean

            cmd.Parameters.Add(paramIsDelete)
            table = BLAdo.ExecuteCommand(cmd)
        Else
            table = New DataTable
        End If
        Return table
    End Function

#End Region


End Class
