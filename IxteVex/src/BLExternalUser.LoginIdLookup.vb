Imports LORLARIA.Data
Imports System.Data.SqlClient
Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports WELMERIA.Utilities

Partial Public Class BLExternalUser
    Inherits BaseBusiness

    ''' <summary>
    ''' GetPortalUsers tests only for Customer, so All, Others and any other value select the
    ''' non-customer logins.
    ''' </summary>
    Public Enum PortalUserType
        All
        Customer
        Others
    End Enum

#Region "Business Methods"

    'Method to get the login id of the ExternalUser by passing the ID_PI_Establishment
    Public Function GetExternalUserLoginIdByObjectId(ByVal objectId As Long) As String


        Try
            Using context As BrareVio = New BrareVio
                ' The establishment holds the link to its login, so the join runs through
                ' ES.ID_PI_ExternalUsers. Only logins of type "E" count, and Nothing is returned
                ' when none matches.
                Return (From EU In context.PI_ExternalUsers Join ES In context.PI_Establishments On EU.Id Equals ES.ID_PI_ExternalUsers Where ES.ID = objectId AndAlso EU.UserType = "E" Select EU.UserId).FirstOrDefault()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region

End Class
