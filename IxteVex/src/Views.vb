Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' Carries one filter column of a list definition: the stored column metadata, the filter
''' conditions its data type allows, and the value or values a caller fills in. GetFilterColumns is
''' what builds instances of it from the database.
''' </summary>
<Serializable>
<DataContract()>
Public Class BLListFilterColumns
    Inherits BaseBusiness

#Region " Properties "

    <DataMember()>
    Property Id() As Long

    <DataMember()>
    Property ID_PI_Lists() As Long

    <DataMember()>
    Property ColumnName() As String

    <DataMember()>
    Property DisplayLabel() As String

    <DataMember()>
    Property ColumnOrder() As Integer

    <DataMember()>
    Property DataType() As String

    <DataMember()>
    Property ColumnValue() As String

    <DataMember()>
    Property ColumnValueTo() As String

    <DataMember()>
    Property FilterCondition() As Integer

    ''' <summary>
    ''' Filled by GetFilterColumns with one of three shared condition lists. Every column of the
    ''' same data type points to the same list instance, so changing the list through one column
    ''' changes it for all of them.
    ''' </summary>
    <DataMember()>
    Property lstFilterCondition() As List(Of FilterConditions)

    <DataMember()>
    Property ParentColumn() As String

    ''' <summary>
    ''' The backing field is a Boolean while the property is a String. Setting it uses Visual Basic
    ''' conversion, so "True" or "False" in any letter case is accepted, and text that cannot
    ''' convert throws InvalidCastException. Reading it always gives back "True" or "False".
    ''' </summary>
    Private _visibleAdvanceFilter As Boolean
    <DataMember()>
    Property VisibleAdvanceFilter() As String
        Get
            Return _visibleAdvanceFilter
        End Get
        Set(ByVal value As String)
            _visibleAdvanceFilter = value
        End Set
    End Property


    ''' <summary>
    ''' After GetFilterColumns this always holds a value, because the query maps NULL to 0. Zero
    ''' therefore means no lookup, not Nothing.
    ''' </summary>
    <DataMember()>
    Property LookupCode() As Integer?


#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns the filter columns for a list code, each paired with the conditions its type allows.
    ''' Client and vertical narrow the search only when they are greater than zero. If no row
    ''' matches, the global definition (client and vertical both NULL) is used. On a failed
    ''' connection the result is an empty list. ColumnValue, ColumnValueTo and FilterCondition are
    ''' left unset, as Nothing, Nothing and 0.
    ''' </summary>
    Public Function GetFilterColumns(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal listCode As String) As List(Of BLListFilterColumns)
        Dim lstColumns As New List(Of BLListFilterColumns)
        Dim dbConn As New DLADOConnection
        If dbConn.OpenConnection = True Then
            Dim lstStringFilterCondition As New List(Of FilterConditions)
            Dim lstNumberFilterCondition As New List(Of FilterConditions)
            Dim lstListFilterCondition As New List(Of FilterConditions)

            ' The three condition lists are built once per call, before the query, so every column
            ' of a type shares the same instance.
            lstStringFilterCondition = GetStringFilterCondition()
            lstNumberFilterCondition = GetNumberFilterCondition()
            lstListFilterCondition = GetListFilterCondition()

            Dim strSelect As String

            strSelect = ""
            ' ISNULL turns a missing LookupCode into 0 and a missing ParentColumn into an empty
            ' string. This matters because Field(Of Int32) throws on DBNull.
            strSelect = String.Format("SELECT FC.ID,FC.ID_PI_Lists,FC.ColumnName,FC.DisplayLabel,FC.ColumnOrder,FC.DataType,ISNULL(FC.LookupCode,0) as LookupCode, ISNULL(FC.ParentColumn,'') as ParentColumn FROM PI_Lists PL INNER JOIN PI_ListsFilterColumns FC ON PL.ID = FC.ID_PI_Lists Where PL.ListCode = @listCode")
            ' For example, clientId 12 with verticalId 0 filters on list code and client 12 only.
            ' The vertical clause and its parameter are both skipped.
            If (clientId > 0) Then
                strSelect += String.Format(" AND PL.ClientID_DormeVelClientBasic = @clientId")
            End If
            If (verticalId > 0) Then
                strSelect += String.Format(" AND PL.ID_Verticals = @verticalId")
            End If
            strSelect += " ORDER BY ColumnOrder ASC"

            Dim oCMDSel As SqlCommand = New SqlCommand(strSelect, dbConn.m_dbConnection)
            oCMDSel.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = listCode
            oCMDSel.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
            If (verticalId > 0) Then
                oCMDSel.Parameters.Add("@verticalId", SqlDbType.Int).Value = verticalId
            End If
            oCMDSel.CommandType = CommandType.Text
            Dim dtListFilterColumn As DataTable
            dtListFilterColumn = dbConn.ExecuteCommand(oCMDSel)

            ' Fallback when the scoped query finds nothing. For example, client 12 has no rows for
            ' this code, so the columns from the PI_Lists row with no client and no vertical are
            ' returned instead.
            If dtListFilterColumn.Rows.Count = 0 Then
                'Get Default filer columns.
                strSelect = String.Format("SELECT FC.ID,FC.ID_PI_Lists,FC.ColumnName,FC.DisplayLabel,FC.ColumnOrder,FC.DataType,ISNULL(FC.LookupCode,0) as LookupCode, ISNULL(FC.ParentColumn,'') as ParentColumn FROM PI_Lists PL INNER JOIN PI_ListsFilterColumns FC ON PL.ID = FC.ID_PI_Lists Where PL.ListCode = @listCode and PL.ClientID_DormeVelClientBasic IS NULL AND PL.ID_Verticals IS NULL  ORDER BY ColumnOrder ASC")
                oCMDSel = New SqlCommand(strSelect, dbConn.m_dbConnection)
                oCMDSel.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = listCode
                oCMDSel.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
                oCMDSel.CommandType = CommandType.Text
                dtListFilterColumn = dbConn.ExecuteCommand(oCMDSel)
            End If
            ' Each row becomes a column object, and VisibleAdvanceFilter is set to True, which the
            ' property stores as a Boolean. The in-memory OrderBy keeps the result in ascending
            ' ColumnOrder whichever query supplied the rows.
            lstColumns = dtListFilterColumn.AsEnumerable().[Select](Function(a) New BLListFilterColumns() With {.Id = a.Field(Of Long)("ID"), .ID_PI_Lists = a.Field(Of Long)("ID_PI_Lists"), .ColumnName = a.Field(Of String)("ColumnName"), .DisplayLabel = a.Field(Of String)("DisplayLabel"), .DataType = a.Field(Of String)("DataType"), .ColumnOrder = a.Field(Of Int32)("ColumnOrder"), .LookupCode = New Integer?(a.Field(Of Int32)("LookupCode")), .ParentColumn = a.Field(Of String)("ParentColumn"), .VisibleAdvanceFilter = True}).OrderBy(Function(o) o.ColumnOrder).ToList()
            ' The DataType code picks the condition set after trimming and upper-casing, so "t", "
            ' T" and "T" all count as text. "T" gets the text conditions, "L" the list conditions,
            ' and any other code the numeric ones.
            For Each _bl In lstColumns
                If (_bl.DataType.ToString.ToUpper.Trim = "T") Then
                    _bl.lstFilterCondition = lstStringFilterCondition
                ElseIf (_bl.DataType.ToString.ToUpper.Trim = "L") Then
                    _bl.lstFilterCondition = lstListFilterCondition
                Else
                    _bl.lstFilterCondition = lstNumberFilterCondition
                End If
            Next
        End If
        Return lstColumns
    End Function
    ''' <summary>
    ''' Returns the ID of the PI_Lists row matching the exact client, vertical and list code.
    ''' Nothing is filtered by zero here; a 0 is compared literally. If no row matches, or the
    ''' connection fails, the result is 0.
    ''' </summary>
    Public Function GetListCode(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal listCode As String) As Integer
        Dim lstCode As Integer
        Dim dbConn As New DLADOConnection
        Dim _sqlstr As String = ""
        ' The client and vertical numbers are formatted into the SQL text, while only the list
        ' code is sent as a parameter.
        _sqlstr = String.Format("SELECT * FROM PI_Lists where ClientID_DormeVelClientBasic = {0} and ID_Verticals = {1} and ListCode = @listCode ", clientId, verticalId)

        If dbConn.OpenConnection = True Then
            Dim oCMDSel As SqlCommand = New SqlCommand(_sqlstr, dbConn.m_dbConnection)
            oCMDSel.CommandType = CommandType.Text
            oCMDSel.Parameters.Add("@listCode", SqlDbType.NVarChar).Value = listCode
            Dim dtListCode As DataTable
            dtListCode = dbConn.ExecuteCommand(oCMDSel)
            dbConn.CloseConnection()

            ' ID is read as Long and narrowed to Integer on return. FirstOrDefault gives 0 when
            ' the table is empty, and a value above Integer.MaxValue makes the conversion throw
            ' OverflowException.
            lstCode = dtListCode.AsEnumerable().[Select](Function(t) t.Field(Of Long)("ID")).FirstOrDefault()
        End If

        Return lstCode
    End Function
    ''' <summary>
    ''' Builds the conditions for text columns, with ids 0 to 5: NoFilter, Contains, StartsWith,
    ''' EndWith, EqualTo and NotEqualTo. Each Id equals the integer value of the enum member whose
    ''' name becomes its Description.
    ''' </summary>
    Private Function GetStringFilterCondition() As List(Of FilterConditions)

        ' A new FilterConditions object is created before each Add. Reusing one object would leave
        ' several list entries pointing at the same instance.
        Dim lsFilterCondition As New List(Of FilterConditions)
        Dim bLFilterCondition As New FilterConditions
        bLFilterCondition.Id = 0
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.NoFilter.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 1
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.Contains.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 2
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.StartsWith.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 3
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.EndWith.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 4
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.EqualTo.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 5
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.NotEqualTo.ToString
        lsFilterCondition.Add(bLFilterCondition)
        Return lsFilterCondition
    End Function
    ''' <summary>
    ''' Builds the conditions for numeric and other non-text, non-list columns: ids 0, 4, 5, 6, 7
    ''' and 8. This adds GreaterThan, LessThan and Between to the equality checks, and leaves out
    ''' the text matches 1 to 3.
    ''' </summary>
    Private Function GetNumberFilterCondition() As List(Of FilterConditions)

        Dim lsFilterCondition As New List(Of FilterConditions)
        Dim bLFilterCondition As New FilterConditions
        bLFilterCondition.Id = 0
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.NoFilter.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 4
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.EqualTo.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 5
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.NotEqualTo.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 6
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.GreaterThan.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 7
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.LessThan.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 8
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.Between.ToString
        lsFilterCondition.Add(bLFilterCondition)
        Return lsFilterCondition
    End Function

    ''' <summary>
    ''' Builds the conditions for list-typed columns: only NoFilter (0), EqualTo (4) and NotEqualTo
    ''' (5).
    ''' </summary>
    Private Function GetListFilterCondition() As List(Of FilterConditions)

        Dim lsFilterCondition As New List(Of FilterConditions)
        Dim bLFilterCondition As New FilterConditions
        bLFilterCondition.Id = 0
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.NoFilter.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 4
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.EqualTo.ToString
        lsFilterCondition.Add(bLFilterCondition)
        bLFilterCondition = New FilterConditions
        bLFilterCondition.Id = 5
        bLFilterCondition.Description = BLListFilterColumns.enmFilterConditions.NotEqualTo.ToString
        lsFilterCondition.Add(bLFilterCondition)
        Return lsFilterCondition
    End Function

#End Region

#Region "Declarations"

    ''' <summary>
    ''' The numeric values double as the FilterConditions Id, and ToString supplies the Description,
    ''' so "EndWith" is spelled exactly as the member name. Custom (9) is placed in none of the
    ''' three lists built above.
    ''' </summary>
    Public Enum enmFilterConditions
        NoFilter = 0
        Contains = 1
        StartsWith = 2
        EndWith = 3
        EqualTo = 4
        NotEqualTo = 5
        GreaterThan = 6
        LessThan = 7
        Between = 8
        Custom = 9
    End Enum

