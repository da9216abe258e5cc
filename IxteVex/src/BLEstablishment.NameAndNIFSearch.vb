Imports BralaVex
Imports BralaVex.Constants
Imports WELMERIA.Utilities
Imports System.Data.Linq.SqlClient
Imports System.Runtime.Caching

Partial Public Class BLEstablishment
    Inherits BaseBusiness

    ''' <summary>
    ''' Matches establishments whose NIF or name starts with the search text; an empty or Nothing
    ''' search text returns every establishment.
    ''' </summary>
    Public Function GetAllEstablishmentByNameAndNIF(ByVal searchText As String) As List(Of BLEstablishment)

        Dim _searchText As String = searchText
        Dim iqEstablishment As IQueryable(Of PI_Establishment)
        Try
            If _searchText <> String.Empty Then
                ' Or is not short-circuiting, but inside the query it simply becomes an OR of the
                ' two prefix tests.
                iqEstablishment = From a In DLEstablishment.GetData _
                                 Where a.NIF.StartsWith(_searchText) Or a.NameofEstablishment.StartsWith(_searchText)
            Else
                iqEstablishment = From a In DLEstablishment.GetData Select a
            End If
            Return GetData(iqEstablishment).ToList()

        Catch ex As Exception
            ' Any failure, including one raised while the query runs inside ToList, is logged and
            ' turned into Nothing instead of an empty list, so callers must check for Nothing.
            Logger.ErrorLog("Error in Business BLEstablishment Class in GetAllEstablishmentByNameAndNIF() " & ex.Message, "")
            Return Nothing
        End Try
    End Function

    Private Shared Function ConcatAddressFields(ByVal Address As String, ByVal DoorNo As String, ByVal Floor As String, ByVal Block As String, ByVal Location As String, ByVal Region As String, ByVal Country As String, ByVal PostalCode As String) As String
        ' Address, DoorNo and Location are always joined with ", ", Floor, Block, Region and
        ' Country are added only when non-empty, and PostalCode follows " - "; for example, "Rua
        ' A", "5", "", "", "Porto", "", "PT", "4000" gives "Rua A, 5, Porto, PT - 4000".
        Return String.Concat(Address, ", ", DoorNo, IIf(String.IsNullOrEmpty(Floor), "", ", " & Floor), IIf(String.IsNullOrEmpty(Block), "", ", " & Block), ", ", Location, IIf(String.IsNullOrEmpty(Region), "", ", " & Region), IIf(String.IsNullOrEmpty(Country), "", ", " & Country), IIf(String.IsNullOrEmpty(PostalCode), "", " - " & PostalCode))
    End Function
End Class
