Imports BralaVex
Imports System.Reflection
Imports System.Linq.Dynamic.Core
Imports System.Web.HttpContext
Imports PI.Utilities
Imports PI.TranslationLayer
Imports OfficeOpenXml
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing

Partial Public Class BLTransaction
    Inherits BaseBusiness

#Region "Export Excel"


    Public Function GetTransactionExportExcel(ByVal filterCondition As String, ByVal employeeId As Long, ByVal tranactionTypeId As Long, ByVal showAll As Byte, ByVal TransactionFromDate As Date, ByVal TransactionToDate As Date, ByRef employeeBalanceValue As Decimal, ByVal Utilizador_Id As Short) As String

        ' GetBalanceValue adds each row's balance to this shared total, so it is reset here before
        ' any data is loaded; otherwise an earlier call's total would carry into this export.
        BLTransaction.RunningTotal = 0

        Dim obj As List(Of BLTransaction)
        Dim TransactionData = GetTransactionDataForExcel(employeeId, tranactionTypeId, showAll, TransactionFromDate, TransactionToDate)

        ' VB compares a String with Nothing as if Nothing were an empty string, so both Nothing
        ' and "" skip the Dynamic LINQ filter and export every loaded row.
        If filterCondition <> Nothing Then
            obj = TransactionData.Where(filterCondition).ToList()
        Else
            obj = (From p In TransactionData).ToList
        End If

        Dim BLGridColumns As New BLGridColumns
        Dim _BLGridColumnsList As New List(Of BLGridColumns)

        ' The user's grid column settings decide which columns reach the sheet and in what order;
        ' ExcelcolumnList keeps the list order of the visible entries.
        _BLGridColumnsList = BLGridColumns.GetGridColumn(CStr(2), Utilizador_Id, Nothing)

        Dim ExcelcolumnList = (From p In _BLGridColumnsList Where p.dbVisible = True Select p.dbColumnName).ToList()

        Dim filePath As String

        ''Create a ExcelPackage
        Dim package As ExcelPackage = New ExcelPackage()
        Try
        Dim ec As ExportExcel = New ExportExcel()

        ''Set the properties of the WorkBook
        package.Workbook.Properties.Author = "Welmeria"
        ''Set the properties of the WorkSheet
        Dim ws As ExcelWorksheet = package.Workbook.Worksheets.Add("CurrentAccount")
        ''Then fill the CurrentWorksheet based on its Index, not its name.
        Dim dt As DataTable = ConvertToDatatable(obj)
        Dim listColHide As New List(Of String)
        ''reorder the columns before laod to excel
        Dim colCount As Integer = 0

        ' Each visible name found in the table is moved to the next free position, so the visible
        ' columns lead in grid order and names missing from the table take no slot. For example,
        ' table [Id, Value, Date] with list [Date, Value] becomes [Date, Id, Value], then [Date,
        ' Value, Id].
        For Each col As String In ExcelcolumnList
            If dt.Columns(col) IsNot Nothing Then
                dt.Columns(col).SetOrdinal(colCount)
                colCount = colCount + 1
            End If
        Next

        ' Hidden names are collected here and removed in a separate loop, because removing a
        ' column while enumerating Columns would throw. Visible headers are renamed through the
        ' "lbl_CA_" translation key, with the column name as the fallback.
        For Each column In dt.Columns

            If ExcelcolumnList.Contains(column.ColumnName) = False Then
                listColHide.Add(column.ColumnName)
            Else
                column.ColumnName = Translation.GetString("lbl_CA_" + column.ColumnName, column.ColumnName)
            End If
        Next

        For Each colName As String In listColHide

            dt.Columns.Remove(colName)

        Next

        ' The header row goes in row 1 and the data starts in row 2, which the later ranges rely
        ' on.
        ws.Cells("A1").LoadFromDataTable(dt, True, Table.TableStyles.None)

        colCount = 0

        ' colCount is the 1-based Excel column that matches each column's position after the
        ' reorder and removal, so it must be reset and counted in the same order.
        For Each column In dt.Columns

            colCount = colCount + 1

            '(optional) set the format of a range of cells
            If dt.Columns(column.ColumnName).DataType.ToString = "System.DateTime" Then
                ' The range runs from the header row down to the last data row, which is the row
                ' count plus 1.
                Using dateCells As ExcelRange = ws.Cells(1, colCount, dt.Rows.Count + 1, colCount)
                    dateCells.Style.Numberformat.Format = "dd/MM/yyyy HH:mm"
                End Using
            End If

        Next


        ''Format the Header
        Using rng As ExcelRange = ws.Cells(1, 1, 1, dt.Columns.Count)
            rng.Style.Font.Bold = True
            rng.AutoFitColumns()
            rng.Style.Fill.PatternType = Style.ExcelFillStyle.Solid
            rng.Style.Fill.BackgroundColor.SetColor(Color.DarkGray)
            rng.Style.Font.Color.SetColor(Color.Black)
        End Using

        ' A new GUID as the name keeps concurrent exports in the temp folder from overwriting each
        ' other. The caller receives the path and handles the file afterwards.
        filePath = System.IO.Path.GetTempPath()
        filePath = String.Format("{0}{1}{2}", filePath, Guid.NewGuid.ToString(), ".xlsx")

        Dim tempFile As New IO.FileInfo(filePath)

        package.SaveAs(tempFile)

        Return filePath
        Finally
            ' This runs after SaveAs and also when an exception is thrown. The saved file stays on
            ' disk.
            package.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Builds one column per property of T. A Nullable(Of X) property becomes a column of X,
    ''' because DataTable columns cannot use Nullable types.
    ''' </summary>
    Private Shared Function ConvertToDatatable(Of T)(ByVal data As List(Of T)) As DataTable

        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))

        Dim resultTable = New DataTable

        For i As Integer = 0 To properties.Count - 1

            Dim [property] = properties(i)

            If [property].PropertyType.IsGenericType AndAlso [property].PropertyType.GetGenericTypeDefinition() = GetType(Nullable(Of )) Then
                resultTable.Columns.Add([property].Name, [property].PropertyType.GetGenericArguments()(0))
            Else
                resultTable.Columns.Add([property].Name, [property].PropertyType)
            End If

        Next

        ' One array is reused for every row, since Rows.Add copies the values into the new row.
        ' The order follows the property collection, so it matches the columns.
        Dim values As Object() = New Object(properties.Count - 1) {}

        For Each item As T In data

            For i As Integer = 0 To values.Length - 1
                values(i) = properties(i).GetValue(item)
            Next

            resultTable.Rows.Add(values)

        Next

        Return resultTable

    End Function

