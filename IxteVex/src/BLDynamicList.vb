Imports System.Data.SqlClient
Imports System.IO
Imports System.Globalization
Imports System.Drawing.Color
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports BralaVex
Imports PI.TranslationLayer

''' <summary>
''' Business layer for configurable list screens. Each list code is mapped through the PI_Lists
''' table to a stored procedure name, and user filters are turned into a WHERE fragment. The
''' procedure is then called with the parameters it actually declares. The paging, archive, PDF and
''' async paths each repeat this lookup-then-execute pattern. The Excel export reuses the paging
''' method. The task listings build FormulaSql filter entries and hand them to the paging method.
''' </summary>
Public Class BLDynamicList
    Inherits BaseBusiness

#Region " --- Enum --- "

    ''' <summary>
    ''' Fixed numeric codes for the known lists, numbered 1 through 10; the query methods in this
    ''' class take the list code as a string matched against PI_Lists.ListCode.
    ''' </summary>
    Enum enmListCode
        PROJECTSLIST = 1
        DGEGSTATISTICS = 2
        DASHBOARDOPERATIONAL = 3
        PROJECTGROUPLIST = 4
        LIFTVALIDITYOUTOFDATE = 5
        LIFTNOTIFIEDINSPECTION = 6
        PROJECTSSUBLIST = 7
        INVOICEGENERATIONLIST = 8
        INSPECTIONHISTORY = 9
        BACKUPHISTORY = 10
    End Enum


#End Region

#Region "Constant"
    ''' <summary>
    ''' Single-letter codes that filter DataType values are compared against after upper-casing and
    ''' trimming, so "t " matches L_Text. Any other code, such as the X the task listings use, falls
    ''' through to the branch that only honours FormulaSql.
    ''' </summary>
    Const L_Text As String = "T"
    Const L_Date As String = "D"
    Const L_Time As String = "H"
    Const L_Number As String = "N"
    Const L_List As String = "L"
