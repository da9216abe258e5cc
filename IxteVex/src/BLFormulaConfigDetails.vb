Imports BralaVex
Imports System.Linq.Dynamic.Core

<System.Runtime.Serialization.DataContract()> _
Partial Public Class BLFormulaConfigDetails
    Inherits BaseBusiness


#Region "<Assign Properties>"
    ''' <summary>
    ''' Id fields start at Long.MaxValue, and the creator and date fields at Integer.MaxValue and
    ''' DateTime.MaxValue, rather than at zero, so an instance that never had them assigned holds a
    ''' maximum value; GetData sets none of the results-related ids, so projected rows keep
    ''' Long.MaxValue there.
    ''' </summary>
    Private _dbID As Long = Long.MaxValue
    Private _dbID_PI_FormulaHeader As Long = Long.MaxValue
    ''' <summary>
    ''' Holds the one-character expression code stored on a detail row; GetExpressionDescription
    ''' matches it against the dbExpressionValue codes built by GetExpressions.
    ''' </summary>
    Private _dbExpressions As Char
    Private _dbExpressionDescription As String
    Private _dbValue As String
    Private _dbCreatorUserID As Integer = Integer.MaxValue
    Private _dbCreationDate As DateTime = DateTime.MaxValue
    ''' <summary>
    ''' Starts as Integer.MaxValue, not Nothing, so an unassigned instance reports HasValue = True;
    ''' the same holds for the modified date below.
    ''' </summary>
    Private _dbModifierUserID As Nullable(Of Integer) = Integer.MaxValue
    Private _dbModifiedDate As Nullable(Of DateTime) = DateTime.MaxValue
    Private _dbFormulaHeaderDescription As String
    Private _dbExpressionValue As String
    Private _dbExpressionText As String
    ''' <summary>
    ''' Never set by any method in this class; it keeps 0 unless a caller assigns it.
    ''' </summary>
    Private _dbFormulaValue As Double
    Private _dbId_PI_FormulaResultsHeader As Long = Long.MaxValue
    Private _dbId_PI_FormulaResultsDetails As Long = Long.MaxValue
    Private _dbFormulaResultValue As Nullable(Of Decimal)

#End Region


#Region " <Formula Config Details Properties> "

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID() As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_FormulaHeader() As Long
        Get
            Return _dbID_PI_FormulaHeader
        End Get
        Set(ByVal value As Long)
            _dbID_PI_FormulaHeader = value
        End Set
    End Property


    ''' <summary>
    ''' Each DataMember-marked property is part of the DataContract serialization of this class;
    ''' this one carries the raw expression code copied from the entity's Expressions column.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbExpressions() As Char
        Get
            Return _dbExpressions
        End Get
        Set(ByVal value As Char)
            _dbExpressions = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by GetData from GetExpressionDescription, so it is Nothing when the code matches no
    ''' entry in GetExpressions; the list methods below then replace such blanks with "Operator
    ''' Value".
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbExpressionDescription() As String
        Get
            Return _dbExpressionDescription
        End Get
        Set(ByVal value As String)
            _dbExpressionDescription = value
        End Set
    End Property


    ''' <summary>
    ''' The text fragment of one formula step; GenerateFormula joins these in query order to build
    ''' the header's formula preview.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbValue() As String
        Get
            Return _dbValue
        End Get
        Set(ByVal value As String)
            _dbValue = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreatorUserID() As Integer
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Integer)
            _dbCreatorUserID = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreationDate() As DateTime
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifierUserID() As Nullable(Of Integer)
        Get
            Return _dbModifierUserID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifierUserID = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Used only on the entries returned by GetExpressions, where it holds the code (for example
    ''' "S"); GetData leaves it unset.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbExpressionValue() As String
        Get
            Return _dbExpressionValue
        End Get
        Set(ByVal value As String)
            _dbExpressionValue = value
        End Set
    End Property

    ''' <summary>
    ''' Display label paired with dbExpressionValue in GetExpressions, e.g. "Static Value" for code
    ''' "S".
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbExpressionText() As String
        Get
            Return _dbExpressionText
        End Get
        Set(ByVal value As String)
            _dbExpressionText = value
        End Set
    End Property

    ''' <summary>
    ''' Copied in GetData through the detail's PI_FormulaHeader navigation property, so every
    ''' projected row carries its header's description.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbFormulaHeaderDescription() As String
        Get
            Return _dbFormulaHeaderDescription
        End Get
        Set(ByVal value As String)
            _dbFormulaHeaderDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbFormulaValue() As Double
        Get
            Return _dbFormulaValue
        End Get
        Set(ByVal value As Double)
            _dbFormulaValue = value
        End Set
    End Property

    ''' <summary>
    ''' GetData does not set this or dbId_PI_FormulaResultsHeader, so rows it projects keep the
    ''' Long.MaxValue default.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbId_PI_FormulaResultsDetails() As Long
        Get
            Return _dbId_PI_FormulaResultsDetails
        End Get
        Set(ByVal value As Long)
            _dbId_PI_FormulaResultsDetails = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()> _
    Public Property dbId_PI_FormulaResultsHeader() As Long
        Get
            Return _dbId_PI_FormulaResultsHeader
        End Get
        Set(ByVal value As Long)
            _dbId_PI_FormulaResultsHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable so that a detail can have no result value; nothing in this class assigns it.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbFormulaResultValue() As Nullable(Of Decimal)
        Get
            Return _dbFormulaResultValue
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbFormulaResultValue = value
        End Set
    End Property


#End Region

#Region "<Populate Expressions>"
    ''' <summary>
    ''' Builds a fresh, fixed list of eight selectable expressions on every call: four arithmetic
    ''' operators, two parentheses, and two value kinds with the single-letter codes "S" and "D".
    ''' </summary>
    Public Function GetExpressions() As List(Of BLFormulaConfigDetails)
        Dim lstExpressions As New List(Of BLFormulaConfigDetails)
        lstExpressions.Add(New BLFormulaConfigDetails With {.dbExpressionText = "(", .dbExpressionValue = "("})
        lstExpressions.Add(New BLFormulaConfigDetails With {.dbExpressionText = ")", .dbExpressionValue = ")"})
        lstExpressions.Add(New BLFormulaConfigDetails With {.dbExpressionText = "+", .dbExpressionValue = "+"})
        lstExpressions.Add(New BLFormulaConfigDetails With {.dbExpressionText = "-", .dbExpressionValue = "-"})
        lstExpressions.Add(New BLFormulaConfigDetails With {.dbExpressionText = "*", .dbExpressionValue = "*"})
        lstExpressions.Add(New BLFormulaConfigDetails With {.dbExpressionText = "/", .dbExpressionValue = "/"})
        lstExpressions.Add(New BLFormulaConfigDetails With {.dbExpressionText = "Static Value", .dbExpressionValue = "S"})
        lstExpressions.Add(New BLFormulaConfigDetails With {.dbExpressionText = "Dynamic Value", .dbExpressionValue = "D"})
        Return lstExpressions
    End Function
#End Region


#Region "<Get FormulaConfigDetails Paging data>"
    ''' <summary>
    ''' Returns one page of details for a header and reports the total matching count through
    ''' recordCount; filterContition is a System.Linq.Dynamic.Core predicate string evaluated over
    ''' this class's db-prefixed properties.
    ''' </summary>
    Public Function GetFormulaConfigDetailsPagingData(ByVal intFormulaHeaderId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLFormulaConfigDetails)
        Dim lstFormulaConfigDetails As List(Of BLFormulaConfigDetails)
        Dim objDLFormulaConfigDetails As New DLFormulaConfigDetails

        ' Turns the zero-based page number into a skip count: pageIndex 2 with pageSize 10 skips
        ' 20 rows and takes rows 21 to 30.
        pageIndex = pageIndex * pageSize
        If filterContition = String.Empty Then
            ' With no filter, the count and the paging run on the raw entity query, and only the
            ' selected page is projected through GetData.
            recordCount = objDLFormulaConfigDetails.GetAllFormulaDetails(intFormulaHeaderId).Count
            lstFormulaConfigDetails = GetData(objDLFormulaConfigDetails.GetAllFormulaDetails(intFormulaHeaderId).Skip(pageIndex).Take(pageSize)).ToList
        Else
            ' With a filter, the query is projected first, because the dynamic predicate names BL
            ' properties such as dbValue rather than entity columns; both the count and the page
            ' query run over that projection.
            recordCount = GetData(objDLFormulaConfigDetails.GetAllFormulaDetails(intFormulaHeaderId)).Where(filterContition).Count
            lstFormulaConfigDetails = GetData(objDLFormulaConfigDetails.GetAllFormulaDetails(intFormulaHeaderId)).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList
        End If

        ' Rows whose expression code matched none of the GetExpressions entries come back with a
        ' Nothing description and are labelled "Operator Value" here.
        For i As Integer = 0 To lstFormulaConfigDetails.Count - 1
            If String.IsNullOrEmpty(lstFormulaConfigDetails.Item(i).dbExpressionDescription) Then
                lstFormulaConfigDetails.Item(i).dbExpressionDescription = "Operator Value"
            End If
        Next
        Return lstFormulaConfigDetails
    End Function
