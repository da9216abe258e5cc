' Business-layer wrappers for three description lookups. Three of the classes each hold an id and
' a description and convert between themselves and a matching DormeVelMast entity. They forward
' insert, update, get, delete, filter and duplicate-check calls to their DL counterpart. Reads use
' LINQ projections that copy the entity's id and Description into the BL type, and writes build a
' fresh entity from the BL object's two properties. The paging methods filter, count, then
' Skip/Take, and report the match total through the ByRef recordCount; BLServiceTypes adds only a
' two-value enum here.
Imports BralaVex
Imports PITL = PI.TranslationLayer
Imports PI.TranslationLayer
Imports PI.Utilities
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient

Partial Public Class BLServiceTypes
    Inherits BaseBusiness

#Region "Enums"
    ''' <summary>
    ''' Values are set explicitly from 1, so an unassigned variable of this type holds 0, which
    ''' matches neither member.
    ''' </summary>
    Public Enum ScoreCalculationType
        AVERAGE = 1
        SUBTRACT = 2
    End Enum

#End Region

End Class

'Added on 12th April
<Runtime.Serialization.DataContract()> _
Public Class BLTechnicoType
    Inherits BaseBusiness

#Region " Properties "

    ''' <summary>
    ''' The backing field is Long while the property is Integer; since the field is private and only
    ''' written through the Integer setter, the narrowing in the getter always fits.
    ''' </summary>
    Private _dbTechnicoTypeId As Long
    ''' <summary>
    ''' With DataContract on the class, the data contract serializer writes only DataMember members,
    ''' so it writes this Integer property rather than the Long field.
    ''' </summary>
    <Runtime.Serialization.DataMember()> _
    Public Property dbTechnicoTypeId() As Integer
        Get
            Return _dbTechnicoTypeId
        End Get
        Set(ByVal value As Integer)
            _dbTechnicoTypeId = value
        End Set
    End Property

    Private _dbDescription As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Get All Technico Types
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetAllTechnicoTypes() As Generic.List(Of BLTechnicoType)
        ' Each DL row is projected into a new BL object and the list is built at once with ToList,
        ' so changes to the returned objects do not alter the entities.
        Return (From a In DLTechnicoType.GetAllTechnicoTypes
                 Select New BLTechnicoType With _
                 {.dbTechnicoTypeId = a.TechnicoTypeId, _
                  .dbDescription = a.Description}).ToList

    End Function

    ''' <summary>
    ''' Insert Technico Type
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    Public Shared Function InsertTechnicoType(ByVal entity As BLTechnicoType) As Long

        ' The caller's id is copied into the new entity along with the description; the Long
        ' returned is whatever DLTechnicoType.InsertTechnicoType returns.
        Return DLTechnicoType.InsertTechnicoType(New DormeVelMastTechnicoType With _
                                           {.TechnicoTypeId = entity.dbTechnicoTypeId, _
                                           .Description = entity.dbDescription})

    End Function

    ''' <summary>
    ''' Update Technico Type
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    Public Shared Function UpdateTechnicoType(ByVal entity As BLTechnicoType) As Long
        ' A new entity is built rather than a loaded one, so the update receives only the id and
        ' description; every other member of that object keeps its default value.
        Return DLTechnicoType.UpdateTechnicoType(New DormeVelMastTechnicoType With _
                                                {.TechnicoTypeId = entity.dbTechnicoTypeId, _
                                                 .Description = entity.dbDescription})
    End Function

    ''' <summary>
    ''' Get Technico Type by ID
    ''' </summary>
    ''' <param name="TechnicoTypeId"></param>
    ''' <returns></returns>
    Public Shared Function GetTechnicoType(ByVal TechnicoTypeId As Long) As BLTechnicoType
        ' FirstOrDefault gives Nothing when the DL query yields no row, so callers must check for
        ' Nothing; if several rows come back, only the first is kept.
        Return (From a In DLTechnicoType.GetTechnicoType(TechnicoTypeId)
                Select New BLTechnicoType With _
                {.dbTechnicoTypeId = a.TechnicoTypeId, _
                 .dbDescription = a.Description}).FirstOrDefault
    End Function

    'Delete Technico Type by ID
    Public Shared Function DeleteTechnicoType(ByVal TechnicoTypeId As Long) As String
        ' The String result is passed through unchanged from the data layer.
        Return DLTechnicoType.DeleteTechnicoType(TechnicoTypeId)
    End Function

    ''' <summary>
    ''' Filter Technico Type
    ''' </summary>
    ''' <param name="description"></param>
    ''' <returns></returns>
    Public Shared Function FilterTechnicoType(ByVal description As String) As Generic.List(Of BLTechnicoType)
        ' Matching is decided by DLTechnicoType.FilterTechnicoType; this method only projects and
        ' materializes the rows it returns.
        Return (From a In DLTechnicoType.FilterTechnicoType(description)
                        Select New BLTechnicoType With _
                        {.dbTechnicoTypeId = a.TechnicoTypeId, _
                         .dbDescription = a.Description}).ToList
    End Function

    ''' <summary>
    ''' Check Duplication for Technico Types
    ''' </summary>
    ''' <param name="description"></param>
    ''' <param name="TechnicoTypeId"></param>
    ''' <returns></returns>
    Public Shared Function CheckDuplicationForTechnicoTypes(ByVal description As String, ByVal TechnicoTypeId As Integer) As Integer

        ' Both the description and the current id go to the data layer, which holds the duplicate
        ' rule; its Integer is returned as is.
        Return DLTechnicoType.CheckDuplicationForTechnicoTypes(description, TechnicoTypeId)

    End Function

    ''' <summary>
    ''' Get Technico Types with paging
    ''' </summary>
    ''' <param name="pageIndex"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="recordCount"></param>
    ''' <param name="Description"></param> 
    ''' <returns></returns>
    Public Shared Function GetPagingTechnicoTypes(ByVal pageIndex As Integer, ByVal pageSize As Integer, _
                                            ByRef recordCount As Integer, _
                                            ByVal Description As String, _
                                            ByVal Sorting As String) As Generic.List(Of BLTechnicoType)

        'Appling Filteration
        recordCount = DLTechnicoType.GetAllTechnicoTypes.Count

        Dim lstTechnicoTypes As Generic.List(Of BLTechnicoType)
        ' The query starts from all rows and stays an IQueryable, so the optional Where below is
        ' composed into it before anything runs.
        Dim iqTechnicoTypes As IQueryable(Of DormeVelMastTechnicoType) = DLTechnicoType.GetAllTechnicoTypes

        ' In Visual Basic, Nothing compares equal to String.Empty, so both Nothing and "" skip the
        ' filter and return every row.
        If Description <> String.Empty Then
            ' Only the stored description is lowercased, so the term is expected in lowercase:
            ' "type" matches "Main Type", while "Type" matches nothing because the lowercased text
            ' no longer contains a capital.
            iqTechnicoTypes = (From a In iqTechnicoTypes
                              Where a.Description.ToLower.Contains(Description)
                              Select a)
            lstTechnicoTypes = GetReadOnlyData(iqTechnicoTypes).ToList

        Else
            lstTechnicoTypes = GetReadOnlyData(iqTechnicoTypes).ToList
        End If


        ' This overwrites the unfiltered count set above, so recordCount reports matches after
        ' filtering and before paging, e.g. 42 matches with a page of 10 still gives 42.
        recordCount = lstTechnicoTypes.Count

        ' An exact "dbDescription DESC" sorts descending. Any other value, including Nothing,
        ' sorts ascending by description.
        Select Case Sorting
            Case "dbDescription DESC"
                lstTechnicoTypes = lstTechnicoTypes.Select(Function(a) a).OrderByDescending(Function(b) b.dbDescription).ToList
                Exit Select
            Case "dbDescription ASC"
                lstTechnicoTypes = lstTechnicoTypes.Select(Function(a) a).OrderBy(Function(b) b.dbDescription).ToList
                Exit Select
            Case Else
                lstTechnicoTypes = lstTechnicoTypes.Select(Function(a) a).OrderBy(Function(b) b.dbDescription).ToList

        End Select
        ' pageIndex is used directly as the number of items to skip, not multiplied by pageSize:
        ' pageIndex 20 with pageSize 10 returns items 21 to 30 of the sorted list, and pageIndex 2
        ' returns items 3 to 12.
        lstTechnicoTypes = lstTechnicoTypes.Skip(pageIndex).Take(pageSize).ToList

        Return lstTechnicoTypes
    End Function

    ''' <summary>
    ''' Get Readonly Data 
    ''' </summary>
    ''' <param name="iqTechnicoTypes"></param>
    ''' <returns></returns>
    Private Shared Function GetReadOnlyData(ByVal iqTechnicoTypes As IQueryable(Of DormeVelMastTechnicoType)) As IQueryable(Of BLTechnicoType)

        ' The projection is only composed here and runs when the caller enumerates it, as the
        ' ToList calls in GetPagingTechnicoTypes do.
        GetReadOnlyData = (From a In iqTechnicoTypes
                        Select New BLTechnicoType With _
                        {.dbTechnicoTypeId = a.TechnicoTypeId, _
                         .dbDescription = a.Description})

    End Function

#End Region


End Class


''' <summary>
''' BLProjectAttributes class who is containing all the properties of a Project Attribute
''' </summary>
''' <remarks></remarks>
''' 
<Serializable()> _
<Runtime.Serialization.DataContract()> _
Public Class BLProjectAttributes
    Inherits BaseBusiness

