Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' Serializable gas type exposed through data members, with methods that map PI_GasType rows to
''' BLGasType and pass saves, deletes and duplicate checks to DLGasType.
''' </summary>
<DataContract()> _
Public Class BLGasType
    Inherits BaseBusiness
#Region "Data Member"

    <DataMember()> _
    Public Property dbID() As Long

    <DataMember()> _
    Public Property dbDescription() As String

    <DataMember()> _
    Public Property dbCreatorUserId() As Integer
    <DataMember()> _
    Public Property dbCreationDate() As Date
    <DataMember()> _
    Public Property dbModifierUserId() As Integer?
    <DataMember()> _
    Public Property dbModifiedDate() As Date?
    Public Sub New()

    End Sub
#End Region

#Region "Methods"
    Public Function GetGasType(ByVal GasTypeId As Long) As BLGasType
        Dim objDal As New DLGasType()
        ' GetData builds the projection and FirstOrDefault runs it, so an unknown id returns
        ' Nothing.
        Dim result As BLGasType = GetData(objDal.GetGasType(GasTypeId)).FirstOrDefault
        Return result
    End Function
    Public Function GetGasTypeByDescription(ByVal description As String) As BLGasType
        Dim result As IQueryable(Of PI_GasType)
        Dim objDb As New BrareVio
        ' Both sides are lowercased, so the match ignores case.
        result = From a In objDb.PI_GasTypes
                      Where a.Description.ToLower = description.ToLower
                      Select a

        Return GetData(result).FirstOrDefault
    End Function
    Public Function SaveGasType(ByVal entity As BLGasType, ByRef messageKey As String) As Long
        Dim objGasType As New PI_GasType
        Dim objData As New DLGasType
        ' The duplicate check runs before anything is written; on a duplicate, messageKey becomes
        ' "Duplication" and 0 is returned without saving.
        If CheckDuplicateGasType(entity.dbDescription, entity.dbID) > 0 Then
            messageKey = "Duplication"
            Return 0
        End If
        objGasType.ID = entity.dbID
        objGasType.Description = entity.dbDescription
        ' A dbID of 0 means a new row, so only the creator fields are filled. Otherwise only the
        ' modifier fields are filled. messageKey is set before SaveGasType runs.
        If entity.dbID = 0 Then
            objGasType.CreatorUserId = entity.dbCreatorUserId
            objGasType.CreationDate = GetCurrentDateTime(Date.MinValue, 0)

            messageKey = "Added"
        Else
            objGasType.ModifierUserId = entity.dbModifierUserId
            objGasType.ModifiedDate = GetCurrentDateTime(Date.MinValue, 0)
            messageKey = "Updated"
        End If
        Return objData.SaveGasType(objGasType)

    End Function

    Public Function DeleteGasType(ByVal GasTypeId As Long) As String
        Dim objData As New DLGasType
        Return objData.DeleteGasType(GasTypeId)
    End Function

    Public Function CheckDuplicateGasType(ByVal description As String, ByVal GasTypeId As Long) As Integer
        Dim objData As New DLGasType
        Return objData.CheckDuplication(description, GasTypeId)
    End Function

    ''' <summary>
    ''' Only ID and Description are projected, so the audit properties on returned objects keep
    ''' their defaults (0 or Nothing). The projection is part of the query and runs when the caller
    ''' enumerates.
    ''' </summary>
    Private Function GetData(ByVal pQuery As IQueryable(Of PI_GasType)) As IQueryable(Of BLGasType)
        Return pQuery.Select(Function(data) New BLGasType With _
                            {
                                .dbID = data.ID, _
                                .dbDescription = data.Description _
                                          }
                              )
    End Function

    Public Function GetPagingGasType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal Sorting As String) As List(Of BLGasType)
        Dim objData As New DLGasType
        recordCount = objData.GetAllGasType.Count
        Dim objGasType As List(Of BLGasType)

        If filterCondition = String.Empty Then
            objGasType = GetData(objData.GetAllGasType()).ToList
        Else
            objGasType = GetData(objData.GetAllGasType()).ToList()
            ' The filter is applied in memory after all rows are loaded, as a case-insensitive
            ' substring match; for example, "ox" keeps "Oxygen".
            objGasType = (objGasType.Where(Function(a) a.dbDescription.ToLower.Contains(filterCondition.ToLower))).Select(Function(a) a).ToList
        End If
        recordCount = objGasType.Count

        ' Only these two exact strings are recognised. Any other value, including Nothing, sorts
        ' ascending like "dbDescription ASC".
        Select Case Sorting
            Case "dbDescription DESC"
                objGasType = (objGasType.Select(Function(a) a).OrderByDescending(Function(a) a.dbDescription).ToList())
                Exit Select
            Case "dbDescription ASC"
                objGasType = (objGasType.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList())
                Exit Select

            Case Else
                objGasType = (objGasType.Select(Function(a) a).OrderBy(Function(a) a.dbDescription).ToList())
                Exit Select
        End Select

        ' pageIndex is zero-based: pageIndex 2 with pageSize 10 skips 20 items and returns items
        ' 21 to 30. A page past the end gives an empty list.
        objGasType = objGasType.Skip(pageIndex * pageSize).Take(pageSize).ToList()

        Return objGasType
    End Function
#End Region
End Class