#End Region

#Region "<Get FormulaConfigDetails details>"
    ''' <summary>
    ''' Same projection and blank-description fill as the paging method, but over every detail of
    ''' the header with no paging or filter.
    ''' </summary>
    Public Function GetFormulaResultDetails(ByVal intFormulaHeaderId As Long) As List(Of BLFormulaConfigDetails)
        Dim lstFormulaConfigDetails As List(Of BLFormulaConfigDetails)
        Dim objDLFormulaConfigDetails As New DLFormulaConfigDetails
        lstFormulaConfigDetails = GetData(objDLFormulaConfigDetails.GetAllFormulaDetails(intFormulaHeaderId)).ToList()

        For i As Integer = 0 To lstFormulaConfigDetails.Count - 1
            If String.IsNullOrEmpty(lstFormulaConfigDetails.Item(i).dbExpressionDescription) Then
                lstFormulaConfigDetails.Item(i).dbExpressionDescription = "Operator Value"
            End If
        Next
        Return lstFormulaConfigDetails
    End Function
#End Region

#Region "<Bind data to model>"

    ''' <summary>
    ''' Returns a deferred IQueryable projection from detail entities to this class; nothing runs
    ''' until a caller enumerates it, which each method here does with ToList or Count.
    ''' </summary>
    Public Function GetData(ByVal iqFormulaConfigDetails As IQueryable(Of PI_FormulaDetail)) As IQueryable(Of BLFormulaConfigDetails)
        ' The description is computed per row by GetExpressionDescription inside the projection,
        ' and the header description is read through the navigation property.
        Dim mFormulaConfigDetails = From _FormulaConfigDetails In iqFormulaConfigDetails
                                    Select New BLFormulaConfigDetails With {.dbID = _FormulaConfigDetails.ID, .dbID_PI_FormulaHeader = _FormulaConfigDetails.ID_PI_FormulaHeader, _
                                                                             .dbExpressions = _FormulaConfigDetails.Expressions, .dbExpressionDescription = GetExpressionDescription(_FormulaConfigDetails.Expressions), _
                                                                             .dbValue = _FormulaConfigDetails.Value, .dbCreatorUserID = _FormulaConfigDetails.CreatorUserID, _
                                                                             .dbCreationDate = _FormulaConfigDetails.CreationDate, .dbModifierUserID = _FormulaConfigDetails.ModifierUserID, _
                                                                             .dbModifiedDate = _FormulaConfigDetails.ModifiedDate, .dbFormulaHeaderDescription = _FormulaConfigDetails.PI_FormulaHeader.Description}

        Return mFormulaConfigDetails
    End Function

