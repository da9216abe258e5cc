' Data access for service-type master records and departments, built on the DataContext inherited
' from BaseData. Read methods return deferred IQueryable queries that callers compose and run,
' while insert, update, delete and default-clearing methods call SubmitChanges at once.
' UpdatePIServiceType first reads the stored row through GetPIServiceType and uses it as the
' original for change tracking. CheckDuplicationForPIServiceType reports which field clashed
' through its ByRef argument.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Public Class DLPIServiceTypes
    Inherits BaseData

#Region "Page-load & Data Functions"

    ''' <summary>
    ''' enterpriseId is passed straight to DataContext, with 0 when omitted; the query is sorted by
    ''' Description and runs only when enumerated.
    ''' </summary>
    Public Shared Function GetAllPIServiceTypes(Optional ByVal enterpriseId As Integer = 0) As IQueryable(Of PI_TblMasterServiceType)
        Dim query = (From a In DataContext(enterpriseId).PI_TblMasterServiceTypes
                     Select a).OrderBy(Function(a) a.Description)
        Return query
    End Function

    Public Shared Function GetAllPIDepartment() As IQueryable(Of PI_Department)
        Dim query = From a In DataContext.PI_Departments Select a
        Return query
    End Function

    Public Shared Function InsertPIServiceTypes(ByVal entityPIServiceType As PI_TblMasterServiceType) As Long
        Dim dc = DataContext
        dc.PI_TblMasterServiceTypes.InsertOnSubmit(entityPIServiceType)
        dc.SubmitChanges()
        ' The key is read after SubmitChanges, so a key generated by the database on insert is the
        ' value returned.
        Return entityPIServiceType.PIServiceTypeId
    End Function

    Public Shared Function UpdatePIServiceType(ByVal entityPIServiceType As PI_TblMasterServiceType) As Long
        Dim dc As BrareVio = DataContext
        ' If no row has this id, obj is Nothing and the next line throws.
        Dim obj = GetPIServiceType(entityPIServiceType.PIServiceTypeId).FirstOrDefault()
        ' These stored values overwrite whatever the caller set, so this update keeps the creation
        ' data, mapping flags and client link.
        entityPIServiceType.CreatedDate = obj.CreatedDate
        entityPIServiceType.CreatedUserId = obj.CreatedUserId
        entityPIServiceType.DynamicResultMapping = obj.DynamicResultMapping
        entityPIServiceType.EnableRepeatQuestion = obj.EnableRepeatQuestion
        entityPIServiceType.ClientID_DormeVelClientBasic = obj.ClientID_DormeVelClientBasic
        ' Attaching with obj as the original lets LINQ to SQL compare the two and write only the
        ' columns that differ.
        dc.PI_TblMasterServiceTypes.Attach(entityPIServiceType, obj)
        dc.SubmitChanges()
        Return obj.PIServiceTypeId
    End Function

    Public Shared Function GetPIServiceType(ByVal PIServiceTypeId As Long) As IQueryable(Of PI_TblMasterServiceType)
        Dim query = From a In DataContext.PI_TblMasterServiceTypes
                    Where a.PIServiceTypeId = PIServiceTypeId
                    Select a
        Return query
    End Function

    Public Shared Function DeletePIServiceTypes(ByVal PIServiceTypeId As Long) As String
        Dim retVal As String
        Try
            Dim dc As BrareVio = DataContext
            Dim deleteObj = (From a In dc.PI_TblMasterServiceTypes
                             Where a.PIServiceTypeId = PIServiceTypeId
                             Select a).FirstOrDefault()

            ' A missing id leaves deleteObj as Nothing, so this call fails rather than deleting
            ' nothing.
            dc.PI_TblMasterServiceTypes.DeleteOnSubmit(deleteObj)
            dc.SubmitChanges()

            retVal = CStr(deleteObj.PIServiceTypeId)
        Catch ex As Exception
            Throw ex
        End Try
        Return retVal
    End Function
#End Region

#Region "Other Functions"
    ''' <summary>
    ''' The text is wrapped in % on both sides, so "lab" matches any description containing it, and
    ''' % or _ typed by the user also act as wildcards.
    ''' </summary>
    Public Shared Function FilterPIServiceType(ByVal description As String) As IQueryable(Of PI_TblMasterServiceType)
        Dim query = From a In DataContext.PI_TblMasterServiceTypes
                    Where SqlMethods.Like(a.Description, "%" & description & "%")

        Dim obj = query.Select(Function(a) a).OrderBy(Function(a) a.Description)
        Return obj
    End Function

    ''' <summary>
    ''' The product code is checked first, so when both clash only "P" is reported. pCode carries
    ''' the code in and is replaced by "P" or "D" only when a count above zero is returned; it is
    ''' unchanged on 0. An id of 0 checks all rows, and any other id leaves that row out, so editing
    ''' row 5 without changing its own code returns 0.
    ''' </summary>
    Public Shared Function CheckDuplicationForPIServiceType(ByVal description As String, ByVal piserviceTypeId As Integer, ByRef pCode As String) As Integer
        Dim productCode As String = pCode
        If piserviceTypeId = 0 Then
            Dim duplicateCode As Integer = (From a In DataContext.PI_TblMasterServiceTypes Where a.ProductCode = productCode Select a).Count
            If duplicateCode > 0 Then
                pCode = "P"
                Return duplicateCode
            End If
            Dim duplicateDescription As Integer = (From a In DataContext.PI_TblMasterServiceTypes Where a.Description = description Select a).Count
            If duplicateDescription > 0 Then
                pCode = "D"
                Return duplicateDescription
            End If
            Return 0
        Else
            Dim duplicateCode As Integer = (From a In DataContext.PI_TblMasterServiceTypes Where a.ProductCode = productCode And a.PIServiceTypeId <> piserviceTypeId Select a).Count
            If duplicateCode > 0 Then
                pCode = "P"
                Return duplicateCode
            End If
            Dim duplicateDescription As Integer = (From a In DataContext.PI_TblMasterServiceTypes Where a.Description = description And a.PIServiceTypeId <> piserviceTypeId Select a).Count
            If duplicateDescription > 0 Then
                pCode = "D"
                Return duplicateDescription
            End If
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Unlike the other members this is an instance method.
    ''' </summary>
    Public Sub UpdateProductDefault(ByVal Id As Long)
        Try
            Dim dc As BrareVio = DataContext
            Dim lstPI_TblMasterServiceType As New List(Of PI_TblMasterServiceType)
            ' Every other row flagged Default is cleared, leaving Id as the only default if it has
            ' the flag; each change is submitted separately inside the loop.
            lstPI_TblMasterServiceType = (From a In dc.PI_TblMasterServiceTypes Where (a.[Default] = True And a.PIServiceTypeId <> Id)).ToList()
            For Each obj As PI_TblMasterServiceType In lstPI_TblMasterServiceType
                obj.Default = False
                dc.SubmitChanges()
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