#End Region

#Region "Excel Details"

    ''' <summary>
    ''' Returns a comma-joined list of document numbers for the detail rows whose parent is the
    ''' given transaction. A linked transaction counts only when its CreatedUserId is above 0, and
    ''' each detail costs two extra queries.
    ''' </summary>
    Public Function GetExcelDetailsdocno(ByVal Id_PI_Tranasaction As Long) As String

        Dim detailsMType As String
        Dim obj As String
        Try
            obj = String.Empty
            Using db As New BrareVio
            Dim detailList = (From Trans In db.PI_TransactionDetails
                                   Where Trans.ID_PI_Transaction_Parent = Id_PI_Tranasaction
                                    Select Trans.ID_PI_Transaction).ToList()

            For Each transactionId In detailList

                If (From Trans In db.PI_Transactions
                     Where Trans.ID = transactionId
                     Select Trans.CreatedUserId).FirstOrDefault > 0 Then

                    obj = obj & (From Trans In db.PI_Transactions
                                        Where Trans.ID = transactionId
                                        Select Trans.DocumentNumber).FirstOrDefault + ","
                End If
            Next
            End Using

            Dim position As Integer

            ' With no matches obj is empty and LastIndexOf returns -1, which Remove would reject.
            ' That is why the Length check guards it, and an empty string is returned. "A1,B2,"
            ' becomes "A1,B2".
            position = obj.LastIndexOf(",")

            If obj.Length > 0 Then
                obj = obj.Remove(position)
            End If

            detailsMType = obj

        Catch ex As System.ServiceModel.Web.WebFaultException
            Throw ex
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try

        Return detailsMType

    End Function

    ''' <summary>
    ''' Works like GetExcelDetailsdocno but joins the linked transactions' dates, skipping detail
    ''' IDs that are 0 or below rather than checking the creator.
    ''' </summary>
    Public Function GetExcelDetailsTransactionDate(ByVal Id_PI_Tranasaction As Long) As String

        Dim detailsMType As String
        Dim obj As String
        Try
            obj = String.Empty
            Using db As New BrareVio
            Dim detailList = (From Trans In db.PI_TransactionDetails
                                   Where Trans.ID_PI_Transaction_Parent = Id_PI_Tranasaction
                                    Select Trans.ID_PI_Transaction).ToList()

            For Each transactionId In detailList

                If transactionId > 0 Then

                    obj = obj & CDate((From Trans In db.PI_Transactions
                                        Where Trans.ID = transactionId
                                        Select Trans.TransactionDate).FirstOrDefault()) + ","
                End If
            Next
            End Using

            Dim position As Integer

            position = obj.LastIndexOf(",")

            If obj.Length > 0 Then
                obj = obj.Remove(position)
            End If

            detailsMType = obj

        Catch ex As System.ServiceModel.Web.WebFaultException
            Throw ex
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try

        Return detailsMType

    End Function

    ''' <summary>
    ''' For each linked transaction, takes its creator ID and looks up the employee name. If no
    ''' transaction matches, FirstOrDefault gives 0, so that detail is skipped.
    ''' </summary>
    Public Function GetExcelDetailsInspector(ByVal Id_PI_Tranasaction As Long) As String

        Dim detailsMType As String
        Dim obj As String
        Try
            obj = String.Empty
            Using db As New BrareVio
            Dim detailList = (From Trans In db.PI_TransactionDetails
                                   Where Trans.ID_PI_Transaction_Parent = Id_PI_Tranasaction
                                    Select Trans.ID_PI_Transaction).ToList()

            For Each transactionId In detailList
                Dim createdUserID As Long = (From Trans In db.PI_Transactions
                                        Where Trans.ID = transactionId
                                        Select UserId = Trans.CreatedUserId).FirstOrDefault()
                If createdUserID > 0 Then

                    obj = obj & (From user In db.DormeVelEmployeeBasics
                                        Where user.EmployeeId = createdUserID
                                        Select user.EmployeeName).FirstOrDefault + ","
                End If
            Next
            End Using

            Dim position As Integer

            position = obj.LastIndexOf(",")

            If obj.Length > 0 Then
                obj = obj.Remove(position)
            End If

            detailsMType = obj

        Catch ex As System.ServiceModel.Web.WebFaultException
            Throw ex
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try

        Return detailsMType

    End Function

#End Region

    ''' <summary>
    ''' Returns the employee's balance total through employeeBalanceValue, or 0 when the total is
    ''' null. It then resets the running total and loads the data in ascending order.
    ''' </summary>
    Public Function GetTransaction(ByVal employeeId As Long, ByVal tranactionTypeId As Long, ByVal TransactionFromDate As Date, ByVal TransactionToDate As Date, ByRef employeeBalanceValue As Decimal) As List(Of BLTransaction)

        Dim balanceobj As BLCurrentAccountAmounts = GetEmployeeBalanceValue(employeeId, "")
        employeeBalanceValue = balanceobj.BalanceTotalAmount.GetValueOrDefault()

        BLTransaction.RunningTotal = 0

        Return GetTransactionData(employeeId, tranactionTypeId, BLTransaction.QueryOptions.OrderAsc, TransactionFromDate, TransactionToDate).ToList

    End Function

    ''' <summary>
    ''' The account sign sets the direction. With sign 1 a value of 100 stays 100, and with sign -1
    ''' it becomes -100.
    ''' </summary>
    Private Function GetTransactionValue(ByVal TransactionValue As Decimal, ByVal AccountSign As Short) As Decimal
        Return TransactionValue * AccountSign
    End Function
    ''' <summary>
    ''' Paid amounts take the opposite sign: paid 30 with sign 1 gives -30.
    ''' </summary>
    Private Function GetPaidValue(ByVal PaidValue As Decimal, ByVal AccountSign As Short) As Decimal
        Return PaidValue * (AccountSign * -1)
    End Function
    ''' <summary>
    ''' Adds this row's signed balance to the shared total and returns the cumulative figure, so the
    ''' result depends on call order. For example, sign 1, value 100 and paid 30 add 70. Sign -1,
    ''' value 50 and paid 20 then add -30, returning 40.
    ''' </summary>
    Private Function GetBalanceValue(ByVal TransactionValue As Decimal, ByVal PaidValue As Decimal, ByVal AccountSign As Short) As Decimal


        Dim totalBalance As Decimal = (TransactionValue * AccountSign) + (PaidValue * (AccountSign * -1))

        BLTransaction.RunningTotal = BLTransaction.RunningTotal + totalBalance

        Return BLTransaction.RunningTotal

    End Function

End Class