#Region " Properties "

    ''' <summary>
    ''' The same Long field sits behind an Integer property; because this class is also
    ''' Serializable, formatters that serialize fields see the Long, while the data contract
    ''' serializer uses the Integer property.
    ''' </summary>
    Private _dbProjectAttributeId As Long
    <Runtime.Serialization.DataMember()> _
    Public Property dbProjectAttributeId() As Integer
        Get
            Return _dbProjectAttributeId
        End Get
        Set(ByVal value As Integer)
            _dbProjectAttributeId = value
        End Set
    End Property

    Private _dbDescription As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

#End Region

#Region " Methods "


    ''' <summary>
    ''' Get the list of all Project Attributes from the DataBase and assign in object 
    ''' </summary>
    ''' <returns>List of ProjectAttributes</returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function GetAllProjectAttributes() As Generic.List(Of BLProjectAttributes)
        ' Each DL row becomes one BL object, and ToList runs the query immediately rather than
        ' when the list is used.
        Return (From a In DLProjectAttributes.GetAllProjectAttributes
                     Select New BLProjectAttributes With _
                     {.dbProjectAttributeId = a.ProjectAttributeId, _
                      .dbDescription = a.Description}).ToList

    End Function


    ''' <summary>
    ''' Get paging Project Atrributes
    ''' </summary>
    ''' <param name="pageIndex"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="recordCount"></param>
    ''' <param name="filterCondition"></param>
    ''' <returns>List of Project Attributes</returns>
    ''' <remarks></remarks>
    ''' 

    Public Shared Function GetPagingProjectAttributes(ByVal pageIndex As Integer, ByVal pageSize As Integer, _
                                                ByRef recordCount As Integer, _
                                                ByVal filterCondition As String) As Generic.List(Of BLProjectAttributes)

        ' The zero-based page number becomes a row offset: pageIndex 2 with pageSize 10 skips 20
        ' rows and returns rows 21 to 30.
        Dim startRowIndex As Integer = pageIndex * pageSize

        ' Nothing equals String.Empty in Visual Basic comparisons, so a missing filter also takes
        ' this branch.
        If filterCondition = String.Empty Then
            recordCount = DLProjectAttributes.GetAllProjectAttributes.Count
            ' Without a filter, Skip and Take are applied to the entity query before projection,
            ' and the count covers all rows.
            Return GetReadOnlyData(DLProjectAttributes.GetAllProjectAttributes.Skip(startRowIndex).Take(pageSize)).ToList

        Else
            ' filterCondition is a System.Linq.Dynamic.Core expression parsed against
            ' BLProjectAttributes, so it must use the BL property names, e.g. dbDescription ==
            ' "Color"; a malformed string makes the parser throw.
            Dim lstProjectAttributes As Generic.List(Of BLProjectAttributes) = GetReadOnlyData(DLProjectAttributes.GetAllProjectAttributes).Where(filterCondition).Skip(startRowIndex).Take(pageSize).ToList
            ' The count reruns the same filtered query without Skip and Take, so recordCount is
            ' the total number of matches, not the page size.
            recordCount = GetReadOnlyData(DLProjectAttributes.GetAllProjectAttributes).Where(filterCondition).Count
            Return lstProjectAttributes
        End If
    End Function

    ''' <summary>
    ''' Get reaonly Project Attributes data
    ''' </summary>
    ''' <param name="iqProjectAttributes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Private Shared Function GetReadOnlyData(ByVal iqProjectAttributes As IQueryable(Of DormeVelMastProjectAttribute)) As IQueryable(Of BLProjectAttributes)

        ' Only composes a projection over the given query; nothing runs until the caller
        ' enumerates the result, which lets Where, Skip and Take be added afterwards.
        GetReadOnlyData = (From a In iqProjectAttributes
                        Select New BLProjectAttributes With _
                        {.dbProjectAttributeId = a.ProjectAttributeId, _
                         .dbDescription = a.Description})

    End Function

    ''' <summary>
    ''' Insert details of a Project Attribute
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function InsertProjectAttribute(ByVal entity As BLProjectAttributes) As Long

        ' The caller's id and description are copied into a new entity, and the Long from
        ' DLProjectAttributes.InsertProjectAttribute is returned unchanged.
        Return DLProjectAttributes.InsertProjectAttribute(New DormeVelMastProjectAttribute With _
                                           {.ProjectAttributeId = entity.dbProjectAttributeId, _
                                           .Description = entity.dbDescription})
    End Function


    ''' <summary>
    ''' Update Project Attribute 
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function UpdateProjectAttribute(ByVal entity As BLProjectAttributes) As Long
        ' The update receives a freshly built entity carrying only the id and description, not one
        ' loaded from the data layer.
        Return DLProjectAttributes.UpdateProjectAttribute(New DormeVelMastProjectAttribute With _
                                            {.ProjectAttributeId = entity.dbProjectAttributeId, _
                                             .Description = entity.dbDescription})
    End Function


    ''' <summary>
    ''' Get project attributes
    ''' </summary>
    ''' <param name="ProjectAttributeId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function GetProjectAttribute(ByVal ProjectAttributeId As Long) As Generic.List(Of BLProjectAttributes)
        ' Unlike GetTechnicoType, this returns a list, which is empty rather than Nothing when no
        ' row matches the id.
        Return (From a In DLProjectAttributes.GetProjectAttribute(ProjectAttributeId)
                                    Select New BLProjectAttributes With _
                                    {.dbProjectAttributeId = a.ProjectAttributeId, _
                                     .dbDescription = a.Description}).ToList

    End Function


    ''' <summary>
    ''' Delete Project Attribute
    ''' </summary>
    ''' <param name="ProjectAttributeId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function DeleteProjectAttribute(ByVal ProjectAttributeId As Long) As String
        ' The data layer's String result is returned untouched.
        Return DLProjectAttributes.DeleteProjectAttribute(ProjectAttributeId)
    End Function


    ''' <summary>
    ''' filter project attributes
    ''' </summary>
    ''' <param name="description"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function FilterProjectAttribute(ByVal description As String) As Generic.List(Of BLProjectAttributes)
        ' Matching is done by DLProjectAttributes.FilterProjectAttribute; this method only
        ' projects and materializes its rows.
        Return (From a In DLProjectAttributes.FilterProjectAttribute(description)
                        Select New BLProjectAttributes With _
                        {.dbProjectAttributeId = a.ProjectAttributeId, _
                         .dbDescription = a.Description}).ToList
    End Function

    ''' <summary>
    ''' Check duplication for project attributes
    ''' </summary>
    ''' <param name="description"></param>
    ''' <param name="ProjectAttributeId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function CheckDuplicationForProjectAttribute(ByVal description As String, ByVal ProjectAttributeId As Integer) As Integer

        ' Returns the data layer's Integer for the description and id pair without interpreting
        ' it.
        Return DLProjectAttributes.CheckDuplicationForProjectAttribute(description, ProjectAttributeId)

    End Function

