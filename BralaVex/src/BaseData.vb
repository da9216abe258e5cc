' Base class for the data-access classes. It hands out LINQ to SQL contexts of type BrareVio: the
' shared properties return a new one on every read, optionally built from a per-enterprise
' connection that XMLReader supplies. The instance field dbtrans is a single context for writes
' run inside an explicit transaction. BeginTrans must come before CommitTrans or RolbackTrans, and
' both of those close the connection again. GetCurrentDateTime turns a time into a client time
' zone and falls back to the unconverted time.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Transactions
Imports System.Xml
Imports System.Web


Public MustInherit Class BaseData
    ''' <summary>
    ''' Returns a new DataContext
    ''' </summary>
    Public Shared ReadOnly Property DataContext() As BrareVio
        Get
            ' Every read builds a fresh context, so two reads never share change tracking or a
            ' connection.
            Return New BrareVio
        End Get
    End Property
    ''' <summary>
    ''' To perform any operations with write, always use this DataContext
    ''' </summary>
    Public dbtrans As BrareVio = New BrareVio

    Protected Sub New()

    End Sub
    Public Shared ReadOnly Property DataContext(ByVal enterpriseId As Integer?) As BrareVio
        Get
            ' A null or zero id uses the default connection. Or does not short-circuit, but with a
            ' null id the comparison yields Nothing, and True Or Nothing is True, so the default
            ' branch is still taken.
            If enterpriseId Is Nothing Or enterpriseId = 0 Then
                Return New BrareVio
            Else
                Dim x As New BralaVex.XMLReader()
                Dim V = x.GetConnection(enterpriseId)
                Return New BrareVio(V)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Begin transaction for all insert/update/delete operations
    ''' </summary>
    Public Sub BeginTrans()
        ' The connection is opened only when it is closed, and the transaction is set on the
        ' context so that SubmitChanges on dbtrans runs inside it.
        If dbtrans.Connection.State = System.Data.ConnectionState.Closed Then
            dbtrans.Connection.Open()
        End If
        dbtrans.Transaction = dbtrans.Connection.BeginTransaction
    End Sub
    ''' <summary>
    ''' Commits the current transaction
    ''' </summary>
    Public Sub CommitTrans()
        ' Requires a prior BeginTrans, since Transaction is only set there. The connection is
        ' closed afterwards, so the next BeginTrans reopens it.
        dbtrans.Transaction.Commit()
        dbtrans.Connection.Close()
    End Sub
    ''' <summary>
    ''' Rollbacks the transaction
    ''' </summary>
    Public Sub RolbackTrans()
        dbtrans.Transaction.Rollback()
        dbtrans.Connection.Close()
    End Sub


    ''' <summary>
    ''' The zone comes from the session value TimeZone or, without one, from the first setup row
    ''' joined to its client. A positive ClientID overrides that with the client's enterprise
    ''' setting. Any failure, such as an unknown zone id, returns the unconverted time.
    ''' </summary>
    Public Shared Function GetCurrentDateTime(Optional ByVal pDate As DateTime = Nothing, Optional ByVal ClientID As Integer = 0) As DateTime
        Dim dTime As DateTime
        Dim timeZone As String = String.Empty
        Dim pTime As DateTime = DateTime.Now
        ' An omitted pDate equals DateTime.MinValue, so it falls back to the current local time.
        If pDate <> Nothing AndAlso Not pDate = DateTime.MinValue Then
            pTime = pDate
        End If
        Try
            'Get Scheduler TimeZone
            If HttpContext.Current Is Nothing OrElse (HttpContext.Current Is Nothing AndAlso HttpContext.Current.Session("TimeZone") Is Nothing) _
                OrElse (Not HttpContext.Current Is Nothing AndAlso HttpContext.Current.Session("TimeZone") Is Nothing) Then
                Using db = New BrareVio
                    timeZone = (From a In db.DormeVelMastSetups Join b In db.DormeVelClientBasics On a.ClientID_DormeVelClientBasic Equals b.ClientID _
                            Select zone = b.TimeZone).FirstOrDefault
                End Using
            Else
                timeZone = CStr(HttpContext.Current.Session("TimeZone"))
            End If
            If ClientID > 0 Then
                Using ehs As New BrareVio
                    timeZone = (From a In ehs.PI_EnterpriseSettings Where a.ClientID_DormeVelClientBasic = ClientID Select zone = a.TimeZone).FirstOrDefault
                End Using
            End If

            If Not String.IsNullOrEmpty(timeZone) Then
                'Get Client's DateTime from Time Zone
                Dim tz As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(timeZone)
                ' The local time goes to UTC and then to the zone. For example, 12:00 on a server
                ' at UTC+1 becomes 11:00 UTC, which is 08:00 for a zone at UTC-3.
                dTime = TimeZoneInfo.ConvertTimeFromUtc(pTime.ToUniversalTime(), tz)
            Else
                dTime = pTime
            End If
        Catch ex As Exception
            dTime = pTime
        End Try
        Return dTime
    End Function

    ''' <summary>
    ''' Values run from Nenhum = 1 upward, so Fechado is 5.
    ''' </summary>
    Public Enum ProjectStatus As Integer
        Nenhum = 1
        CarregarnoRelGestLITE
        ProjectoabertonoLITE
        ServicoconcluidonoLITE
        Fechado
    End Enum

    ''' <summary>
    ''' Explicit values with gaps; stored numbers must match these exactly.
    ''' </summary>
    Public Enum ProjectReportStatus As Integer
        Submetidoaaprovacao = 1
        Reprovado = 4
        Aprovado = 6
        EntregueaoCliente = 7
        Pendente = 8
        Concluido = 9
        None = 10
    End Enum

End Class