#End Region

    ''' <summary>
    ''' Method to export DynamicList data to an Excel file
    ''' </summary>
    ''' <returns>The file path</returns>
    Public Function GetDynamicListExportToExcel(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal listCode As String, ByVal strCommonFilter As String, ByVal lstFilter As List(Of BLListFilterColumns), ByVal sorting As String, ByVal groupBy As String) As String
        ' Holds names of helper columns that are dropped from the sheet. They are collected here
        ' and removed only after the rename loop, because removing a column while For Each walks
        ' dsData.Columns would change the collection being enumerated and throw.
        Dim lstChangedColumns As New List(Of String)
        ' Created outside the Try so the Finally block can dispose the package on every exit,
        ' including a failed query, a failed rename or a failed save.
        Dim objPackage As ExcelPackage = New ExcelPackage()
        Try
        Dim objExcel As ExportExcel = New ExportExcel()
        Dim strFilePath As String = String.Empty
        ' A single worksheet named DataList receives the whole list; there is no paging or
        ' splitting into several sheets.
        Dim objWorkSheet = objPackage.Workbook.Worksheets.Add("DataList")
        ' Reuses the paging method with pageIndex 0, pageSize 0 and a literal 0 for the ByRef
        ' record count, whose returned value is discarded. The optional arguments keep their
        ' defaults, so the user is treated as internal. The table therefore has already been
        ' through the grid-column step, which prefixes hidden columns with hdn_ and strips
        ' MERGEROW_ from names.
        Dim dsData As DataTable = GetDynamicListPagingData(clientId, languageId, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy, 0, 0, 0).Tables(0)

        objPackage.Workbook.Properties.Author = "SHLOKLABS"

        For Each objColumn In dsData.Columns
            ' Uses Contains, not StartsWith, so a column with hdn_ anywhere in its name is
            ' dropped. Every other column is renamed to whatever GetDBString returns for it, with
            ' the column name passed as both arguments. Renaming during the loop is allowed
            ' because it changes no membership of the collection.
            If objColumn.ColumnName.ToString().Contains("hdn_") Then
                lstChangedColumns.Add(objColumn.ColumnName)
            Else
                objColumn.ColumnName = GetDBString(objColumn.ColumnName, objColumn.ColumnName)
            End If
        Next

        ' Removal happens here, after enumeration has finished, one name at a time from the list
        ' gathered above.
        For Each col As String In lstChangedColumns
            dsData.Columns.Remove(col)
        Next

        ' When every column was hidden, nothing is written. An empty DataList sheet is still saved
        ' and its path returned.
        If dsData.Columns.Count > 0 Then
            ' Writes column names into row 1 and data rows from row 2 down, with columns laid out
            ' left to right from column A in DataTable order.
            objWorkSheet.Cells("A1").LoadFromDataTable(dsData, True)

            ' One-based worksheet column index kept in step with the DataTable column order. It
            ' works because LoadFromDataTable placed the first column in column A and each next
            ' column one to the right.
            Dim objColoumnValue As Integer = 0
            For Each col In dsData.Columns
                objColoumnValue += 1
                ' Only columns whose type is DateTime get a day/month/year hour:minute display
                ' format. The range spans rows 1 to Rows.Count + 1, so with 40 data rows it covers
                ' rows 1 to 41, header cell included. The header holds text, so the format does
                ' not change it.
                If dsData.Columns(col.ColumnName).DataType.ToString() = "System.DateTime" Then
                    Using range As ExcelRange = objWorkSheet.Cells(1, objColoumnValue, dsData.Rows.Count + 1, objColoumnValue)
                        range.Style.Numberformat.Format = "dd/MM/yyyy HH:mm"
                    End Using
                End If
            Next
            ' Styles only the header row across all written columns: bold black text on a solid
            ' dark gray fill.
            Using range As ExcelRange = objWorkSheet.Cells(1, 1, 1, dsData.Columns.Count)
                range.Style.Font.Bold = True
                range.AutoFitColumns()
                range.Style.Fill.PatternType = ExcelFillStyle.Solid
                range.Style.Fill.BackgroundColor.SetColor(DarkGray)
                range.Style.Font.Color.SetColor(Black)
            End Using
        End If
        ' The file goes into the system temp folder under a new GUID name plus .xlsx, so
        ' concurrent exports never share a file. Nothing here deletes it; whoever receives the
        ' returned path is responsible for removing it.
        strFilePath = System.IO.Path.GetTempPath()
        strFilePath = String.Format("{0}{1}{2}", strFilePath, Guid.NewGuid().ToString(), ".xlsx")
        Dim fi As FileInfo = New FileInfo(strFilePath)

        ' SaveAs writes the package to disk before the path is returned. The Finally block still
        ' disposes the package after the Return.
        objPackage.SaveAs(fi)

        Return strFilePath
        Finally
            objPackage.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Method to get DynamicList paging Data
    ''' </summary>
    ''' <returns></returns>
    Public Function GetDynamicListPagingData(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal listCode As String, ByVal strCommonFilter As String, ByVal lstFilter As List(Of BLListFilterColumns), ByVal sorting As String, ByVal groupBy As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, Optional isViewAll As Integer = 0, Optional ByVal isExternalUser As Boolean = False, Optional ByVal attributeId As Integer = 0, Optional ByVal isExportToExcel As Boolean = False, Optional ByVal ProductId As Long = 0) As DataSet
        ' Initialize conection object
        Dim objConn As DLADOConnection = New DLADOConnection()
        Dim dtData As DataSet = New DataSet()
        Dim dtNewData As New DataTable()
        ' Flow when the connection opens: resolve the list's stored procedure, translate lstFilter
        ' into strWhere, read the procedure's declared parameters, call it with the matching ones,
        ' then reconcile result columns with the user's grid settings. If the connection does not
        ' open, the empty DataSet created above is returned and recordCount is left untouched.
        If objConn.OpenConnection Then
            Dim sql As String = ""
            Dim spName As String = ""
            ' The first lookup only accepts a PI_Lists row owned by this client. The
            ' client-independent row, whose client column is NULL, is consulted only when this
            ' lookup returns nothing.
            sql = String.Format("SELECT StoredProcedure FROM PI_Lists WHERE ListCode = @listCode AND (ClientID_DormeVelClientBasic = @clientId)")
            ' This change is made to pull reports specific to verticals.
            If verticalId > 0 Then
                ' With a positive verticalId, rows for that vertical or rows with no vertical both
                ' qualify. With 0 or a negative value the vertical is not considered at all.
                sql &= String.Format(" AND (ID_Verticals = @verticalId OR ID_Verticals is null) ")
            End If
            Dim cmdList As SqlCommand = New SqlCommand(sql, objConn.m_dbConnection)
            ' Values are sent as SqlCommand parameters, not spliced into the text. @verticalId is
            ' added only in the same case that put it into the SQL, keeping the query and its
            ' parameter list in step.
            cmdList.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = listCode
            cmdList.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            If verticalId > 0 Then
                cmdList.Parameters.Add("@verticalId", SqlDbType.Int).Value = verticalId
            End If
            cmdList.CommandType = CommandType.Text
            Dim reader As SqlDataReader = cmdList.ExecuteReader()
            ' Computed before the reader result is examined and passed later as
            ' @businessverticalId, but only when the procedure declares that parameter.
            Dim lstBusinessVerticalId = GetBusinessVerticals(clientId, verticalId)
            ' This change is made to pull reports specific to verticals.
            If reader IsNot Nothing AndAlso reader.HasRows = True Then
                ' Every row read overwrites sql and spName, so if several rows match, the last one
                ' read wins. sql gets the name in square brackets for execution, which tolerates
                ' spaces and reserved words. spName keeps the bare name, because that is how
                ' INFORMATION_SCHEMA stores SPECIFIC_NAME.
                Do While reader.Read()
                    ' Getting This Lists SP Name                        
                    sql = String.Format("[" + reader(0) + "]")
                    spName = String.Format(reader(0))
                Loop
            Else
                ' Fallback to the shared definition, looked up by list code alone. The vertical
                ' condition is not applied on this path.
                sql = String.Format("SELECT StoredProcedure FROM PI_Lists WHERE ListCode = @listCode AND (ClientID_DormeVelClientBasic IS NULL)")
                cmdList = New SqlCommand(sql, objConn.m_dbConnection)
                cmdList.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = listCode
                cmdList.CommandType = CommandType.Text
                ' The first reader must be closed before the second command runs on the same
                ' connection. A connection allows only one open reader unless multiple active
                ' result sets are enabled.
                reader.Close()
                reader = cmdList.ExecuteReader()
                Do While reader.Read()
                    ' Getting This Lists SP Name                        
                    sql = String.Format("[" + reader(0) + "]")
                    spName = String.Format(reader(0))
                Loop
            End If
            ' Closed here so the parameter query below can use the connection.
            reader.Close()

            ' Prepare Filter String
            Dim strWhere As String = String.Empty
            Dim strCondition As String = String.Empty

            ' strWhere collects one " AND condition" fragment per usable filter. It is empty when
            ' no filter applies and otherwise starts with " AND ", for the procedure to append to
            ' its own WHERE clause.
            If lstFilter IsNot Nothing Then
                For Each filter In lstFilter
                    ' Entries that are Nothing, or whose ColumnValue is Nothing or prints as an
                    ' empty string, are skipped. DataType must be non-null, since it is
                    ' upper-cased and trimmed to pick the branch.
                    If filter IsNot Nothing AndAlso filter.ColumnValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(filter.ColumnValue.ToString()) Then
                        ' Initialize empty condition
                        strCondition = String.Empty

                        ' Text filters recognise Contains, StartsWith, EndsWith, Exact and
                        ' NotEquals; Equals is not among them. Any other condition leaves
                        ' strCondition empty and the filter is silently dropped. For Contains with
                        ' the value it's, the fragment becomes LIKE '%it''s%'.
                        If filter.DataType.ToUpper().Trim() = L_Text Then
                            ' In case of database entries we will get number value of conditions
                            If filter.FilterCondition = Functions.enmFilterConditions.Contains Then
                                strCondition = " LIKE '%" & SqlText(filter.ColumnValue) & "%'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.StartsWith Then
                                strCondition = " LIKE '" & SqlText(filter.ColumnValue) & "%'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.EndsWith Then
                                strCondition = " LIKE '%" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Exact Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                ' ColumnName is inserted as written, so it must be a column or
                                ' expression that the procedure's query can resolve where strWhere
                                ' is used.
                                strWhere &= " AND " & filter.ColumnName & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Date Then
                            ' Dates are compared as text after CONVERT style 111, which renders
                            ' yyyy/mm/dd. ColumnValue and ColumnValueTo must use that same form so
                            ' that =, <, > and Between order correctly. Between includes both
                            ' ends, and the time of day is ignored.
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between '" & SqlText(filter.ColumnValue) & "' AND '" & SqlText(filter.ColumnValueTo) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND CONVERT(varchar(10)," & filter.ColumnName & ", 111)" & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Time Then
                            ' CONVERT style 108 renders hh:mi:ss and varchar(5) keeps only hh:mi.
                            ' A value such as 09:30 is therefore compared against hour and minute,
                            ' with seconds ignored. Values need two-digit hours for the text
                            ' comparison to order correctly.
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between '" & SqlText(filter.ColumnValue) & "' AND '" & SqlText(filter.ColumnValueTo) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND CONVERT(varchar(5)," & filter.ColumnName & ", 108)" & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Number Then
                            ' SqlNumber parses each value as an invariant-culture decimal, so 2.5
                            ' stays 2.5. A non-numeric value throws a FormatException out of this
                            ' method rather than being dropped like an unknown condition.
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between " & SqlNumber(filter.ColumnValue) & " AND " & SqlNumber(filter.ColumnValueTo)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                strCondition = filter.ColumnValue
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND " & filter.ColumnName & strCondition
                            End If

                        ElseIf filter.DataType.ToUpper().Trim() = L_List Then
                            ' List comparisons wrap the column in Isnull(...,0), so a NULL column
                            ' counts as 0. Filtering Equals 0 also returns rows where the column
                            ' is NULL, and NotEquals 0 excludes them.
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = " & SqlListValue(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> " & SqlListValue(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                ' For lists, FormulaSql appends ColumnValue as a whole condition
                                ' without the column name. It leaves strCondition empty, so the
                                ' Isnull step just below is skipped for that entry.
                                strWhere &= " AND " & filter.ColumnValue
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND Isnull(" & filter.ColumnName & ",0)" & strCondition
                            End If
                        Else
                            ' Any other DataType code, such as the X set by the task listings, is
                            ' honoured only with FormulaSql. ColumnValue is then taken as a
                            ' complete condition and ColumnName is not used.
                            If filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                strWhere &= " AND " & filter.ColumnValue
                            End If
                        End If
                    End If
                Next
            End If
            ' Create command object
            Dim objCommand = New SqlCommand("SELECT parameter_name FROM INFORMATION_SCHEMA.parameters WHERE SPECIFIC_NAME = @spName", objConn.m_dbConnection)
            ' Reads the names of the procedure's declared parameters so the call below sends only
            ' those, since SQL Server rejects a call that passes an undeclared parameter. Matching
            ' uses List.Contains, which is case-sensitive. A procedure declaring @ClientId rather
            ' than @clientId would therefore not receive the client id.
            objCommand.Parameters.Add("@spName", SqlDbType.NVarChar).Value = spName
            Dim dtParams = objConn.ExecuteCommand(objCommand)

            Dim lstParams = (From dr As DataRow In dtParams.Rows
                             Select ParameterName = dr(0).ToString()).ToList()
            ' Reuses objCommand for the real call: the bracketed name is executed as a stored
            ' procedure on the same connection.
            objCommand = New SqlCommand(sql, objConn.m_dbConnection)
            objCommand.CommandType = CommandType.StoredProcedure

            ' Set time out to 90 seconds
            objCommand.CommandTimeout = 90

            ' Add Parameters required
            If lstParams.Contains("@clientId") Then
                ' Each block below binds one known parameter name to a value from this call, and
                ' one argument can feed several names. userId fills @userId and @InspectorID.
                ' ProductId fills @checklistId, @ActivityId and @ProductId. attributeId fills
                ' @ScheduleId, @ParentAgendamentorId and @attributeId.
                objCommand.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            End If

            If lstParams.Contains("@userId") Then
                objCommand.Parameters.Add("@userId", SqlDbType.Int).Value = userId
            End If

            If lstParams.Contains("@InspectorID") Then
                objCommand.Parameters.Add("@InspectorID", SqlDbType.Int).Value = userId
            End If
            If lstParams.Contains("@checklistId") Then
                objCommand.Parameters.Add("@checklistId", SqlDbType.Int).Value = ProductId
            End If
            If lstParams.Contains("@ScheduleId") Then
                objCommand.Parameters.Add("@ScheduleId", SqlDbType.Int).Value = attributeId
            End If
            If lstParams.Contains("@ParentAgendamentorId") Then
                objCommand.Parameters.Add("@ParentAgendamentorId", SqlDbType.Int).Value = attributeId
            End If
            If lstParams.Contains("@ActivityId") Then
                objCommand.Parameters.Add("@ActivityId", SqlDbType.BigInt).Value = ProductId
            End If
            If lstParams.Contains("@commonFilter") Then
                objCommand.Parameters.Add("@commonFilter", SqlDbType.NVarChar).Value = strCommonFilter
            End If
            If lstParams.Contains("@status") Then
                objCommand.Parameters.Add("@status", SqlDbType.NVarChar).Value = ""
            End If
            If lstParams.Contains("@strWhere") Then
                objCommand.Parameters.Add("@strWhere", SqlDbType.NVarChar).Value = strWhere
            End If
            If lstParams.Contains("@strSort") Then
                objCommand.Parameters.Add("@strSort", SqlDbType.NVarChar).Value = sorting
            End If
            If lstParams.Contains("@strGroupBy") Then
                objCommand.Parameters.Add("@strGroupBy", SqlDbType.NVarChar).Value = groupBy
            End If
            If lstParams.Contains("@pageSize") Then
                objCommand.Parameters.Add("@pageSize", SqlDbType.Int).Value = pageSize
            End If
            If lstParams.Contains("@pageIndex") Then
                objCommand.Parameters.Add("@pageIndex", SqlDbType.Int).Value = pageIndex
            End If
            If lstParams.Contains("@ProductId") Then
                objCommand.Parameters.Add("@ProductId", SqlDbType.Int).Value = ProductId
            End If
            If lstParams.Contains("@businessverticalId") Then
                ' The business vertical value worked out before the lookup result was read is sent
                ' as BigInt.
                objCommand.Parameters.Add("@businessverticalId", SqlDbType.BigInt).Value = lstBusinessVerticalId
            End If
            If lstParams.Contains("@BulkInsepction") Then
                objCommand.Parameters.Add("@BulkInsepction", SqlDbType.BigInt).Value = isViewAll
            End If
            If lstParams.Contains("@isExternalUser") Then
                objCommand.Parameters.Add("@isExternalUser", SqlDbType.Bit).Value = isExternalUser
            End If
            If lstParams.Contains("@IsTemplate") Then
                objCommand.Parameters.Add("@IsTemplate", SqlDbType.Bit).Value = isExternalUser
            End If
            If lstParams.Contains("@IsProInspectorFormate") Then
                objCommand.Parameters.Add("@IsProInspectorFormate", SqlDbType.Bit).Value = isExportToExcel
            End If
            If lstParams.Contains("@isShowClosedActivity") Then
                objCommand.Parameters.Add("@isShowClosedActivity", SqlDbType.Bit).Value = isExternalUser
            End If
            If lstParams.Contains("@IsShowClosedInspection") Then
                objCommand.Parameters.Add("@IsShowClosedInspection", SqlDbType.Bit).Value = isExternalUser
            End If
            If lstParams.Contains("@ShowDownloadedInspection") Then
                objCommand.Parameters.Add("@ShowDownloadedInspection", SqlDbType.Bit).Value = 0
            End If
            If lstParams.Contains("@IsClosedBulkSchedule") Then
                objCommand.Parameters.Add("@IsClosedBulkSchedule", SqlDbType.Bit).Value = isExternalUser
            End If
            If lstParams.Contains("@attributeId") Then
                objCommand.Parameters.Add("@attributeId", SqlDbType.Int).Value = attributeId
            End If
            If lstParams.Contains("@ViewAll") Then
                ' @ViewAll is a bit, so any non-zero isViewAll, for example 2, becomes True.
                ' @BulkInsepction above receives the raw integer instead.
                Dim pinViewAll = If(isViewAll = 0, False, True)
                objCommand.Parameters.Add("@ViewAll", SqlDbType.Bit).Value = pinViewAll
            End If

            ' Output Parameter
            Dim recordCountParam As SqlParameter = New SqlParameter()
            ' Unlike the parameters above, @recordCount is added unconditionally. Every procedure
            ' reached through this method must therefore declare it as an output parameter.
            recordCountParam.ParameterName = "@recordCount"
            recordCountParam.Direction = ParameterDirection.Output
            recordCountParam.DbType = DbType.Int64
            objCommand.Parameters.Add(recordCountParam)

            ' Execute the list data stored procedure
            dtData = objConn.ExecuteCommands(objCommand)
            ' Read only after ExecuteCommands has run the procedure, because output parameter
            ' values are filled in when execution completes.
            recordCount = Convert.ToInt64(recordCountParam.Value)

            ' External users skip grid-column reconciliation entirely. Their result keeps any
            ' MERGEROW_ prefixes and no column is renamed with hdn_.
            If Not isExternalUser Then
                ' --- Assign Localization column names to the result columns start ----
                Dim objBLColumnsTemp As BLGridColumns = New BLGridColumns()
                Dim lstColumnTemp As List(Of BLGridColumns) = New List(Of BLGridColumns)()
                Dim lstChangeHeaders As List(Of BLGridColumns) = New List(Of BLGridColumns)()
                Dim lstInsertHeader As List(Of BLGridColumns) = New List(Of BLGridColumns)()
                ' Get the dynamic grid columns recordset
                lstColumnTemp = objBLColumnsTemp.GetGridColumn(listCode, userId, Nothing)
                Dim lstColumnName = (From a In lstColumnTemp Select a.dbColumnName).ToList()

                ' Loop through each columns
                For Each col As DataColumn In dtData.Tables(0).Columns
                    ' A result column with no saved setting, and not already hdn_-prefixed, is
                    ' queued as a visible setting for this user and list code. On the next call it
                    ' is found among the saved settings.
                    If Not lstColumnName.Contains(col.ColumnName) AndAlso Not col.ColumnName.StartsWith("hdn_") Then
                        objBLColumnsTemp = New BLGridColumns()
                        objBLColumnsTemp.dbColumnName = col.ColumnName
                        objBLColumnsTemp.dbGridCode = listCode
                        objBLColumnsTemp.dbEmployeeId_DormeVelEmployeeBasics = userId
                        objBLColumnsTemp.dbVisible = True
                        lstInsertHeader.Add(objBLColumnsTemp)
                    End If
                    ' The registration check above sees the name before this strip, so new
                    ' settings are stored under the MERGEROW_ name. For screen use the prefix is
                    ' removed here; the Excel flag keeps it.
                    If Not isExportToExcel Then
                        col.ColumnName = col.ColumnName.Replace("MERGEROW_", "")
                    End If
                Next
                ' Insert the missing grid column to the grid table of records
                If lstInsertHeader.Count > 0 Then
                    ' All queued settings go into a single InsertGridColumn call, made through the
                    ' last BLGridColumns instance created, and only when at least one column was
                    ' new.
                    objBLColumnsTemp.InsertGridColumn(lstInsertHeader)
                End If

                ' Built from the settings read before the insert, so columns registered during
                ' this call are never hidden on the same call.
                lstChangeHeaders = (From a In lstColumnTemp Where Not a.dbVisible Select a).ToList()

                If lstChangeHeaders.Count > 0 Then
                    For Each hdr In lstChangeHeaders
                        ' Hidden columns are renamed with the hdn_ prefix rather than removed; the
                        ' Excel export drops them afterwards. The lookup runs after the MERGEROW_
                        ' strip, so a hidden setting stored under a MERGEROW_ name matches only
                        ' when isExportToExcel is true.
                        If dtData.Tables(0).Columns.Contains(hdr.dbColumnName) Then
                            dtData.Tables(0).Columns(hdr.dbColumnName).ColumnName = "hdn_" & hdr.dbColumnName
                        End If
                    Next
                End If
            End If
        End If
        Return dtData
    End Function


    ''' <summary>
    '''  Method to get the PDF report content for dynamic list
    ''' </summary>        
    ''' <param name="clientId">The clientId.</param>
    ''' <param name="languageId">The languageId.</param>
    ''' <param name="verticalId">The verticalId.</param>
    ''' <param name="userId">The userId.</param>
    ''' <param name="listCode">The listCode.</param>
    ''' <param name="strCommonFilter">The strCommonFilter.</param>
    ''' <param name="lstFilter">The lstFilter.</param>
    ''' <param name="sorting">The sorting.</param>
    ''' <param name="groupBy">The groupBy.</param>        
    ''' <returns>The headers and content</returns>
    Public Function GetGenericReportExportToPDF(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal listCode As String, ByVal strCommonFilter As String, ByVal lstFilter As List(Of BLListFilterColumns), ByVal sorting As String, ByVal groupBy As String) As Tuple(Of String, String)
        ' Initialize conection object
        Dim objConn As DLADOConnection = New DLADOConnection()
        Dim dtData As DataSet = New DataSet()
        Dim dtNewData As New DataTable()
        ' Returns Nothing when the connection cannot be opened. Otherwise it returns a tuple
        ' holding the procedure's @headers and @content outputs.
        If objConn.OpenConnection Then
            Dim sql As String = ""
            Dim spName As String = ""
            ' The procedure name comes from ReportFormats, reached through the list's
            ' ReportFormatCode_ExportPDF, instead of PI_Lists.StoredProcedure. Lookup order is the
            ' same: client-specific row first, then the client-independent row.
            sql = String.Format("SELECT RF.StoredProcedurename FROM PI_Lists LT INNER JOIN ReportFormats RF ON RF.ReportFormatCode = LT.ReportFormatCode_ExportPDF WHERE LT.ListCode = @listCode AND (LT.ClientID_DormeVelClientBasic = @clientId)")
            ' This change is made to pull reports specific to verticals.
            If verticalId > 0 Then
                sql &= String.Format(" AND (ID_Verticals = @verticalId OR ID_Verticals is null) ")
            End If
            Dim cmdList As SqlCommand = New SqlCommand(sql, objConn.m_dbConnection)
            cmdList.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = listCode
            cmdList.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            If verticalId > 0 Then
                cmdList.Parameters.Add("@verticalId", SqlDbType.Int).Value = verticalId
            End If
            cmdList.CommandType = CommandType.Text
            Dim reader As SqlDataReader = cmdList.ExecuteReader()
            ' Obtained the same way as in the paging method and passed as @businessverticalId only
            ' if the PDF procedure declares it.
            Dim lstBusinessVerticalId = GetBusinessVerticals(clientId, verticalId)
            ' This change is made to pull reports specific to verticals.
            If reader IsNot Nothing AndAlso reader.HasRows = True Then
                ' As in the paging lookup, the last matching row read supplies both the bracketed
                ' execution name and the bare name for parameter discovery.
                Do While reader.Read()
                    ' Getting This Lists SP Name                        
                    sql = String.Format("[" + reader(0) + "]")
                    spName = String.Format(reader(0))
                Loop
            Else
                sql = String.Format("SELECT RF.StoredProcedurename FROM PI_Lists LT INNER JOIN ReportFormats RF ON RF.ReportFormatCode = LT.ReportFormatCode_ExportPDF WHERE LT.ListCode = @listCode AND (LT.ClientID_DormeVelClientBasic IS NULL)")
                cmdList = New SqlCommand(sql, objConn.m_dbConnection)
                cmdList.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = listCode
                cmdList.CommandType = CommandType.Text
                ' The first reader is closed before the fallback query runs on the same
                ' connection.
                reader.Close()
                reader = cmdList.ExecuteReader()
                Do While reader.Read()
                    ' Getting This Lists SP Name                        
                    sql = String.Format("[" + reader(0) + "]")
                    spName = String.Format(reader(0))
                Loop
            End If
            reader.Close()

            ' Prepare Filter String
            Dim strWhere As String = String.Empty
            Dim strCondition As String = String.Empty

            If lstFilter IsNot Nothing Then
                ' Filter translation matches GetDynamicListPagingData rule for rule, so the same
                ' value formats, dropped conditions and parse exceptions apply to PDF output.
                For Each filter In lstFilter
                    If filter IsNot Nothing AndAlso filter.ColumnValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(filter.ColumnValue.ToString()) Then
                        ' Initialize empty condition
                        strCondition = String.Empty

                        If filter.DataType.ToUpper().Trim() = L_Text Then
                            ' In case of database entries we will get number value of conditions
                            If filter.FilterCondition = Functions.enmFilterConditions.Contains Then
                                strCondition = " LIKE '%" & SqlText(filter.ColumnValue) & "%'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.StartsWith Then
                                strCondition = " LIKE '" & SqlText(filter.ColumnValue) & "%'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.EndsWith Then
                                strCondition = " LIKE '%" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Exact Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND " & filter.ColumnName & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Date Then
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between '" & SqlText(filter.ColumnValue) & "' AND '" & SqlText(filter.ColumnValueTo) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND CONVERT(varchar(10)," & filter.ColumnName & ", 111)" & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Time Then
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between '" & SqlText(filter.ColumnValue) & "' AND '" & SqlText(filter.ColumnValueTo) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND CONVERT(varchar(5)," & filter.ColumnName & ", 108)" & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Number Then
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between " & SqlNumber(filter.ColumnValue) & " AND " & SqlNumber(filter.ColumnValueTo)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                strCondition = filter.ColumnValue
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND " & filter.ColumnName & strCondition
                            End If

                        ElseIf filter.DataType.ToUpper().Trim() = L_List Then
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = " & SqlListValue(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> " & SqlListValue(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                strWhere &= " AND " & filter.ColumnValue
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND Isnull(" & filter.ColumnName & ",0)" & strCondition
                            End If
                        Else
                            If filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                strWhere &= " AND " & filter.ColumnValue
                            End If
                        End If
                    End If
                Next
            End If
            ' Sorting, grouping and the common filter are blanked, so the PDF procedure receives
            ' empty strings for them whatever the caller passed. Only lstFilter narrows the
            ' report.
            sorting = String.Empty
            groupBy = String.Empty
            strCommonFilter = String.Empty

            ' Create command object
            Dim objCommand = New SqlCommand("SELECT parameter_name FROM INFORMATION_SCHEMA.parameters WHERE SPECIFIC_NAME = @spName", objConn.m_dbConnection)
            objCommand.Parameters.Add("@spName", SqlDbType.NVarChar).Value = spName
            ' Same parameter discovery as the paging method. No paging parameters are bound here
            ' and no @recordCount output is added.
            Dim dtParams = objConn.ExecuteCommand(objCommand)

            Dim lstParams = (From dr As DataRow In dtParams.Rows
                             Select ParameterName = dr(0).ToString()).ToList()
            objCommand = New SqlCommand(sql, objConn.m_dbConnection)
            objCommand.CommandType = CommandType.StoredProcedure

            ' Set time out to 90 seconds
            objCommand.CommandTimeout = 90

            ' Add Parameters required
            If lstParams.Contains("@clientId") Then
                objCommand.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            End If
            If lstParams.Contains("@userId") Then
                objCommand.Parameters.Add("@userId", SqlDbType.Int).Value = userId
            End If
            If lstParams.Contains("@commonFilter") Then
                objCommand.Parameters.Add("@commonFilter", SqlDbType.NVarChar).Value = strCommonFilter
            End If
            If lstParams.Contains("@strWhere") Then
                objCommand.Parameters.Add("@strWhere", SqlDbType.NVarChar).Value = strWhere
            End If
            If lstParams.Contains("@strSort") Then
                objCommand.Parameters.Add("@strSort", SqlDbType.NVarChar).Value = sorting
            End If
            If lstParams.Contains("@strGroupBy") Then
                objCommand.Parameters.Add("@strGroupBy", SqlDbType.NVarChar).Value = groupBy
            End If
            If lstParams.Contains("@businessverticalId") Then
                objCommand.Parameters.Add("@businessverticalId", SqlDbType.BigInt).Value = lstBusinessVerticalId
            End If
            If lstParams.Contains("@siteURL") Then
                ' Size -1 maps to nvarchar(max); the parameter receives CONFIG_SITE_PATH.
                objCommand.Parameters.Add("@siteURL", SqlDbType.NVarChar, -1).Value = CONFIG_SITE_PATH
            End If

            ' Prepare Parameters
            objCommand.Parameters.Add("@headers", SqlDbType.NVarChar, -1).Direction = ParameterDirection.Output
            ' Both outputs are added unconditionally as nvarchar(max), so the procedure must
            ' declare @headers and @content, and their text is not cut to a fixed length.
            objCommand.Parameters.Add("@content", SqlDbType.NVarChar, -1).Direction = ParameterDirection.Output
            ' ExecuteCommand closed the connection; ExecuteNonQuery needs it open
            objConn.m_dbConnection.Open()
            ' Outputs are read afterwards from the same parameter objects, which hold their values
            ' once execution has completed.
            objConn.ExecuteStoredProcedure(objCommand)

            Dim objhead As Object = objCommand.Parameters("@headers").Value
            Dim objContent As Object = objCommand.Parameters("@content").Value

            ' A NULL @content becomes Nothing in the tuple; @headers is passed through without
            ' that conversion.
            If IsDBNull(objContent) Then
                objContent = Nothing
            End If

            Return New Tuple(Of String, String)(objhead, objContent)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Method to get DynamicList paging Data from the archive
    ''' </summary>
    ''' <returns></returns>
    Public Function GetDynamicListPagingArchiveData(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Long, ByVal listCode As String, ByVal strCommonFilter As String, ByVal lstFilter As List(Of BLListFilterColumns), ByVal sorting As String, ByVal groupBy As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, Optional ByVal isExternalUser As Boolean = False) As DataSet
        ' Initialize conection object
        Dim objConn As DLADOConnection = New DLADOConnection()
        Dim dtData As DataSet = New DataSet()
        Dim dtNewData As New DataTable()
        ' Same flow as GetDynamicListPagingData, but over the connection opened by
        ' OpenArchiveConnection, with fewer bound parameters and no MERGEROW_ handling.
        If objConn.OpenArchiveConnection Then
            Dim sql As String = ""
            Dim spName As String = ""
            ' A single query accepts both client-specific and client-independent rows. It has no
            ' ORDER BY, so when both exist, the row read last wins and SQL Server decides which
            ' that is.
            sql = String.Format("SELECT StoredProcedure FROM PI_Lists WHERE ListCode = @listCode AND (ClientID_DormeVelClientBasic = @clientId OR ClientID_DormeVelClientBasic IS NULL)")
            ' This change is made to pull reports specific to verticals.
            If verticalId > 0 Then
                sql &= String.Format(" AND (ID_Verticals = @verticalId OR ID_Verticals is null) ")
            End If
            Dim cmdList As SqlCommand = New SqlCommand(sql, objConn.m_dbConnection)
            ' A Nothing list code is sent as an empty string rather than as a null parameter
            ' value.
            cmdList.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = If(listCode, String.Empty)
            cmdList.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            If verticalId > 0 Then
                cmdList.Parameters.Add("@verticalId", SqlDbType.Int).Value = verticalId
            End If
            cmdList.CommandType = CommandType.Text
            Dim reader As SqlDataReader = cmdList.ExecuteReader()
            Dim lstBusinessVerticalId = GetBusinessVerticals(clientId, verticalId)
            ' The last row read sets both the bracketed execution name and the bare name used for
            ' parameter discovery.
            Do While reader.Read()
                ' Getting This Lists SP Name                        
                sql = String.Format("[" + reader(0) + "]")
                spName = String.Format(reader(0))
            Loop
            reader.Close()

            ' Prepare Filter String
            Dim strWhere As String = String.Empty
            Dim strCondition As String = String.Empty

            If lstFilter IsNot Nothing Then
                For Each filter In lstFilter
                    ' Entries are not checked for Nothing here, so every element of lstFilter must
                    ' be non-null. The translation rules are otherwise the same as in the
                    ' live-data method.
                    If filter.ColumnValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(filter.ColumnValue.ToString()) Then
                        ' Initialize empty condition
                        strCondition = String.Empty

                        If filter.DataType.ToUpper().Trim() = L_Text Then
                            ' In case of database entries we will get number value of conditions
                            If filter.FilterCondition = Functions.enmFilterConditions.Contains Then
                                strCondition = " LIKE '%" & SqlText(filter.ColumnValue) & "%'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.StartsWith Then
                                strCondition = " LIKE '" & SqlText(filter.ColumnValue) & "%'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.EndsWith Then
                                strCondition = " LIKE '%" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Exact Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND " & filter.ColumnName & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Date Then
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between '" & SqlText(filter.ColumnValue) & "' AND '" & SqlText(filter.ColumnValueTo) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND CONVERT(varchar(10)," & filter.ColumnName & ", 111)" & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Time Then
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < '" & SqlText(filter.ColumnValue) & "'"
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between '" & SqlText(filter.ColumnValue) & "' AND '" & SqlText(filter.ColumnValueTo) & "'"
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND CONVERT(varchar(5)," & filter.ColumnName & ", 108)" & strCondition
                            End If
                        ElseIf filter.DataType.ToUpper().Trim() = L_Number Then
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                                strCondition = " > " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                                strCondition = " < " & SqlNumber(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                                strCondition = " Between " & SqlNumber(filter.ColumnValue) & " AND " & SqlNumber(filter.ColumnValueTo)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                strCondition = filter.ColumnValue
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND " & filter.ColumnName & strCondition
                            End If

                        ElseIf filter.DataType.ToUpper().Trim() = L_List Then
                            If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                                strCondition = " = " & SqlListValue(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                                strCondition = " <> " & SqlListValue(filter.ColumnValue)
                            ElseIf filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                strWhere &= " AND " & filter.ColumnValue
                            End If
                            If Not String.IsNullOrEmpty(strCondition) Then
                                strWhere &= " AND Isnull(" & filter.ColumnName & ",0)" & strCondition
                            End If
                        Else
                            If filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                                strWhere &= " AND " & filter.ColumnValue
                            End If
                        End If
                    End If
                Next
            End If
            ' Create command object
            Dim objCommand = New SqlCommand("SELECT parameter_name FROM INFORMATION_SCHEMA.parameters WHERE SPECIFIC_NAME = @spName", objConn.m_dbConnection)
            objCommand.Parameters.Add("@spName", SqlDbType.NVarChar).Value = spName
            ' Parameter discovery runs on the archive connection, so it reflects the procedure as
            ' declared in the archive database.
            Dim dtParams = objConn.ExecuteCommand(objCommand)

            Dim lstParams = (From dr As DataRow In dtParams.Rows
                             Select ParameterName = dr(0).ToString()).ToList()
            objCommand = New SqlCommand(sql, objConn.m_dbConnection)
            objCommand.CommandType = CommandType.StoredProcedure

            ' Set time out to 90 seconds
            objCommand.CommandTimeout = 90

            ' Add Parameters required
            If lstParams.Contains("@clientId") Then
                objCommand.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            End If
            If lstParams.Contains("@userId") Then
                objCommand.Parameters.Add("@userId", SqlDbType.Int).Value = userId
            End If
            If lstParams.Contains("@commonFilter") Then
                objCommand.Parameters.Add("@commonFilter", SqlDbType.NVarChar).Value = strCommonFilter
            End If
            If lstParams.Contains("@strWhere") Then
                objCommand.Parameters.Add("@strWhere", SqlDbType.NVarChar).Value = strWhere
            End If
            If lstParams.Contains("@strSort") Then
                objCommand.Parameters.Add("@strSort", SqlDbType.NVarChar).Value = sorting
            End If
            If lstParams.Contains("@strGroupBy") Then
                objCommand.Parameters.Add("@strGroupBy", SqlDbType.NVarChar).Value = groupBy
            End If
            If lstParams.Contains("@pageSize") Then
                objCommand.Parameters.Add("@pageSize", SqlDbType.Int).Value = pageSize
            End If
            If lstParams.Contains("@pageIndex") Then
                objCommand.Parameters.Add("@pageIndex", SqlDbType.Int).Value = pageIndex
            End If
            If lstParams.Contains("@businessverticalId") Then
                objCommand.Parameters.Add("@businessverticalId", SqlDbType.BigInt).Value = lstBusinessVerticalId
            End If
            If lstParams.Contains("@isExternalUser") Then
                objCommand.Parameters.Add("@isExternalUser", SqlDbType.Bit).Value = isExternalUser
            End If

            ' Output Parameter
            Dim recordCountParam As SqlParameter = New SqlParameter()
            recordCountParam.ParameterName = "@recordCount"
            recordCountParam.Direction = ParameterDirection.Output
            recordCountParam.DbType = DbType.Int64
            ' @recordCount is again added unconditionally, so archive list procedures must declare
            ' it as an output.
            objCommand.Parameters.Add(recordCountParam)

            ' Execute the list data stored procedure
            dtData = objConn.ExecuteCommands(objCommand)
            ' Read after execution, once the output value has been filled in.
            recordCount = Convert.ToInt64(recordCountParam.Value)

            ' Reconciles with the same BLGridColumns settings as the live path, but column names
            ' keep any MERGEROW_ prefix because no strip happens here.
            If Not isExternalUser Then
                ' --- Assign Localization column names to the result columns start ----
                Dim objBLColumnsTemp As BLGridColumns = New BLGridColumns()
                Dim lstColumnTemp As List(Of BLGridColumns) = New List(Of BLGridColumns)()
                Dim lstChangeHeaders As List(Of BLGridColumns) = New List(Of BLGridColumns)()
                Dim lstInsertHeader As List(Of BLGridColumns) = New List(Of BLGridColumns)()
                ' Get the dynamic grid columns recordset
                lstColumnTemp = objBLColumnsTemp.GetGridColumn(listCode, userId, Nothing)
                Dim lstColumnName = (From a In lstColumnTemp Select a.dbColumnName).ToList()

                ' Loop through each columns
                For Each col As DataColumn In dtData.Tables(0).Columns
                    If Not lstColumnName.Contains(col.ColumnName) AndAlso Not col.ColumnName.StartsWith("hdn_") Then
                        objBLColumnsTemp = New BLGridColumns()
                        objBLColumnsTemp.dbColumnName = col.ColumnName
                        objBLColumnsTemp.dbGridCode = listCode
                        objBLColumnsTemp.dbEmployeeId_DormeVelEmployeeBasics = userId
                        objBLColumnsTemp.dbVisible = True
                        lstInsertHeader.Add(objBLColumnsTemp)
                    End If
                Next
                ' Insert the missing grid column to the grid table of records
                If lstInsertHeader.Count > 0 Then
                    objBLColumnsTemp.InsertGridColumn(lstInsertHeader)
                End If

                lstChangeHeaders = (From a In lstColumnTemp Where Not a.dbVisible Select a).ToList()

                If lstChangeHeaders.Count > 0 Then
                    For Each hdr In lstChangeHeaders
                        If dtData.Tables(0).Columns.Contains(hdr.dbColumnName) Then
                            dtData.Tables(0).Columns(hdr.dbColumnName).ColumnName = "hdn_" & hdr.dbColumnName
                        End If
                    Next
                End If
            End If
        End If
        Return dtData
    End Function

    Public Function GetTaskManagerListing(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserID As Integer, ByVal entityId As Long, ByVal objectId As Long, ByVal scheduleId As Long, ByVal filterCondition As String, ByVal StartDate As String, ByVal EndDate As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal sortingOrder As String, ByVal myInspections As Boolean, ByRef recordCount As Integer, Optional ByVal statusType As String = "", Optional ByVal taskType As String = "") As Object
        '--- added Business list filter column for filter as per selection ---' 
        Dim lstFilterColumn As List(Of BLListFilterColumns) = New List(Of BLListFilterColumns)()
        '' Primary Filter controls
        Dim FilterColumn As BLListFilterColumns = New BLListFilterColumns()

        Dim objConn As DLADOConnection = New DLADOConnection()
        ' Fixed list code, resolved through PI_Lists like any other list by the paging method
        ' below.
        Dim listCodeTask As String = "TASKLIST"
        ' Dates are reparsed with Convert.ToDateTime, which reads them in the current culture.
        ' They are rewritten as yyyy/MM/dd in the invariant culture so they compare correctly with
        ' CONVERT style 111 text. An unparsable date throws a FormatException.
        If Not String.IsNullOrEmpty(StartDate) Then
            StartDate = String.Format(CultureInfo.InvariantCulture, "{0:yyyy/MM/dd}", Convert.ToDateTime(StartDate))
        End If

        If Not String.IsNullOrEmpty(EndDate) Then
            EndDate = String.Format(CultureInfo.InvariantCulture, "{0:yyyy/MM/dd}", Convert.ToDateTime(EndDate))
        End If


        ' Always added. DataType X routes the entry to the FormulaSql-only branch, so ColumnValue
        ' becomes the full condition, MyInspection = 1 or MyInspection = 0. ColumnName only labels
        ' the entry and is not used in the SQL.
        FilterColumn = New BLListFilterColumns()
        FilterColumn.DataType = "X"
        FilterColumn.ColumnName = " MyInspection"
        FilterColumn.ColumnValue = "MyInspection = " & If(myInspections, "1", "0")
        FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql
        lstFilterColumn.Add(FilterColumn)

        ' Only a positive id adds a filter, which makes the "id = 0" half always false. scheduleId
        ' 15 gives (15 = 0 or SC.AgendamentorId =15), keeping only schedule 15.
        If scheduleId > 0 Then
            FilterColumn = New BLListFilterColumns()
            FilterColumn.DataType = "X"
            FilterColumn.ColumnName = "SC.AgendamentorId"
            FilterColumn.ColumnValue = "(" & scheduleId.ToString() & " = 0 or SC.AgendamentorId =" & scheduleId.ToString() & ")"
            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql
            lstFilterColumn.Add(FilterColumn)
        End If

        If objectId > 0 Then

            FilterColumn = New BLListFilterColumns()

            FilterColumn.DataType = "X"

            FilterColumn.ColumnName = "PO.EstablishmentID"

            ' Same pattern for the object id; 0 or a negative id adds no establishment filter.
            FilterColumn.ColumnValue = "(" & objectId.ToString() & " = 0 or PO.EstablishmentID =" & objectId.ToString() & ")"

            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql

            lstFilterColumn.Add(FilterColumn)

        End If

        If entityId > 0 Then
            FilterColumn = New BLListFilterColumns()
            FilterColumn.DataType = "X"
            FilterColumn.ColumnName = "PE.ID"
            ' Same pattern for the entity id against PE.ID.
            FilterColumn.ColumnValue = "(" & entityId.ToString() & " = 0 or PE.ID =" & entityId.ToString() & ")"
            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql
            lstFilterColumn.Add(FilterColumn)

        End If


        If Not String.IsNullOrEmpty(statusType) Then
            FilterColumn = New BLListFilterColumns()
            FilterColumn.DataType = "X"
            FilterColumn.ColumnName = "TM.ID_TM_Status"
            ' SqlInList turns a comma list such as "3, 4" into 3,4, giving ( TM.ID_TM_Status IN
            ' (3,4)). A blank item, as from a trailing comma, throws a FormatException in
            ' SqlNumber.
            FilterColumn.ColumnValue = "( TM.ID_TM_Status IN (" & SqlInList(statusType) & "))"
            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql
            lstFilterColumn.Add(FilterColumn)
        End If

        If Not String.IsNullOrEmpty(taskType) Then
            FilterColumn = New BLListFilterColumns()
            FilterColumn.DataType = "X"
            FilterColumn.ColumnName = "TM.ID_PI_TaskType"
            ' Task types are turned into an IN list the same way as statuses.
            FilterColumn.ColumnValue = "( TM.ID_PI_TaskType IN (" & SqlInList(taskType) & "))"
            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql
            lstFilterColumn.Add(FilterColumn)
        End If

        'Filter by start and end date
        If Not String.IsNullOrEmpty(StartDate) AndAlso Not String.IsNullOrEmpty(EndDate) Then
            ' Added only when both ends are present; with just one of them, no date limit applies.
            ' The range includes both days and compares the creation date's yyyy/mm/dd text.
            FilterColumn = New BLListFilterColumns()
            FilterColumn.DataType = "X"
            FilterColumn.ColumnName = "TM.CreationDate"
            FilterColumn.ColumnValue = " CONVERT(varchar(10),TM.CreationDate, 111) Between '" & StartDate & "' AND '" & EndDate & "'"
            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql
            lstFilterColumn.Add(FilterColumn)
        End If

        Dim objBLDL = New BLDynamicList()
        Dim dsTaskList = New DataSet()
        Dim pRecordCount As Integer = 0
        ' filterCondition is passed as the common filter, and sorting and grouping are sent empty.
        ' The record count comes back through a local and is then copied to recordCount.
        dsTaskList = objBLDL.GetDynamicListPagingData(clientId, languageId, verticalId, UserID, listCodeTask, filterCondition, lstFilterColumn, "", "", pageIndex, pageSize, pRecordCount)
        recordCount = pRecordCount

        ' Returns the first table as Object, or Nothing when the set has no tables, as happens
        ' when the connection could not be opened.
        If (dsTaskList IsNot Nothing AndAlso dsTaskList.Tables.Count > 0) Then
            Return dsTaskList.Tables(0)
        Else
            Return Nothing
        End If

    End Function

    Public Function GetAllOpenNCListing(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserID As Integer, ByVal checklistId As Long, ByVal objectId As Long, ByVal productId As Long, ByVal filterCondition As String, ByVal StartDate As String, ByVal EndDate As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal sortingOrder As String, ByVal myInspections As Boolean, ByRef recordCount As Integer, Optional ByVal statusType As String = "", Optional ByVal taskType As String = "") As Object
        '--- added Business list filter column for filter as per selection ---' 
        Dim lstFilterColumn As List(Of BLListFilterColumns) = New List(Of BLListFilterColumns)()

        '' Primary Filter controls
        Dim FilterColumn As BLListFilterColumns = New BLListFilterColumns()
        Dim objConn As DLADOConnection = New DLADOConnection()
        ' Same structure as GetTaskManagerListing but for list code TASK_OPENNCLIST. Product,
        ' object and checklist ids filter different columns, and status filters TM.StatusType.
        Dim listCodeTask As String = "TASK_OPENNCLIST"
        'filter StartDate and EndDate
        If Not String.IsNullOrEmpty(StartDate) Then
            ' Converted to the yyyy/MM/dd invariant form that the CONVERT style 111 comparison
            ' below expects.
            StartDate = String.Format(CultureInfo.InvariantCulture, "{0:yyyy/MM/dd}", Convert.ToDateTime(StartDate))
        End If

        If Not String.IsNullOrEmpty(EndDate) Then
            EndDate = String.Format(CultureInfo.InvariantCulture, "{0:yyyy/MM/dd}", Convert.ToDateTime(EndDate))
        End If


        FilterColumn = New BLListFilterColumns()
        FilterColumn.DataType = "X"
        FilterColumn.ColumnName = " MyInspection"
        ' Always-present condition on MyInspection, applied verbatim through the X/FormulaSql
        ' branch.
        FilterColumn.ColumnValue = "MyInspection = " & If(myInspections, "1", "0")
        FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql
        lstFilterColumn.Add(FilterColumn)


        If productId > 0 Then

            FilterColumn = New BLListFilterColumns()

            FilterColumn.DataType = "X"

            FilterColumn.ColumnName = "TM.PIServiceTypeId_PI_tblMasterServicetype"

            ' productId 7, for example, gives (7 = 0 or TM.PIServiceTypeId_PI_tblMasterServicetype
            ' =7).
            FilterColumn.ColumnValue = "(" & productId.ToString() & " = 0 or TM.PIServiceTypeId_PI_tblMasterServicetype =" & productId.ToString() & ")"

            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql

            lstFilterColumn.Add(FilterColumn)

        End If

        If objectId > 0 Then

            FilterColumn = New BLListFilterColumns()

            FilterColumn.DataType = "X"

            FilterColumn.ColumnName = "PO.EstablishmentID"

            FilterColumn.ColumnValue = "(" & objectId.ToString() & " = 0 or PO.EstablishmentID =" & objectId.ToString() & ")"

            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql

            lstFilterColumn.Add(FilterColumn)

        End If

        If checklistId > 0 Then

            FilterColumn = New BLListFilterColumns()

            FilterColumn.DataType = "X"

            FilterColumn.ColumnName = "CMST.ServiceTypeId"

            ' checklistId filters CMST.ServiceTypeId, a different column from the one productId
            ' filters.
            FilterColumn.ColumnValue = "(" & checklistId.ToString() & " = 0 or CMST.ServiceTypeId =" & checklistId.ToString() & ")"

            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql

            lstFilterColumn.Add(FilterColumn)

        End If


        If Not String.IsNullOrEmpty(statusType) Then

            FilterColumn = New BLListFilterColumns()

            FilterColumn.DataType = "X"

            FilterColumn.ColumnName = "TM.StatusType"

            ' Items may be numbers or single-quoted strings; SqlListValue rebuilds each one,
            ' doubling any quote inside a quoted item.
            FilterColumn.ColumnValue = "( TM.StatusType IN (" & SqlInList(statusType) & "))"

            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql

            lstFilterColumn.Add(FilterColumn)

        End If

        If Not String.IsNullOrEmpty(taskType) Then

            FilterColumn = New BLListFilterColumns()

            FilterColumn.DataType = "X"

            FilterColumn.ColumnName = "TM.ID_PI_TaskType"

            FilterColumn.ColumnValue = "( TM.ID_PI_TaskType IN (" & SqlInList(taskType) & "))"

            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql

            lstFilterColumn.Add(FilterColumn)

        End If

        If Not String.IsNullOrEmpty(StartDate) AndAlso Not String.IsNullOrEmpty(EndDate) Then
            FilterColumn = New BLListFilterColumns()
            FilterColumn.DataType = "X"
            FilterColumn.ColumnName = "TM.CreationDate"
            ' Same inclusive creation-date range as the task list, added only when both dates are
            ' given.
            FilterColumn.ColumnValue = " CONVERT(varchar(10),TM.CreationDate, 111) Between '" & StartDate & "' AND '" & EndDate & "'"
            FilterColumn.FilterCondition = Functions.enmFilterConditions.FormulaSql
            lstFilterColumn.Add(FilterColumn)
        End If

        Dim objBLDL = New BLDynamicList()
        Dim dsTaskList = New DataSet()
        Dim pRecordCount As Integer = 0
        ' Sorting and grouping go empty, and the record count arrives through the local before
        ' being copied out.
        dsTaskList = objBLDL.GetDynamicListPagingData(clientId, languageId, verticalId, UserID, listCodeTask, filterCondition, lstFilterColumn, "", "", pageIndex, pageSize, pRecordCount)
        recordCount = pRecordCount

        If (dsTaskList IsNot Nothing AndAlso dsTaskList.Tables.Count > 0) Then
            Return dsTaskList.Tables(0)
        Else
            Return Nothing
        End If

    End Function


    Public Function GetDynamicListAsync(ByVal clientId As Integer, ByVal userId As Long, ByVal listCode As String, ByVal strCommonFilter As String, ByVal lstFilter As List(Of BLListFilterColumns)) As DataSet
        ' Initialize conection object
        Dim objConn As DLADOConnection = New DLADOConnection()
        Dim dtData As DataSet = New DataSet()

        ' Runs synchronously and returns the whole result, with no paging or record count. The
        ' empty DataSet is returned if the connection fails.
        If objConn.OpenConnection Then
            Dim sql As String = ""
            ' Client-specific and client-independent rows are accepted in one query with no
            ' vertical condition. The last row read supplies the bracketed procedure name.
            sql = String.Format("SELECT StoredProcedure FROM PI_Lists WHERE ListCode = @listCode AND (ClientID_DormeVelClientBasic = @clientId OR ClientID_DormeVelClientBasic IS NULL)")
            Dim cmdList As SqlCommand = New SqlCommand(sql, objConn.m_dbConnection)
            cmdList.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = If(listCode, String.Empty)
            cmdList.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            cmdList.CommandType = CommandType.Text
            Dim reader As SqlDataReader = cmdList.ExecuteReader()
            Do While reader.Read()
                ' Getting This Lists SP Name                        
                sql = String.Format("[" + reader(0) + "]")
            Loop
            reader.Close()

            ' Prepare Filter String
            Dim strWhere As String = String.Empty
            Dim strCondition As String = String.Empty

            ' Neither lstFilter nor its entries are checked for Nothing before use, so the caller
            ' must pass a list with non-null elements.
            For Each filter In lstFilter
                If filter.ColumnValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(filter.ColumnValue.ToString()) Then
                    ' Initialize empty condition
                    strCondition = String.Empty

                    If filter.DataType.ToUpper().Trim() = L_Text Then
                        ' In case of database entries we will get number value of conditions
                        If filter.FilterCondition = Functions.enmFilterConditions.Contains Then
                            strCondition = " LIKE '%" & SqlText(filter.ColumnValue) & "%'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.StartsWith Then
                            strCondition = " LIKE '" & SqlText(filter.ColumnValue) & "%'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.EndsWith Then
                            strCondition = " LIKE '%" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.Exact Then
                            strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                            strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                        End If
                        If Not String.IsNullOrEmpty(strCondition) Then
                            strWhere &= " AND " & filter.ColumnName & strCondition
                        End If
                    ElseIf filter.DataType.ToUpper().Trim() = L_Date Then
                        If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                            strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                            strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                            strCondition = " > '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                            strCondition = " < '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                            strCondition = " Between '" & SqlText(filter.ColumnValue) & "' AND '" & SqlText(filter.ColumnValueTo) & "'"
                        End If
                        If Not String.IsNullOrEmpty(strCondition) Then
                            strWhere &= " AND CONVERT(varchar(10)," & filter.ColumnName & ", 111)" & strCondition
                        End If
                    ElseIf filter.DataType.ToUpper().Trim() = L_Time Then
                        If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                            strCondition = " = '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                            strCondition = " <> '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                            strCondition = " > '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                            strCondition = " < '" & SqlText(filter.ColumnValue) & "'"
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                            strCondition = " Between '" & SqlText(filter.ColumnValue) & "' AND '" & SqlText(filter.ColumnValueTo) & "'"
                        End If
                        If Not String.IsNullOrEmpty(strCondition) Then
                            strWhere &= " AND CONVERT(varchar(5)," & filter.ColumnName & ", 108)" & strCondition
                        End If
                    ElseIf filter.DataType.ToUpper().Trim() = L_Number Then
                        If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                            strCondition = " = " & SqlNumber(filter.ColumnValue)
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                            strCondition = " <> " & SqlNumber(filter.ColumnValue)
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.GreaterThen Then
                            strCondition = " > " & SqlNumber(filter.ColumnValue)
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.LessThen Then
                            strCondition = " < " & SqlNumber(filter.ColumnValue)
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.Between Then
                            strCondition = " Between " & SqlNumber(filter.ColumnValue) & " AND " & SqlNumber(filter.ColumnValueTo)
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                            strCondition = filter.ColumnValue
                        End If
                        If Not String.IsNullOrEmpty(strCondition) Then
                            strWhere &= " AND " & filter.ColumnName & strCondition
                        End If

                    ElseIf filter.DataType.ToUpper().Trim() = L_List Then
                        ' Here list filters compare the bare column with no Isnull wrapper, so
                        ' NULL columns match neither Equals nor NotEquals. FormulaSql is not
                        ' accepted for the L type in this method.
                        If filter.FilterCondition = Functions.enmFilterConditions.Equals Then
                            strCondition = " = " & SqlListValue(filter.ColumnValue)
                        ElseIf filter.FilterCondition = Functions.enmFilterConditions.NotEquals Then
                            strCondition = " <> " & SqlListValue(filter.ColumnValue)
                        End If
                        If Not String.IsNullOrEmpty(strCondition) Then
                            strWhere &= " AND " & filter.ColumnName & strCondition
                        End If
                    Else
                        ' Other DataType codes still accept FormulaSql, with ColumnValue taken as
                        ' a complete condition.
                        If filter.FilterCondition = Functions.enmFilterConditions.FormulaSql Then
                            strWhere &= " AND " & filter.ColumnValue
                        End If
                    End If
                End If
            Next

            ' Create command object
            cmdList = New SqlCommand(sql, objConn.m_dbConnection)
            cmdList.CommandType = CommandType.StoredProcedure

            ' Add Parameters required
            cmdList.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            cmdList.Parameters.Add("@userId", SqlDbType.Int).Value = userId
            cmdList.Parameters.Add("@commonFilter", SqlDbType.NVarChar).Value = strCommonFilter
            cmdList.Parameters.Add("@strWhere", SqlDbType.NVarChar).Value = strWhere

            ' Execute the list data stored procedure
            dtData = objConn.ExecuteCommands(cmdList)
        End If

        Return dtData
    End Function

    ' Returns a filter value as the body of a SQL string literal
    Private Shared Function SqlText(ByVal value As Object) As String
        ' Doubling each single quote keeps the value inside the enclosing literal: it's becomes
        ' it''s. The caller adds the surrounding quotes and any LIKE wildcards. A % or _ inside
        ' the value is not escaped, so it still acts as a wildcard in LIKE conditions.
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ' Returns a filter value as a SQL numeric literal
    Private Shared Function SqlNumber(ByVal value As Object) As String
        ' Decimal.Parse with NumberStyles.Float in the invariant culture accepts a sign, a decimal
        ' point, an exponent and surrounding spaces, but not group separators. " -2.50 " becomes
        ' -2.50, with trailing zeros kept by decimal. "1,000" or an empty string throws a
        ' FormatException.
        Return Decimal.Parse(Convert.ToString(value).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ' Returns a list value as a quoted string literal or a numeric literal
    Private Shared Function SqlListValue(ByVal value As Object) As String
        ' A value of at least two characters wrapped in single quotes is treated as a string. The
        ' outer quotes are removed, doubled quotes collapsed, and the text re-escaped, so 'it''s'
        ' and 'it's' both come out as 'it''s'. Anything else must be numeric; a lone quote has
        ' length 1, goes to SqlNumber and throws.
        Dim strValue As String = Convert.ToString(value).Trim()
        If strValue.Length > 1 AndAlso strValue.StartsWith("'") AndAlso strValue.EndsWith("'") Then
            Return "'" & SqlText(strValue.Substring(1, strValue.Length - 2).Replace("''", "'")) & "'"
        End If
        Return SqlNumber(strValue)
    End Function

    ' Returns a comma separated list of values for an IN clause
    Private Shared Function SqlInList(ByVal value As String) As String
        ' Splits on commas only, and each piece is trimmed and classified by SqlListValue, so " 1,
        ' 'a'" gives 1,'a'. A quoted string containing a comma is split inside its quotes; the
        ' pieces then fail the quote test and throw in SqlNumber.
        Return String.Join(",", value.Split(","c).Select(Function(v) SqlListValue(v)))
    End Function

    Public Function ConvertToDatatable(ByVal lstList As Object) As DataTable
        ' Pass-through to WELMERIADataConvert.ToDataTable; the shape of the resulting table is
        ' decided there.
        Return WELMERIADataConvert.ToDataTable(lstList)
    End Function

    Public Function GetNegativeResponseTaskDetails(ScheduleID As Integer, ID_BusinessVerticals As Long?, ClientId As Integer?, VerticalId As Integer?, LanguageId As Integer?) As DataTable
        Dim objDLConnection = New DLADOConnection
        Dim dsNegativeResvalue = New DataSet()
        Dim dtNegativeResvalue = New DataTable()
        ' When the connection cannot be opened, the empty DataTable created above is returned.
        If objDLConnection.OpenConnection Then
            Dim objCmdGetNegative As SqlCommand = New SqlCommand("GetNegativeResponseTask", objDLConnection.m_dbConnection)
            objCmdGetNegative.CommandType = CommandType.StoredProcedure
            objCmdGetNegative.Parameters.Add("@ScheduleId", SqlDbType.Int).Value = ScheduleID
            objCmdGetNegative.Parameters.Add("@businessverticalId", SqlDbType.BigInt).Value = ID_BusinessVerticals
            ' Only the first result table of GetNegativeResponseTask is used.
            dtNegativeResvalue = objDLConnection.ExecuteCommands(objCmdGetNegative).Tables(0)
            ' Each column is renamed to the translation found for its name with an lbl_ prefix,
            ' with the original name passed as the fallback. ClientId, VerticalId and LanguageId
            ' are read through .Value, so all three must hold values or an
            ' InvalidOperationException is thrown.
            For Each objColumn In dtNegativeResvalue.Columns
                objColumn.ColumnName = Translation.GetString(ClientId.Value, VerticalId.Value, LanguageId.Value, "lbl_" + objColumn.ColumnName, objColumn.ColumnName)
            Next
        End If
        Return dtNegativeResvalue
    End Function
End Class
