' Maps company-address-region rows between the data layer and a business object. The two read
' methods query the BrareVio context directly and project entity fields into new objects or plain
' ids. Insert and delete go through DLCompanyAddressRegions instead. Insert turns the whole list
' into new entity rows and passes them in one call, and delete removes every row for one client
' address id. The region lookup joins a client's addresses to their region rows and collects the
' distinct region ids.
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLCompanyAddressRegions
    Inherits BaseBusiness

    Public Property dbId As Long
    Public Property dbClientAddressId_DormeVelClientAddress As Integer
    Public Property dbRegionId_DormeVelMastRegions As Integer
    ''' <summary>
    ''' The get method fills only dbId and the two foreign keys, so these audit fields stay Nothing
    ''' on its results. The insert reads only dbCreatedUser from them.
    ''' </summary>
    Public Property dbCreatedUser As Nullable(Of Integer)
    Public Property dbCreationDate As Nullable(Of DateTime)
    Public Property dbModifiedUser As Nullable(Of Integer)
    Public Property dbModifiedDate As Nullable(Of DateTime)


    Public Function GetAllCompanyAddressRegionsByClientAddressId(ByVal clientAddressId As Long) As List(Of BLCompanyAddressRegions)
        Try
            Using objDB As New BralaVex.BrareVio
            Dim lstb As New List(Of BLCompanyAddressRegions)
            ' Filters rows by the address id and copies just the id, address id and region id. An
            ' address with no rows yields an empty list, not Nothing.
            lstb = objDB.CompanyAddressRegions.
            Where(Function(a) a.ClientAddressId_DormeVelClientAddress = clientAddressId).
            Select(Function(a) New BLCompanyAddressRegions With {.dbId = a.ID,
                                                                 .dbClientAddressId_DormeVelClientAddress = a.ClientAddressId_DormeVelClientAddress,
                                                                 .dbRegionId_DormeVelMastRegions = a.RegionId_DormeVelMastRegions}).ToList
            Return lstb
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Each row takes its address from the item's own dbClientAddressId_DormeVelClientAddress. Every
    ''' row goes out with ID 0 as a new row, and the item's creation date is replaced by
    ''' GetCurrentDateTime. An empty list reaches the data layer as an empty list.
    ''' </summary>
    Public Function InsertCompanyAddressRegionsByclientAddressId(ByVal clientAddressId As Long, ByVal lstCompanyAddress As List(Of BLCompanyAddressRegions)) As Boolean
        Try
            Dim objDal As New BralaVex.DLCompanyAddressRegions
            Dim lstCHBD As New List(Of BralaVex.CompanyAddressRegion)
            lstCHBD = (From t In lstCompanyAddress
                       Select New BralaVex.CompanyAddressRegion With {.ID = 0,
                                                                     .ClientAddressId_DormeVelClientAddress = t.dbClientAddressId_DormeVelClientAddress,
                                                                     .RegionId_DormeVelMastRegions = t.dbRegionId_DormeVelMastRegions,
                                                                     .CreatedUser = t.dbCreatedUser,
                                                                     .CreationDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)}).ToList
            ' The Boolean returned is whatever the data layer's InsertCompanyAddressRegions
            ' reports for the whole batch.
            InsertCompanyAddressRegionsByclientAddressId = objDal.InsertCompanyAddressRegions(lstCHBD)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DeleteCompanyAddressRegionsByclientAddressId(ByVal clientAddressId As Long) As Boolean

        Try

            Dim objDal As New BralaVex.DLCompanyAddressRegions
            ' Passes the address id straight to the data layer, which removes all region rows for
            ' that address and reports the outcome as a Boolean.
            DeleteCompanyAddressRegionsByclientAddressId = objDal.DeleteCompanyAddressRegionsByClientAddressId(clientAddressId)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the distinct region ids already assigned to any of the client's addresses,
    ''' optionally leaving one address out. Example: client 5 has address 10 with regions 1 and 2,
    ''' and address 11 with regions 2 and 3. Passing 0 gives 1, 2 and 3. Passing 10 gives 2 and 3.
    ''' </summary>
    Public Function GetAllCompanyRegionsByClientID(ByVal ClientID As Integer, ByVal clientAddressId As Long) As List(Of Integer)
        Try

            Dim lstRegions As New List(Of Integer)
            Using objDB As New BralaVex.BrareVio
            ' A clientAddressId of 0 means no address is excluded. Any other value drops that
            ' address's own region rows.
            If (clientAddressId = 0) Then
                lstRegions = (From a In objDB.DormeVelClientAddresses
                               Join b In objDB.CompanyAddressRegions
                               On a.ClientAddressId Equals b.ClientAddressId_DormeVelClientAddress
                               Where (a.ClientId = ClientID)
                               Select b.RegionId_DormeVelMastRegions).Distinct.ToList()
            Else
                lstRegions = (From a In objDB.DormeVelClientAddresses
                       Join b In objDB.CompanyAddressRegions
                       On a.ClientAddressId Equals b.ClientAddressId_DormeVelClientAddress
                       Where (a.ClientId = ClientID And b.ClientAddressId_DormeVelClientAddress <> clientAddressId)
                       Select b.RegionId_DormeVelMastRegions).Distinct.ToList()
            End If
            Return lstRegions
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
