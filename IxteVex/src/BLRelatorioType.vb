' Lists every report type from the data layer, combining each row's own columns with the
' ReportName of its related main report into one serializable object.
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLRelatorioType
    Inherits BaseBusiness
    <DataMember()> Property dbRelatorioTypeId As Integer
        Get
            Return _dbRelatorioTypeId
        End Get
        Set(ByVal value As Integer)
            _dbRelatorioTypeId = value
        End Set
    End Property
    ''' <summary>
    ''' Long backing field behind an Integer property, starting at Integer.MaxValue like the other
    ''' numeric members.
    ''' </summary>
    Private _dbRelatorioTypeId As Long = Integer.MaxValue
    <DataMember()> Property dbDescription As String
    <DataMember()> Property dbRelatorioType As String
    <DataMember()> Property dbMainRelatorioId As Integer = Integer.MaxValue
    <DataMember()> Property dbNoOfDays As Integer = Integer.MaxValue

    Public Shared Function GetAllRelatorioTypes() As List(Of BLRelatorioType)
        ' dbRelatorioType is filled from the related DormeVelMastMainRelatorio row, not from the
        ' type row itself.
        Return (From a In BralaVex.DLRelatorioType.GetAllRelatorioTypes _
                      Select New BLRelatorioType With {.dbRelatorioTypeId = a.RelatorioTypeId, .dbDescription = a.Description, .dbMainRelatorioId = a.MainRelatorioId, .dbRelatorioType = a.DormeVelMastMainRelatorio.ReportName, .dbNoOfDays = a.NoOfDays}).ToList()

    End Function
End Class
