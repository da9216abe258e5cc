Imports System.Xml.Linq
Imports System.Configuration

Public Class XMLReader
    ''' <summary>
    ''' This class reads from Enterprise file which contains connection string data,
    ''' with single static method GetEnterprise.
    ''' </summary>
    ''' <remarks>This class oes not inherits from BaseData so that Connection Strings will not be changed during loading Enterprise files</remarks>

    Private Doc As Xml.XmlDocument = New Xml.XmlDocument()

    ''' <summary>
    ''' Constructor loads file from location specified in application settings.
    ''' </summary>
    Sub New()
        Dim path As String = ConfigurationManager.AppSettings.Get("EnterpriseXMLPath")
        Try
            ' With no EnterpriseXMLPath setting nothing is loaded. GetEnterprise then yields no
            ' elements.
            If Not String.IsNullOrEmpty(path) Then
                ' With no resolver, loading does not fetch external DTDs or entities.
                Doc.XmlResolver = Nothing
                Doc.Load(path)
                ' The file is read twice: into Doc for the XPath lookups and into _xElement for
                ' GetEnterprise.
                _xElement = XElement.Load(path)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <returns>Connection string if document has it else returns String.empty</returns>
    Function GetConnection(ByVal enterpriseId As Integer) As String
        ' For enterpriseId 5 this gives "Enterprise[@Id=5]/Connectionstring". It is evaluated from
        ' the root element and the names are case-sensitive.
        Dim xpath As String = "Enterprise[@Id=" & enterpriseId.ToString & "]/Connectionstring"
        Return GetXPathNodeValue(xpath)
    End Function
    ''' <returns>Inner Text of Node and if node is not found then String.Empty</returns>
    Public Function GetXPathNodeValue(ByVal xPath As String) As String
        Try
            ' If several nodes match, only the first is used.
            If Doc.DocumentElement Is Nothing Then Return String.Empty
            Dim docNode = Doc.DocumentElement.SelectSingleNode(xPath)
            If docNode IsNot Nothing Then
                Return docNode.InnerText
            Else : Return String.Empty
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private _xElement As XElement
    ''' <returns>All Enteprise with "Enterprise" Tag name </returns>
    Function GetEnterprise() As IEnumerable(Of XElement)
        If _xElement Is Nothing Then
            ' An empty placeholder root makes the call below return an empty sequence instead of
            ' failing.
            _xElement = New XElement("Enterprises")
        End If
        Return _xElement.Elements("Enterprise")
    End Function
End Class
