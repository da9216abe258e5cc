' Lists the service types still unscheduled on a project, and returns one product's service types
' a page at a time. Every result is built by GetReadOnlyData from the
' DLServiceType.GetAllServiceTypes query. Both paging methods set the ByRef recordCount to the
' number of matching rows before paging, so callers can size their page controls. pageIndex is
' zero-based.
Imports Ionic.Zip
Imports System.Runtime.Caching

Imports System.Web
Imports BralaVex
Imports WELMERIA.Utilities 
Imports WELMERIA.Utilities.Utilities 

Imports System.Linq.Dynamic.Core
Imports PI.Logging
Imports PI.Utilities 

Partial Public Class BLServiceTypes
    Inherits BaseBusiness

    ''' <summary>
    ''' Returns each service type whose dbPIServiceTypeId is not among the project's dbServiceId
    ''' values, and also leaves out pPIServiceTypeID itself.
    ''' </summary>
    Shared Function GetUnsechduleService(ProjectObjectId As Integer, pPIServiceTypeID As Integer) As List(Of BLServiceTypes)
        Dim lstSchedulService = BLProjectServices.GetProjectServices(ProjectObjectId).Select(Function(a) a.dbServiceId).ToList()
        Return GetAllServiceTypes().Where(Function(a) Not lstSchedulService.Contains(a.dbPIServiceTypeId) AndAlso a.dbPIServiceTypeId <> pPIServiceTypeID).ToList()
    End Function

    Shared Function GetPagingServiceTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLServiceTypes)

        ' This count covers all service types, and both branches below overwrite it, so callers
        ' never receive it.
        recordCount = DLServiceType.GetAllServiceTypes().Count()


        Dim result As List(Of BLServiceTypes)
        ' For example, pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21 to 30.
        Dim skipCount As Integer = pageIndex * pageSize

        If filterCondition = String.Empty Then
            recordCount = DLServiceType.GetAllServiceTypes().Where(Function(a) a.PIServiceTypeID = ID_Product).Count()
            result = GetReadOnlyData(DLServiceType.GetAllServiceTypes().Where(Function(a) a.PIServiceTypeID = ID_Product).Skip(skipCount).Take(pageSize)).ToList()
        Else
            ' filterCondition is a dynamic LINQ expression string applied after conversion to
            ' BLServiceTypes, so it must name business-object properties. The count on the next
            ' line repeats the same filter without paging.
            result = GetReadOnlyData(DLServiceType.GetAllServiceTypes().Where(Function(a) a.PIServiceTypeID = ID_Product)).Where(filterCondition).Skip(skipCount).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(DLServiceType.GetAllServiceTypes().Where(Function(a) a.PIServiceTypeID = ID_Product)).Where(filterCondition).Count()
        End If

        Return result
    End Function
    ''' <summary>
    ''' The search text in filter is applied only when filterCondition is non-empty, and
    ''' filterCondition is otherwise not parsed here.
    ''' </summary>
    Shared Function GetAllChecklistIndex(filter As String, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String, ID_Product As Long) As List(Of BLServiceTypes)

        recordCount = DLServiceType.GetAllServiceTypes().Count()

        Dim lstServiceTypes = DLServiceType.GetAllServiceTypes().Where(Function(a) a.PIServiceTypeID = ID_Product)
        Dim skipCount As Integer = pageIndex * pageSize
        If filterCondition <> String.Empty Then
            ' Keeps rows whose ServiceType, Carga or Weightage text contains the search text,
            ' ignoring case and surrounding spaces.
            lstServiceTypes = lstServiceTypes.Where(Function(a) (a.ServiceType IsNot Nothing AndAlso a.ServiceType.Trim().ToLower().Contains(filter.Trim().ToLower())) Or (Convert.ToString(a.Carga) IsNot Nothing AndAlso Convert.ToString(a.Carga).Trim().ToLower().Contains(filter.Trim().ToLower())) Or (Convert.ToString(a.Weightage) IsNot Nothing AndAlso Convert.ToString(a.Weightage).Trim().ToLower().Contains(filter.Trim().ToLower())))
        End If

        ' jtSorting must match one of these exact strings. Any other value, including empty, sorts
        ' by newest CreatedDate first.
        Select Case jtSorting
            Case "Active ASC"
                lstServiceTypes = (From c In lstServiceTypes Order By c.Active Select c)
            Case "Active DESC"
                lstServiceTypes = (From c In lstServiceTypes Order By c.Active Descending Select c)
            Case "CreationDate ASC"
                lstServiceTypes = (From c In lstServiceTypes Order By c.CreatedDate Select c)
            Case "CreationDate DESC"
                lstServiceTypes = (From c In lstServiceTypes Order By c.CreatedDate Descending Select c)
            Case "Template ASC"
                lstServiceTypes = (From c In lstServiceTypes Order By c.IsTemplate Select c)
            Case "Template DESC"
                lstServiceTypes = (From c In lstServiceTypes Order By c.IsTemplate Descending Select c)
            Case Else
                lstServiceTypes = (From c In lstServiceTypes Order By c.CreatedDate Descending Select c)
        End Select
        ' Counted after filtering but before Skip and Take, so it is the total across all pages.
        recordCount = lstServiceTypes.Count()
        lstServiceTypes = lstServiceTypes.Skip(skipCount).Take(pageSize)


        Return GetReadOnlyData(lstServiceTypes).ToList()
    End Function


End Class