#End Region


End Class

''' <summary>
''' BLTypologia class who is containing all the properties of a Typologia
''' </summary>
''' <remarks></remarks>
''' 
<Serializable()> _
<Runtime.Serialization.DataContract()> _
Public Class BLTypologia
    Inherits BaseBusiness

#Region " Properties "

    ''' <summary>
    ''' The same Long-behind-Integer layout applies: the field is only written by the Integer
    ''' setter, so reading it back through the getter cannot overflow.
    ''' </summary>
    Private _dbTypologiaId As Long
    <Runtime.Serialization.DataMember()> _
    Public Property dbTypologiaId() As Integer
        Get
            Return _dbTypologiaId
        End Get
        Set(ByVal value As Integer)
            _dbTypologiaId = value
        End Set
    End Property

    Private _dbDescription As String
    <Runtime.Serialization.DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

#End Region

#Region " Methods "


    ''' <summary>
    ''' Get list of all Typologias
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function GetAllTypologias() As Generic.List(Of BLTypologia)
        ' ToList runs the DL query here, so the caller gets a filled list of new BLTypologia
        ' objects.
        Return (From a In DLTypologia.GetAllTypologias
                     Select New BLTypologia With _
                     {.dbTypologiaId = a.TypologiaId, _
                      .dbDescription = a.Description}).ToList

    End Function


    ''' <summary>
    ''' Get paging Typologias
    ''' </summary>
    ''' <param name="pageIndex"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="recordCount"></param>
    ''' <param name="filterCondition"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function GetPagingTypologias(ByVal pageIndex As Integer, ByVal pageSize As Integer, _
                                               ByRef recordCount As Integer, _
                                               ByVal filterCondition As String) As Generic.List(Of BLTypologia)

        ' The row offset comes from a zero-based page: pageIndex 0 with pageSize 25 starts at the
        ' first row, and pageIndex 3 skips 75 rows.
        Dim startRowIndex As Integer = pageIndex * pageSize

        ' An empty or Nothing filter counts and pages the entity query directly.
        If filterCondition = String.Empty Then
            recordCount = DLTypologia.GetAllTypologias.Count
            Return GetReadOnlyData(DLTypologia.GetAllTypologias.Skip(startRowIndex).Take(pageSize)).ToList

        Else
            ' The dynamic filter is parsed against BLTypologia, so it names dbTypologiaId and
            ' dbDescription, not the entity's TypologiaId and Description; it is applied before
            ' Skip and Take.
            Dim lstTypologias As Generic.List(Of BLTypologia) = GetReadOnlyData(DLTypologia.GetAllTypologias).Where(filterCondition).Skip(startRowIndex).Take(pageSize).ToList
            ' A second run of the filtered query without paging supplies the total, e.g. 37
            ' matches with pageSize 10 gives recordCount 37, which is four pages.
            recordCount = GetReadOnlyData(DLTypologia.GetAllTypologias).Where(filterCondition).Count
            Return lstTypologias
        End If
    End Function


    ''' <summary>
    ''' Get reaonly Tipology data
    ''' </summary>
    ''' <param name="iqTypologias"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Private Shared Function GetReadOnlyData(ByVal iqTypologias As IQueryable(Of DormeVelMastTypologia)) As IQueryable(Of BLTypologia)

        ' This deferred projection is shared by both paging branches and adds no filtering or
        ' ordering of its own.
        GetReadOnlyData = (From a In iqTypologias
                        Select New BLTypologia With _
                        {.dbTypologiaId = a.TypologiaId, _
                         .dbDescription = a.Description})

    End Function


    ''' <summary>
    ''' Insert Typologia
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function InsertTypologia(ByVal entity As BLTypologia) As Long

        ' Copies the caller's id and description into a new entity for DLTypologia.InsertTypologia
        ' and returns its Long.
        Return DLTypologia.InsertTypologia(New DormeVelMastTypologia With _
                                           {.TypologiaId = entity.dbTypologiaId, _
                                           .Description = entity.dbDescription})
    End Function


    ''' <summary>
    ''' Update Typologia
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function UpdateTypologia(ByVal entity As BLTypologia) As Long
        ' The entity passed to the update holds only the id and description taken from the caller.
        Return DLTypologia.UpdateTypologia(New DormeVelMastTypologia With _
                                            {.TypologiaId = entity.dbTypologiaId, _
                                             .Description = entity.dbDescription})
    End Function


    ''' <summary>
    ''' Get Typologia
    ''' </summary>
    ''' <param name="TypologiaId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function GetTypologia(ByVal TypologiaId As Long) As Generic.List(Of BLTypologia)
        ' Returns every matching row as a list; an unknown id gives an empty list.
        Return (From a In DLTypologia.GetTypologia(TypologiaId)
                                    Select New BLTypologia With _
                                    {.dbTypologiaId = a.TypologiaId, _
                                     .dbDescription = a.Description}).ToList

    End Function


    ''' <summary>
    ''' Delete Typologia
    ''' </summary>
    ''' <param name="TypologiaId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function DeleteTypologia(ByVal TypologiaId As Long) As String
        ' The String from the data layer is passed back without change.
        Return DLTypologia.DeleteTypologia(TypologiaId)
    End Function


    ''' <summary>
    ''' filter typologias
    ''' </summary>
    ''' <param name="description"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function FilterTypologia(ByVal description As String) As Generic.List(Of BLTypologia)
        ' The description is passed through for DLTypologia.FilterTypologia to match; its rows are
        ' then projected into BLTypologia.
        Return (From a In DLTypologia.FilterTypologia(description)
                        Select New BLTypologia With _
                        {.dbTypologiaId = a.TypologiaId, _
                         .dbDescription = a.Description}).ToList
    End Function


    ''' <summary>
    ''' Check duplication for typologia
    ''' </summary>
    ''' <param name="description"></param>
    ''' <param name="TypologiaId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function CheckDuplicationForTypologia(ByVal description As String, ByVal TypologiaId As Integer) As Integer

        ' The Integer result for the description and id comes directly from
        ' DLTypologia.CheckDuplicationForTypologia.
        Return DLTypologia.CheckDuplicationForTypologia(description, TypologiaId)

    End Function


#End Region


End Class
