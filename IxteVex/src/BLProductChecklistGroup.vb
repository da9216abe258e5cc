' Business logic for checklist groups attached to a product, with the class itself serving as the
' serialized data contract. Each group links a product service type to a checklist service type,
' and carries a group type code, an order number and a certificate flag. Saving first runs a
' duplicate check against the database. It then copies the fields into a PI_ProductChecklistGroup
' entity, stamps creation or modification data depending on whether dbID is zero, and passes the
' entity to the data layer. Deleting first confirms that no project service still uses the same
' product and checklist pair.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ServiceModel.Web
Imports BralaVex

<DataContract()>
Public Class BLProductChecklistGroup
    Inherits BaseBusiness

    ''' <summary>
    ''' Data-layer instance used by save and delete; the two read methods call members on the
    ''' DLProductChecklistGroup type itself instead.
    ''' </summary>
    Private dlProductCLGroup As New DLProductChecklistGroup

    ''' <summary>
    ''' The validation compares dbGroupType against these member names through ToString, so the
    ''' stored codes are the strings "OP", "DD", "CL" and "TC"; the numeric values play no part in
    ''' those checks.
    ''' </summary>
    Enum GroupType As Integer
        'Opening and Closing checklist group type
        OP = 1
        DD = 2
        CL = 3
        TC = 4
    End Enum

    ''' <summary>
    ''' Zero marks a new row in SaveProductChecklistGroup. The duplicate queries exclude this ID so
    ''' that an existing row does not clash with itself.
    ''' </summary>
    <DataMember()> Public Property dbID As Long
    <DataMember()> Public Property dbPIServiceTypeId_PI_TblMasterServiceType As Integer
    ''' <summary>
    ''' Holds the raw code when saving and in the single-group read, but the localized label in the
    ''' paged list.
    ''' </summary>
    <DataMember()> Public Property dbGroupType As String
    <DataMember()> Public Property dbServiceTypeId_DormeVelMastserviceType As Integer
    <DataMember()> Public Property dbOrderNo As Integer
    <DataMember()> Public Property dbCreatorUserID As Integer? = Nothing
    <DataMember()> Public Property dbCreationDate As Date? = Nothing
    <DataMember()> Public Property dbModifierUserID As Integer? = Nothing
    <DataMember()> Public Property dbModifiedDate As Date? = Nothing
    ''' <summary>
    ''' Filled only by the paged list, from the joined master service type's name.
    ''' </summary>
    <DataMember()> Public Property Checklist As String
    <DataMember()> Public Property dbIsGenerateCertificate As Boolean?

    ''' <summary>
    ''' Maps a group type code to its label through GetDBString, passing a default text for when no
    ''' entry exists.
    ''' </summary>
    Private Function GetGroupTypeText(ByVal groupType As String) As String
        Dim grpText As String = ""
        If groupType = "OP" Then
            grpText = GetDBString("lbl_CheckListOpening", "CL de abertura")
        ElseIf groupType = "DD" Then
            grpText = GetDBString("lbl_CheckListDaily", "CL coleta de dados")
        ElseIf groupType = "CL" Then
            grpText = GetDBString("lbl_CheckListClosing", "CL de fecho")
        ElseIf (groupType = "TC") Then
            grpText = GetDBString("lbl_TestChecklist", "Test Checklist")
        Else
            ' Unknown or empty codes give a single space rather than an empty string.
            grpText = " "
        End If
        Return grpText
    End Function

    ''' <summary>
    ''' Enforces uniqueness rules per group type by querying existing rows and throwing a
    ''' PIException on a clash. TC and any other code pass without a check.
    ''' </summary>
    Private Function ValidateProductChecklistGroup(ByVal ProductChecklist As BLProductChecklistGroup) As Boolean
        Try
            Dim dataContext As New BrareVio
            If ProductChecklist.dbGroupType = Business.BLProductChecklistGroup.GroupType.OP.ToString() Then
                ' Only one opening group may exist per product. For example, saving a new OP group
                ' (dbID 0) for product 7 fails if any OP row for product 7 already exists.
                Dim openingProductType = (From a In dataContext.PI_ProductChecklistGroups Where a.GroupType = Business.BLProductChecklistGroup.GroupType.OP.ToString() And a.PIServiceTypeId_PI_TblMasterServiceType = ProductChecklist.dbPIServiceTypeId_PI_TblMasterServiceType And a.ID <> ProductChecklist.dbID).ToList()
                If openingProductType.Count > 0 Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_DuplicateOpeningGroupType", "Only one opening type allowed for the prodcut."), "ValidateProductChecklistGroup")
                End If
            ElseIf ProductChecklist.dbGroupType = Business.BLProductChecklistGroup.GroupType.DD.ToString() Then
                ' This query does not filter on GroupType, so a day-to-day group conflicts with
                ' any group of the same product that already uses the same checklist service type,
                ' whatever that group's type.
                Dim openingProductType = (From a In dataContext.PI_ProductChecklistGroups Where a.PIServiceTypeId_PI_TblMasterServiceType = ProductChecklist.dbPIServiceTypeId_PI_TblMasterServiceType And a.ServiceTypeId_DormeVelMastserviceType = ProductChecklist.dbServiceTypeId_DormeVelMastserviceType And a.ID <> ProductChecklist.dbID).ToList()
                If openingProductType.Count > 0 Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_DuplicateDayToDayChecklist", "Duplicate checklist, Selected day to day checklist already exist in the prodcut."), "ValidateProductChecklistGroup")
                End If
            ElseIf ProductChecklist.dbGroupType = Business.BLProductChecklistGroup.GroupType.CL.ToString() Then
                ' Same rule as the opening check, applied to closing groups.
                Dim closingProductType = (From a In dataContext.PI_ProductChecklistGroups Where a.GroupType = Business.BLProductChecklistGroup.GroupType.CL.ToString() And a.PIServiceTypeId_PI_TblMasterServiceType = ProductChecklist.dbPIServiceTypeId_PI_TblMasterServiceType And a.ID <> ProductChecklist.dbID).ToList()
                If closingProductType.Count > 0 Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_DuplicateClosingGroupType", "Only one closing type allowed for the prodcut."), "ValidateProductChecklistGroup")
                End If
            End If
            Return True
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function SaveProductChecklistGroup(ByVal ProductChecklist As BLProductChecklistGroup, ByRef messageKey As String) As Long
        Try
            ' A failed check throws before any entity is built, so nothing is written.
            ValidateProductChecklistGroup(ProductChecklist)
            Dim dbPCL As New PI_ProductChecklistGroup
            dbPCL.ID = ProductChecklist.dbID
            dbPCL.PIServiceTypeId_PI_TblMasterServiceType = ProductChecklist.dbPIServiceTypeId_PI_TblMasterServiceType
            dbPCL.GroupType = ProductChecklist.dbGroupType
            dbPCL.ServiceTypeId_DormeVelMastserviceType = ProductChecklist.dbServiceTypeId_DormeVelMastserviceType
            dbPCL.OrderNo = ProductChecklist.dbOrderNo
            dbPCL.IsGenerateCertificate = ProductChecklist.dbIsGenerateCertificate

            ' A zero ID means insert, so only creator fields are set. Otherwise only modifier
            ' fields are set. messageKey tells the caller which of the two happened.
            If ProductChecklist.dbID = 0 Then
                dbPCL.CreationDate = GetCurrentDateTime(Date.MinValue, 0)
                dbPCL.CreatorUserID = ProductChecklist.dbCreatorUserID
                messageKey = "Added"
            Else
                dbPCL.ModifierUserID = ProductChecklist.dbModifierUserID
                dbPCL.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
                messageKey = "Updated"
            End If

            ' The returned value comes straight from the data layer's save.
            Return dlProductCLGroup.SaveProductChecklistGroup(dbPCL)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Validation faults are rethrown as they are, while any other exception is wrapped
            ' into a PIException tagged with this method's name.
            Throw ExceptionContainer.PIException(ex, "SaveProductChecklistGroup")
        End Try
    End Function

    ''' <summary>
    ''' Returns one page of a product's groups along with a total count through recordCount.
    ''' dbGroupType in the results holds display text, not the code.
    ''' </summary>
    Public Overloads Function GetProductChecklistGroup(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal productId As Integer, ByVal Sorting As String) As List(Of BLProductChecklistGroup)
        ' The total comes from a separate data-layer query, not from the paged query below.
        recordCount = DLProductChecklistGroup.GetAllProductChecklistGroup(productId).Count() ' This query will fire 2 times in the database, need to see in what ways we can resolve this
        Dim resultSet As List(Of BLProductChecklistGroup)
        Dim dataContext As New BrareVio
        ' The inner join drops groups whose checklist service type has no master row. Skip
        ' receives pageIndex directly as a number of rows: with pageIndex 20 and pageSize 10, rows
        ' 21 to 30 are returned.
        resultSet = (From PC In dataContext.PI_ProductChecklistGroups Join CL In dataContext.DormeVelMastserviceTypes On PC.ServiceTypeId_DormeVelMastserviceType Equals CL.ServiceTypeId Where PC.PIServiceTypeId_PI_TblMasterServiceType.Equals(productId) Order By PC.OrderNo, PC.ID Select New BLProductChecklistGroup With {
                                                                    .dbID = PC.ID,
                                                                    .dbPIServiceTypeId_PI_TblMasterServiceType = PC.PIServiceTypeId_PI_TblMasterServiceType,
                                                                    .dbGroupType = GetGroupTypeText(PC.GroupType),
                                                                    .dbServiceTypeId_DormeVelMastserviceType = PC.ServiceTypeId_DormeVelMastserviceType,
                                                                    .dbOrderNo = PC.OrderNo,
                                                                    .Checklist = CL.ServiceType,
                                                                    .dbIsGenerateCertificate = PC.IsGenerateCertificate
                                                                }).Skip(pageIndex).Take(pageSize).AsQueryable.ToList

        ' Rows are ordered by OrderNo, then ID, in the database before paging, so pages
        ' follow one order across the whole set.
        Return resultSet.Select(Function(a) a).OrderBy(Function(a) a.dbOrderNo).ToList()
    End Function

    ''' <summary>
    ''' Loads one group by ID through the data layer, returning Nothing when none matches. Checklist
    ''' is left unset and dbGroupType keeps the raw code.
    ''' </summary>
    Public Overloads Function GetProductChecklistGroup(ByVal groupId As Long) As BLProductChecklistGroup
        Return (From PC In DLProductChecklistGroup.GetProductChecklistGroup(groupId) Select New BLProductChecklistGroup With {
                                                                    .dbID = PC.ID,
                                                                    .dbPIServiceTypeId_PI_TblMasterServiceType = PC.PIServiceTypeId_PI_TblMasterServiceType,
                                                                    .dbGroupType = PC.GroupType,
                                                                    .dbServiceTypeId_DormeVelMastserviceType = PC.ServiceTypeId_DormeVelMastserviceType,
                                                                    .dbOrderNo = PC.OrderNo,
                                                                    .dbIsGenerateCertificate = PC.IsGenerateCertificate}).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Runs the usage check first, so a group still mapped to inspections is never passed to the
    ''' data-layer delete.
    ''' </summary>
    Public Function DeleteProductChecklistGroup(ByVal groupId As Long) As Long
        Try
            ValidateDeleteProductChecklistGroup(groupId)
            Return dlProductCLGroup.DeleteProductChecklistGroup(groupId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteProductChecklistGroup")
        End Try
    End Function

    ''' <summary>
    ''' Blocks deletion while any project whose product matches the group's product has a service
    ''' matching the group's checklist service type.
    ''' </summary>
    Private Function ValidateDeleteProductChecklistGroup(ByVal groupId As Long) As Boolean
        Try
            Dim dataContext As New BrareVio
            Dim defProductChecklistGroup = (From a In dataContext.PI_ProductChecklistGroups Where a.ID = groupId).Select(Function(a) New With {
            a.PIServiceTypeId_PI_TblMasterServiceType,
            a.ServiceTypeId_DormeVelMastserviceType}).FirstOrDefault()

            ' If no group has this ID, no usage check runs and the delete proceeds to the data
            ' layer.
            If (Not defProductChecklistGroup Is Nothing) Then
                ' The join walks from project basics through project objects to project services,
                ' and counts the project services that match both IDs.
                Dim relatedObjectServices = (From PB In dataContext.DormeVelProjectBasics Join PO In dataContext.DormeVelProjectObjects On PB.ProjectId Equals PO.ProjectId Join PS In dataContext.DormeVelProjectServices On PO.ProjectObjectId Equals PS.ProjectObjectId Where PB.PIServiceTypeID = defProductChecklistGroup.PIServiceTypeId_PI_TblMasterServiceType AndAlso PS.ServiceId = defProductChecklistGroup.ServiceTypeId_DormeVelMastserviceType).Count()
                If relatedObjectServices > 0 Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_DeleteRelationProductChecklistGroup",
                                                                     "Could not delete this product group, This product and checklist mapped with inspections"), "ValidateDeleteProductChecklistGroup")
                End If
            End If

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