#End Region

End Class

''' <summary>
''' One selectable condition: Id holds the enmFilterConditions value and Description holds that
''' member's name.
''' </summary>
<Serializable>
<DataContract()>
Public Class FilterConditions

#Region " Properties "

    <DataMember()>
    Property Id() As Integer

    <DataMember()>
    Property Description() As String

#End Region

End Class

#Region "Employee List by Group Id"
''' <summary>
''' Holds one employee row with its group. Its members default to Integer.MaxValue and empty strings
''' rather than 0 or Nothing.
''' </summary>
Public Class BLEmployeeDetails

#Region " Properties "

    <DataMember()>
    Public Property dbEmployeeId As Integer = Integer.MaxValue

    <DataMember()>
    Public Property dbEmployeeName As String = String.Empty

    <DataMember()>
    Public Property dbUserGroup As String = String.Empty

#End Region

End Class

#End Region

''' <summary>
''' Links an entity to an ERP code for a client, together with audit fields. Unset numeric and date
''' members default to their type's MaxValue instead of 0 or Nothing.
''' </summary>
<Serializable()>
<DataContract()>
Public Class BLEntityERPCode
    Inherits BaseBusiness


#Region " Properties "

    Private _dbID As Long = Long.MaxValue
    <DataMember()>
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    Private _dbEntityId_PI_Entity As Long = Long.MaxValue
    <DataMember()>
    Public Property dbEntityId_PI_Entity() As Long
        Get
            Return _dbEntityId_PI_Entity
        End Get
        Set(ByVal value As Long)
            _dbEntityId_PI_Entity = value
        End Set
    End Property

    Private _dbERPCode As String = String.Empty
    <DataMember()>
    Public Property dbERPCode() As String
        Get
            Return _dbERPCode
        End Get
        Set(ByVal value As String)
            _dbERPCode = value
        End Set
    End Property

    Private _dbClientId_DormeVelClientBasic As Integer = Integer.MaxValue
    <DataMember()>
    Public Property dbClientId_DormeVelClientBasic() As Integer
        Get
            Return _dbClientId_DormeVelClientBasic
        End Get
        Set(ByVal value As Integer)
            _dbClientId_DormeVelClientBasic = value
        End Set
    End Property

    ''' <summary>
    ''' Wrapping MaxValue in a Nullable means HasValue is True from the start. Code that checks for
    ''' a missing date must compare against DateTime.MaxValue, unless the date was explicitly set to
    ''' Nothing.
    ''' </summary>
    Private _dbCreationDate As Nullable(Of DateTime) = New Nullable(Of DateTime)(DateTime.MaxValue)
    <DataMember()>
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property

    Private _dbCreatedUserId As Nullable(Of Integer) = New Nullable(Of Integer)(Integer.MaxValue)
    <DataMember()>
    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of DateTime) = New Nullable(Of DateTime)(DateTime.MaxValue)
    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property

    Private _dbModifiedUserId As Nullable(Of Integer) = New Nullable(Of Integer)(Integer.MaxValue)
    <DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other nullable members, this one starts as Nothing, so HasValue is False until it
    ''' is set.
    ''' </summary>
    Private _dbIsDefault As Nullable(Of Boolean)
    <DataMember()>
    Public Property dbIsDefault() As Nullable(Of Boolean)
        Get
            Return _dbIsDefault
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsDefault = value
        End Set
    End Property

    Private _dbUsercount As Nullable(Of Integer) = New Nullable(Of Integer)(Integer.MaxValue)
    <DataMember()>
    Public Property dbUsercount() As Nullable(Of Integer)
        Get
            Return _dbUsercount
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbUsercount = value
        End Set
    End Property

#End Region

#Region "Customized Entity list"

    ''' <summary>
    ''' Returns the NIF of the PI_Entities row with this ID, or Nothing when no row matches. A new
    ''' BrareVio context is created for each call.
    ''' </summary>
    Public Function GetEntityDetails(entityId As Long) As String
        Dim entityName As String = String.Empty
        Dim context As New BrareVio()
        Return (From PE In context.PI_Entities
                       Where PE.ID = entityId
                     Select PE.NIF).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Same pattern as GetEntityDetails, but against PI_Establishments. Returns the AssetNumber for
    ''' the ID, or Nothing when there is no match.
    ''' </summary>
    Public Function GetObjectDetails(objectId As Long) As String
        Dim entityName As String = String.Empty
        Dim context As New BrareVio()
        Return (From PE In context.PI_Establishments
                       Where PE.ID = objectId
                     Select PE.AssetNumber).FirstOrDefault()
    End Function

#End Region

End Class
