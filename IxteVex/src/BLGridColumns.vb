' Holds one grid column's display setting (grid code, column name, visibility and the owning
' external user or employee) as a serializable business object, and moves it to and from the
' GridColumn rows that DLGridColumns reads and writes. GetGridColumn loads every row for a grid
' code and narrows it by owner. InsertGridColumn writes a batch of new rows. UpdateGridColumn
' upserts one row, matched on grid code, column name and owner. Each method makes its own
' DLGridColumns, so no state is shared between calls.
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.ServiceModel
Imports System.Web
Imports System.ServiceModel.Web
<DataContract()> _
Public Class BLGridColumns
    Inherits BaseBusiness

    ''' <summary>
    ''' Gets or sets the database ColumnID.
    ''' </summary>
    <DataMember()> _
    Public Property dbColumnID() As Long

    ''' <summary>
    ''' Gets or sets the database GridCode.
    ''' </summary>
    <DataMember()> _
    Public Property dbGridCode() As String

    ''' <summary>
    ''' Gets or sets the database ColumnName.
    ''' </summary>
    <DataMember()> _
    Public Property dbColumnName() As String

    ''' <summary>
    ''' Gets or sets the database Visible.
    ''' </summary>
    <DataMember()> _
    Public Property dbVisible() As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Gets or sets the database Id_PI_ExternalUsers.
    ''' </summary>
    <DataMember()> _
    Public Property dbId_PI_ExternalUsers() As System.Nullable(Of Long)

    ''' <summary>
    ''' Gets or sets the database EmployeeId_DormeVelEmployeeBasics.
    ''' </summary>
    <DataMember()> _
    Public Property dbEmployeeId_DormeVelEmployeeBasics() As System.Nullable(Of Integer)

    ''' <summary>
    ''' Gets a collection of BLGridColumns objects.
    ''' </summary>
    ''' <returns>BLGridColumns objects</returns>
    Public Function GetGridColumn(ByVal grdCode As String, ByVal employeeId As System.Nullable(Of Integer), ByVal externalUserId As System.Nullable(Of Long)) As List(Of BLGridColumns)
        Try

            Dim oDLGridColumns As New DLGridColumns
            Dim lstGridColumn As List(Of BLGridColumns)
            ' VB string equality treats Nothing as equal to String.Empty, so a null grid code is
            ' rejected here too. A whitespace-only code passes.
            If grdCode = String.Empty Then
                Throw ExceptionContainer.PIException(GetDBString("msg_NullGridCode", "Grid Code is Empty.."), "GetGridColumn")
            End If
            ' Owner filters are layered on this per-code result. When both an employee and an
            ' external user are given, a row must match both.
            Dim grdcolumnlist = oDLGridColumns.GetAllGridColumnsByCode(grdCode)
            ' If empid is not null and it is an employee
            If employeeId.HasValue AndAlso employeeId > 0 Then
                grdcolumnlist = grdcolumnlist.Where(Function(a) CBool(a.EmployeeId_DormeVelEmployeeBasics = employeeId))
            End If

            ' Unlike the employee check, any external user value filters here, including zero or a
            ' negative number.
            If externalUserId.HasValue Then
                grdcolumnlist = grdcolumnlist.Where(Function(a) CBool(a.Id_PI_ExternalUsers = externalUserId))
            End If
            ' Copies each matching row field by field. The row's ID becomes dbColumnID, so a later
            ' UpdateGridColumn call can find the same row again. No match gives an empty list, not
            ' Nothing.
            lstGridColumn = (From a In grdcolumnlist
                                   Select New BLGridColumns With {.dbGridCode = a.GridCode, _
                                                                     .dbColumnName = a.ColumnName, _
                                                                     .dbVisible = a.Visible, _
                                                                     .dbColumnID = a.ID,
                                                                     .dbId_PI_ExternalUsers = a.Id_PI_ExternalUsers,
                                                                     .dbEmployeeId_DormeVelEmployeeBasics = a.EmployeeId_DormeVelEmployeeBasics}).ToList()

            Return lstGridColumn
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Used to insert the list of gridcolumns.
    ''' </summary> 
    ''' <param name="lstgrdColumns"></param>
    ''' <returns></returns>
    Public Function InsertGridColumn(ByVal lstgrdColumns As List(Of BLGridColumns)) As Boolean
        Try
            Dim dlGridColumns As New DLGridColumns
            Dim dbGridColumn As GridColumn
            ' A Nothing list raises inside the Try and reaches the caller. An empty list inserts
            ' nothing.
            For Each grdColumn As BLGridColumns In lstgrdColumns
                dbGridColumn = New GridColumn
                dbGridColumn.ColumnName = grdColumn.dbColumnName
                dbGridColumn.GridCode = grdColumn.dbGridCode
                dbGridColumn.Visible = grdColumn.dbVisible
                dbGridColumn.Id_PI_ExternalUsers = grdColumn.dbId_PI_ExternalUsers
                dbGridColumn.EmployeeId_DormeVelEmployeeBasics = grdColumn.dbEmployeeId_DormeVelEmployeeBasics
                ' A name that is Nothing or empty is skipped without error, while a
                ' whitespace-only name is still inserted. No existing-row check is made, so
                ' repeated calls add repeated rows.
                If Not dbGridColumn.ColumnName = String.Empty Then
                    dlGridColumns.InsertgridColumn(dbGridColumn)
                End If
            Next
            ' Returns True however many items were actually inserted, including none.
            Return True

        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Used to update the gridcolumn.
    ''' </summary>
    ''' <param name="grdColumns"></param>
    ''' <returns></returns>
    Public Function UpdateGridColumn(ByVal grdColumns As BLGridColumns) As Boolean
        Try
            Dim bllGridColumn As New DLGridColumns()
            Dim dbGridColumn As New GridColumn
            ' Null and whitespace-only codes and names count as empty.
            If String.IsNullOrWhiteSpace(grdColumns.dbGridCode) Or String.IsNullOrWhiteSpace(grdColumns.dbColumnName) Then
                Throw ExceptionContainer.PIException(GetDBString("msg_NullGridCodeColumnName", "Invalid Input"), "UpdateGridColumn")
            End If
            'function to get the gridcolumn by code
            Dim GridColumnList = bllGridColumn.GetAllGridColumnsByCode(grdColumns.dbGridCode)
            Dim ExistingColumn As New GridColumn
            ' With no owner ID set, neither lookup runs, ExistingColumn stays a fresh object, and
            ' the ID test below decides the path.
            If grdColumns.dbId_PI_ExternalUsers.HasValue Then
                ExistingColumn = (From Objects In GridColumnList
                                 Where Objects.ColumnName = grdColumns.dbColumnName AndAlso _
                                 Objects.Id_PI_ExternalUsers = grdColumns.dbId_PI_ExternalUsers
                                 Select Objects).FirstOrDefault
            End If
            ' When both owner IDs are set, this lookup overwrites the external-user result, so the
            ' employee match wins.
            If grdColumns.dbEmployeeId_DormeVelEmployeeBasics.HasValue Then
                ExistingColumn = (From Objects In GridColumnList
                               Where Objects.ColumnName = grdColumns.dbColumnName AndAlso _
                               Objects.EmployeeId_DormeVelEmployeeBasics = grdColumns.dbEmployeeId_DormeVelEmployeeBasics
                               Select Objects).FirstOrDefault
            End If
            dbGridColumn.ColumnName = grdColumns.dbColumnName
            dbGridColumn.GridCode = grdColumns.dbGridCode
            dbGridColumn.Visible = grdColumns.dbVisible
            dbGridColumn.Id_PI_ExternalUsers = grdColumns.dbId_PI_ExternalUsers
            dbGridColumn.EmployeeId_DormeVelEmployeeBasics = grdColumns.dbEmployeeId_DormeVelEmployeeBasics
            ' FirstOrDefault gives Nothing when no row matches, which leads to an insert. Example:
            ' code "X", column "Name", employee 5. If an existing row has ID 12, the row is
            ' updated with ID 12. If there is none, a new row is inserted with ID 0.
            If Not ExistingColumn Is Nothing AndAlso ExistingColumn.ID > 0 Then
                dbGridColumn.ID = ExistingColumn.ID
                bllGridColumn.UpdategridColumn(dbGridColumn)
            Else
                ' Zero marks the row as new before it is inserted.
                dbGridColumn.ID = 0
                bllGridColumn.InsertgridColumn(dbGridColumn)
            End If
            Return True
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Explicit values keep each member's number fixed even if members are reordered.
    ''' </summary>
    Public Enum GridListCode
        CPINPS_LST = 1
        BO_CurrentAccount_LST = 2
        BO_InspectionReport_LST = 3
    End Enum
End Class
