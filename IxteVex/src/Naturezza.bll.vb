Imports System.Data.Linq
Imports PI.Logging
Imports System.Net.Mail
Imports System.Web.UI.WebControls

Imports BralaVex
Imports PI.WordReport

Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Web
Imports PI.Connector
Imports PI.Utilities
Imports System.Data.SqlClient
Imports SHLOK.Web.Libraries

<DataContract()> _
Public Class BLNatureza
    Inherits BaseBusiness

#Region " Properties"

    ''' <summary>
    ''' The key is stored as a Long, but the dbNaturezaId property reads and writes it as an
    ''' Integer.
    ''' </summary>
    Private _dbNaturezaId As Long
    Private _dbDescription As String
    ''' <summary>
    ''' Duration and type are both nullable, so a record can have no validity period.
    ''' </summary>
    Private _dbValdidtyDuration As Nullable(Of Integer)
    Private _dbValdidtyType As Nullable(Of Char)
    Private _dbBookMarkText As String
    Private _dbID_PI_DGEG_InstalltionType As Nullable(Of Long)
    Private _DGEGInstallationTypeDesc As String

    <DataMember()> _
    Public Property dbNaturezaId() As Integer
        Get
            ' CInt throws an OverflowException if the stored Long is outside the Integer range.
            Return CInt(_dbNaturezaId)
        End Get
        Set(ByVal value As Integer)
            _dbNaturezaId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbValdidtyDuration() As Nullable(Of Integer)
        Get
            Return _dbValdidtyDuration
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbValdidtyDuration = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbValdidtyType() As Nullable(Of Char)
        Get
            Return _dbValdidtyType
        End Get
        Set(ByVal value As Nullable(Of Char))
            _dbValdidtyType = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbBookMarkText() As String
        Get
            Return _dbBookMarkText
        End Get
        Set(ByVal value As String)
            _dbBookMarkText = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_DGEG_InstalltionType() As Nullable(Of Long)
        Get
            Return _dbID_PI_DGEG_InstalltionType
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbID_PI_DGEG_InstalltionType = value
        End Set
    End Property

    <DataMember()> _
    Public Property DGEGInstallationTypeDesc() As String
        Get
            Return _DGEGInstallationTypeDesc
        End Get
        Set(ByVal value As String)
            _DGEGInstallationTypeDesc = value
        End Set
    End Property
#End Region
#Region "Methods"

    ''' <summary>
    ''' The data-layer query goes through GetData. ToList runs it and fills one BLNatureza for each
    ''' row.
    ''' </summary>
    Public Function GetAllNaturezas() As List(Of BLNatureza)
        Dim iqNaturezas As IQueryable(Of BralaVex.DormeVelMastNatureza) = BralaVex.DLNatureza.GetAllNaturezas()
        Return GetData(iqNaturezas).ToList()
    End Function


    Public Function GetNaturezaById(ByVal naturezaId As Integer) As BLNatureza
        ' FirstOrDefault returns Nothing when no row has the given id.
        Return GetData(BralaVex.DLNatureza.GetNatureza(naturezaId)).FirstOrDefault()
    End Function

    Public Function GetNaturezaByDescription(ByVal natureza As String) As BLNatureza
        ' FirstOrDefault is called inside the Using block, so the deferred query runs before the
        ' context is disposed. Returning the query itself would leave it bound to a closed
        ' context.
        Using db As New BrareVio
            ' Both sides are lowercased, but only the argument is trimmed. For example, " Gas "
            ' matches a stored "gas", but a stored " gas" does not match "gas". A Nothing argument
            ' throws on ToLower.
            Return GetData(From a In db.DormeVelMastNaturezas _
                          Where a.Description.ToLower = natureza.ToLower.Trim Select a).FirstOrDefault()
        End Using
    End Function


    ''' <summary>
    ''' Only the persisted columns are copied into a new data entity. DGEGInstallationTypeDesc is
    ''' left out because it is read from the related installation type. The result is whatever the
    ''' data layer's SaveOrUpdate returns.
    ''' </summary>
    Public Function SaveORUpdateNatureza(ByVal entity As BLNatureza) As Long

        Dim DormeVelMastNatureza As New BralaVex.DormeVelMastNatureza
        DormeVelMastNatureza.NaturezaId = entity.dbNaturezaId
        DormeVelMastNatureza.Description = entity.dbDescription
        DormeVelMastNatureza.ValdidtyDuration = entity.dbValdidtyDuration
        DormeVelMastNatureza.ValdidtyType = entity.dbValdidtyType
        DormeVelMastNatureza.BookMarkText = entity.dbBookMarkText
        DormeVelMastNatureza.ID_PI_DGEG_InstalltionType = entity.dbID_PI_DGEG_InstalltionType

        Return BralaVex.DLNatureza.SaveOrUpdate(DormeVelMastNatureza)
    End Function

    ''' <summary>
    ''' The data layer's string result is passed back unchanged.
    ''' </summary>
    Public Function DeleteNatureza(ByVal NaturezaId As Long) As String
        Return BralaVex.DLNatureza.DeleteNatureza(NaturezaId)
    End Function

    ''' <summary>
    ''' Both arguments go to the data layer unchanged, and its integer result is returned as is.
    ''' </summary>
    Public Function CheckDuplicationForNatureza(ByVal description As String, ByVal NaturezaId As Integer) As Integer
        Return BralaVex.DLNatureza.CheckDuplicationForNatureza(description, NaturezaId)
    End Function

    ''' <summary>
    ''' To Set the table Data to the Members data.
    ''' </summary>
    Private Function GetData(ByVal pQuery As IQueryable(Of BralaVex.DormeVelMastNatureza)) As IQueryable(Of BLNatureza)

        ' The projection is deferred, so nothing runs until the caller enumerates it. The
        ' description comes from the related installation-type record, not from a column of this
        ' table.
        Dim iqAr = (From data In pQuery Select New BLNatureza With {
               .dbNaturezaId = data.NaturezaId,
               .dbDescription = data.Description,
               .dbValdidtyDuration = data.ValdidtyDuration,
               .dbValdidtyType = data.ValdidtyType,
                .dbBookMarkText = data.BookMarkText,
               .dbID_PI_DGEG_InstalltionType = data.ID_PI_DGEG_InstalltionType,
               .DGEGInstallationTypeDesc = data.PI_DGEG_InstallationType.Description})

        Return iqAr

    End Function


    ''' <summary>
    ''' To get readonly data.
    ''' </summary>
    Private Function GetReadOnlyData(ByVal iqNaturezas As IQueryable(Of BralaVex.DormeVelMastNatureza)) As IQueryable(Of BLNatureza)
        ' This projection is the same as GetData's and is only used by GetPagingNaturezas. The
        ' dynamic filter there matches against these BLNatureza property names.
        Dim iq = From a In iqNaturezas
                Select New BLNatureza With {
               .dbNaturezaId = a.NaturezaId,
               .dbDescription = a.Description,
               .dbValdidtyDuration = a.ValdidtyDuration,
               .dbValdidtyType = a.ValdidtyType,
               .dbBookMarkText = a.BookMarkText,
                .dbID_PI_DGEG_InstalltionType = a.ID_PI_DGEG_InstalltionType,
               .DGEGInstallationTypeDesc = a.PI_DGEG_InstallationType.Description
                }

        Return iq

    End Function

    Public Function GetPagingNaturezas(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLNatureza)
        ' This total is always overwritten by one of the two branches below.
        recordCount = BralaVex.DLNatureza.GetAllNaturezas().Count

        Dim res As List(Of BLNatureza)
        ' Pages are zero-based. For example, pageIndex 2 with pageSize 10 skips 20 rows and
        ' returns rows 21 to 30.
        Dim rowIndex As Integer = pageIndex * pageSize

        ' In VB, comparing Nothing with String.Empty using = is True, so a Nothing filter also
        ' takes the unfiltered branch.
        If filterCondition = String.Empty Then
            ' Without a filter, Skip and Take run on the entity query before projection.
            res = GetReadOnlyData(BralaVex.DLNatureza.GetAllNaturezas.Skip(rowIndex).Take(pageSize)).ToList
            recordCount = BralaVex.DLNatureza.GetAllNaturezas().Count
        Else
            ' filterCondition is a System.Linq.Dynamic.Core expression string applied after
            ' projection. It must therefore use BLNatureza property names, for example
            ' dbDescription, not the entity's column names.
            res = GetReadOnlyData(BralaVex.DLNatureza.GetAllNaturezas()).Where(filterCondition).Skip(rowIndex).Take(pageSize).ToList()
            ' Here recordCount is the number of filtered rows, not the table total, so the pager
            ' counts only the matching rows.
            recordCount = GetReadOnlyData(BralaVex.DLNatureza.GetAllNaturezas()).Where(filterCondition).Count
        End If
        Return res
    End Function
#End Region

End Class