#End Region

#Region " < Operations > "

    ''' <summary>
    ''' Inserts a detail, and on a positive result rebuilds the header's formula preview and saves
    ''' it against the header, returning the preview through strFormulaPreview; on a result of 0 or
    ''' less the preview argument is left unchanged.
    ''' </summary>
    Public Function InsertFormulaConfigDetails(ByVal pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long
        Dim objFormulaHeader As New PI_FormulaDetail
        Dim objFormulaConfigHeaderDAL As New DLFormulaConfigHeader
        Dim objDLFormulaConfigDetails As New DLFormulaConfigDetails
        Dim result As Long
        MapToLinqEntity(pformulaConfigDetails, objFormulaHeader)
        ' The insert must complete before GenerateFormula runs, so the new row's value is included
        ' in the rebuilt preview.
        result = objDLFormulaConfigDetails.InsertFormulaConfigDetails(objFormulaHeader)
        If result > 0 Then
            strFormulaPreview = GenerateFormula(pformulaConfigDetails.dbID_PI_FormulaHeader)
            objFormulaConfigHeaderDAL.UpdateFormulaConfigHeader(pformulaConfigDetails.dbID_PI_FormulaHeader, strFormulaPreview, pformulaConfigDetails.dbCreatorUserID)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Mirrors the insert path, but the user id passed to the header update is the CreatorUserID
    ''' read from the mapped entity rather than from the BL argument.
    ''' </summary>
    Public Function UpdateFormulaConfigDetails(ByVal pformulaConfigDetails As BLFormulaConfigDetails, ByRef strFormulaPreview As String) As Long
        Dim objFormulaConfigDetails As New PI_FormulaDetail
        Dim objDLFormulaConfigDetails As New DLFormulaConfigDetails
        Dim objFormulaConfigHeaderDAL As New DLFormulaConfigHeader
        Dim result As Long
        MapToLinqEntity(pformulaConfigDetails, objFormulaConfigDetails)
        result = objDLFormulaConfigDetails.UpdateFormulaConfigDetails(objFormulaConfigDetails)
        If result > 0 Then
            strFormulaPreview = GenerateFormula(pformulaConfigDetails.dbID_PI_FormulaHeader)
            objFormulaConfigHeaderDAL.UpdateFormulaConfigHeader(pformulaConfigDetails.dbID_PI_FormulaHeader, strFormulaPreview, objFormulaConfigDetails.CreatorUserID)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Unlike insert and update, the preview is rebuilt and written to the header whatever the
    ''' delete returns, so the header is refreshed even when no row was removed.
    ''' </summary>
    Public Function DeleteFormulaConfigDetails(ByVal formulaDetailsId As Long, ByVal formulaHeaderId As Long, ByVal pModifierUserID As Integer, ByRef strFormulaPreview As String) As Long
        Dim objDLFormulaConfigDetails As New DLFormulaConfigDetails
        Dim objFormulaConfigHeaderDAL As New DLFormulaConfigHeader
        Dim dbContext = New BrareVio()

        ' A new BrareVio context is created for this call and passed to the delete along with a
        ' fixed third argument of 0.
        Dim result As Long = objDLFormulaConfigDetails.DeleteFormulaConfigDetails(formulaDetailsId, dbContext, 0)
        strFormulaPreview = GenerateFormula(formulaHeaderId)
        objFormulaConfigHeaderDAL.UpdateFormulaConfigHeader(formulaHeaderId, strFormulaPreview, pModifierUserID)
        Return result
    End Function

    ''' <summary>
    ''' Looks up by detail id rather than header id and returns the projected row or rows as a list.
    ''' </summary>
    Public Function GetFormulaConfigDetails(ByVal FormulaDetailsId As Long) As List(Of BLFormulaConfigDetails)
        Dim iqFormulaDetails = New DLFormulaConfigDetails().GetFormulaDetails(FormulaDetailsId)
        Return GetData(iqFormulaDetails).ToList()
    End Function

    ''' <summary>
    ''' Concatenates dbValue of every detail under the header in query order: values "(", "A", "+",
    ''' "5", ")" give "(A+5)". With no details the loop never runs and Nothing is returned; Nothing
    ''' values add nothing, because VB string concatenation treats Nothing as empty.
    ''' </summary>
    Private Function GenerateFormula(ByVal pFormulaHeaderId As Long) As Object
        Dim objDLFormulaConfig As New DLFormulaConfigDetails
        Dim strFormula As String = Nothing
        Dim LstFormulaDetails = GetData(objDLFormulaConfig.GetAllFormulaDetails(pFormulaHeaderId)).ToList()
        For Each objFormula In LstFormulaDetails
            strFormula = strFormula + objFormula.dbValue
        Next
        Return strFormula
    End Function

    Private Function GetExpressionDescription(ByVal chExpression As Char) As String
        ' Compares each string code with the Char by VB conversion, so 'S' yields "Static Value";
        ' an unknown code yields Nothing from FirstOrDefault.
        Return GetExpressions.Where(Function(a) a.dbExpressionValue = chExpression).Select(Function(b) b.dbExpressionText).FirstOrDefault
    End Function

    ''' <summary>
    ''' Returns every detail of the header unpaged, without the "Operator Value" substitution done
    ''' by the list methods above.
    ''' </summary>
    Public Function GetFormulaDetails(ByVal formulaHeaderID As Long) As List(Of BLFormulaConfigDetails)
        Dim objDLFormulaConfig As New DLFormulaConfigDetails
        Return GetData(objDLFormulaConfig.GetAllFormulaDetails(formulaHeaderID)).ToList()
    End Function

    ''' <summary>
    ''' Returns the header's stored preview through formulaText together with its details; a header
    ''' with formulaID must exist, as the FirstOrDefault result is dereferenced directly.
    ''' </summary>
    Public Function GetFormulaConfigDetailsForHeaderId(ByVal formulaID As Long, ByVal dynamicOnly As Boolean, ByRef formulaText As String, Optional ByVal executionDetailID As Long = 0) As List(Of BLFormulaConfigDetails)
        Dim objDLFormulaConfig As New DLFormulaConfigDetails
        Dim objBLFormulaHeader As BLFormulaConfigHeader
        Dim lstFormulaConfig As List(Of BLFormulaConfigDetails)

        'Get Formula text.
        objBLFormulaHeader = New BLFormulaConfigHeader
        formulaText = objBLFormulaHeader.GetFormulaConfigHeader(formulaID).FirstOrDefault.dbFormulaPreview
        ' dynamicOnly only gates the execution-detail lookup below; every path that does not reach
        ' GetFormula returns all details for formulaID, not just dynamic ones.
        If dynamicOnly Then
            ' An executionDetailID of 0 means no execution is given, so the plain detail list is
            ' used.
            If Not executionDetailID = 0 Then
                'Check if formula is evaluated.
                Dim formulaHeaderID = (From ced As PI_ChecklistExecutionDetail In New BrareVio().PI_ChecklistExecutionDetails
                                       Where ced.ID = executionDetailID
                                       Select ced.ID_PI_FormulaResultsHeader.GetValueOrDefault(0)).FirstOrDefault
                ' formulaHeaderID is 0 both when the execution detail is missing and when its
                ' results-header id is null, because GetValueOrDefault(0) and FirstOrDefault both
                ' yield 0; only a nonzero id routes to GetFormula.
                If Not formulaHeaderID = 0 Then
                    'Evaluated formula.
                    lstFormulaConfig = GetFormula(formulaID, formulaHeaderID)
                Else
                    'Not evaluated yet.
                    lstFormulaConfig = GetData(objDLFormulaConfig.GetAllFormulaDetails(formulaID)).ToList
                End If
            Else
                ' Dynamic mode with no execution detail falls back to the same unevaluated detail
                ' list.
                lstFormulaConfig = GetData(objDLFormulaConfig.GetAllFormulaDetails(formulaID)).ToList
            End If
        Else
            ' Non-dynamic mode skips the execution lookup entirely.
            lstFormulaConfig = GetData(objDLFormulaConfig.GetAllFormulaDetails(formulaID)).ToList
        End If

        Return lstFormulaConfig
    End Function

#End Region


End Class
