Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports PI.TranslationLayer
Imports WELMERIA.Notifications
Imports WELMERIA.Utilities
Imports Xunit

''' <summary>
''' The maker's libraries (lib/): the log, list-to-table conversion, translated labels, the mail
''' queue and SMS sending. Settings come from the test config: LogFolder, SQLMACHINENAME,
''' SQLDATABASENAME, SQLUSERNAME, SQLPASSWORD, SMSGatewayURL and the connection string
''' "BralaVex.My.MySettings.ConnectionString"; the database tests need the SQL Server stand-in with
''' the schema loaded, the SMS tests start stubs/Notifications.
''' </summary>
<Collection("Database")>
Public Class LibrariesTests

    ''' <summary>
    ''' Covers a value type, a nullable value type and a reference type, the three kinds ToDataTable
    ''' must map.
    ''' </summary>
    Public Class Row
        Public Property Id As Integer
        Public Property Amount As Decimal?
        Public Property Name As String
    End Class

    <Fact>
    Public Sub ErrorLog_WritesTheExceptionAndItsCauseToTheDailyErrorFile()
        Dim tag As String = Guid.NewGuid().ToString("N")
        ' The tag makes this call's lines unique in a log file shared by every run of the day.
        Logger.ErrorLog(New InvalidOperationException("outer " & tag, New IOException("inner " & tag)))

        ' The error file is named Error_ plus today's date as yyyyMMdd, e.g. Error_20240131.log,
        ' in Logger.LogFolder. Both the exception and its inner cause must be written with their
        ' type and message.
        Dim text As String = File.ReadAllText(Path.Combine(Logger.LogFolder, "Error_" & Date.Now.ToString("yyyyMMdd") & ".log"))
        Assert.Contains("System.InvalidOperationException: outer " & tag, text)
        Assert.Contains("System.IO.IOException: inner " & tag, text)
    End Sub

    <Fact>
    Public Sub TraceLog_WritesMessageAndDetailToTheDailyTraceFile()
        Dim tag As String = Guid.NewGuid().ToString("N")
        Logger.TraceLog("step " & tag, "SaveInvoiceInspection")

        Dim text As String = File.ReadAllText(Path.Combine(Logger.LogFolder, "Trace_" & Date.Now.ToString("yyyyMMdd") & ".log"))
        ' Message and detail are written joined by " | ".
        Assert.Contains("step " & tag & " | SaveInvoiceInspection", text)
    End Sub

    <Fact>
    Public Sub ToDataTable_GivesOneColumnPerPropertyAndOneRowPerItem()
        ' The second item leaves Amount and Name unset, to show how Nothing is stored.
        Dim items As New List(Of Row) From {New Row With {.Id = 1, .Amount = 2.5D, .Name = "a"}, New Row With {.Id = 2}}

        Dim table As DataTable = WELMERIADataConvert.ToDataTable(items)

        ' One column per property, in declaration order.
        Assert.Equal({"Id", "Amount", "Name"}, table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray())
        ' A DataColumn can't hold Nullable(Of Decimal), so the Decimal? property must become a
        ' plain Decimal column.
        Assert.Equal(GetType(Decimal), table.Columns("Amount").DataType)
        Assert.Equal(2, table.Rows.Count)
        Assert.Equal(2.5D, table.Rows(0)("Amount"))
        ' Unset values are stored as DBNull.Value, not Nothing.
        Assert.Equal(DBNull.Value, table.Rows(1)("Amount"))
        Assert.Equal(DBNull.Value, table.Rows(1)("Name"))
    End Sub

    <Fact>
    Public Sub ToDataTable_OfAnEmptyQueryStillGivesTheColumns()
        ' Id <> Id is never true, so the query has no rows. The three columns must come from the
        ' Row type alone.
        Dim none = New List(Of Row)().AsQueryable().Where(Function(r) r.Id <> r.Id)

        Dim table As DataTable = SHLOKDataConvert.ToDataTable(none)

        Assert.Equal(3, table.Columns.Count)
        Assert.Equal(0, table.Rows.Count)
    End Sub

    <Fact>
    Public Sub ToDataTable_OfTheRowsOfATableKeepsItsColumns()
        Dim source As New DataTable()
        source.Columns.Add("ScheduleId", GetType(Integer))
        source.Columns.Add("ClientName", GetType(String))
        source.Rows.Add(7, "Client")

        ' The rows are turned into a list first, and the table built from that list must still
        ' carry the source's column names and values.
        Dim table As DataTable = WELMERIADataConvert.ToDataTable(source.ToList())

        Assert.True(table.Columns.Contains("ClientName"))
        Assert.Equal("Client", table.Rows(0)("ClientName"))
    End Sub

    <Fact>
    Public Sub GetString_WithoutAStoredTranslation_ReturnsTheDefault()
        ' The key is new on each run, so no translation can exist and the default must come back.
        Assert.Equal("Default text", Translation.GetString("lbl_NoSuchKey_" & Guid.NewGuid().ToString("N"), "Default text"))
    End Sub

    <Fact>
    Public Sub GetString_ReturnsTheStoredTranslationAndTheClientsOwnOverTheGeneralOne()
        Dim key As String = "lbl_Test_" & Guid.NewGuid().ToString("N").Substring(0, 12)
        ' The insert and SCOPE_IDENTITY run in one batch, giving the new id. ScalarLong binds @p1
        ' to False, so the language is not the default.
        Dim languageId As Long = ScalarLong("INSERT INTO [dbo].[Languages]([Description], [IsDefault], [Code]) VALUES (@p0, @p1, 'xx') SELECT CONVERT(BigInt,SCOPE_IDENTITY()) AS [value]", "Test " & key)
        Dim verticalId As Long = ScalarLong("INSERT INTO [dbo].[Verticals]([Code], [Description], [IsDefault]) VALUES ('TST', @p0, @p1) SELECT CONVERT(BigInt,SCOPE_IDENTITY()) AS [value]", "Test " & key)
        ' A general translation (no client) and one for client 5, in the same language and
        ' vertical.
        AddTranslation(key, "General", languageId, verticalId, Nothing)
        AddTranslation(key, "Client 5", languageId, verticalId, 5)

        ' Client 9 has no translation of its own and gets the general one. Client 5 gets its own.
        Assert.Equal("General", Translation.GetString(9, CInt(verticalId), CInt(languageId), key, "Default"))
        Assert.Equal("Client 5", Translation.GetString(5, CInt(verticalId), CInt(languageId), key, "Default"))
    End Sub

    <Fact>
    Public Sub AddNewMail_LeavesAWaitingRowInTblMail()
        Dim subject As String = "Test mail " & Guid.NewGuid().ToString("N")
        Dim message As New Message With {.FromAddress = "from@example.test", .ToAddress = "to@example.test", .Subject = subject,
                                         .Content = "<p>Body</p>", .AttachmentFiles = {"/tmp/a.pdf", "/tmp/b.pdf"}}

        ' The mail is queued through the server, database and login settings, and is read back
        ' below through the connection string.
        Assert.True(New Mail().AddNewMail(Setting("SQLMACHINENAME"), Setting("SQLDATABASENAME"), Setting("SQLUSERNAME"), Setting("SQLPASSWORD"), message))

        Using connection As New SqlConnection(ConfigurationManager.ConnectionStrings("BralaVex.My.MySettings.ConnectionString").ConnectionString)
            Using command As New SqlCommand("SELECT [MAIL_TO], [MAIL_STATUS], [MailType], [AttachmentFiles] FROM [dbo].[tblMail] WHERE [MAIL_SUBJECT] = @p0", connection)
                ' The subject is unique per run, so the reader finds this mail's row.
                command.Parameters.Add("@p0", SqlDbType.NVarChar, 200).Value = subject
                connection.Open()
                Using reader = command.ExecuteReader()
                    Assert.True(reader.Read())
                    Assert.Equal("to@example.test", reader.GetString(0))
                    Assert.Equal(CInt(MailStatus.Waiting), Convert.ToInt32(reader(1)))
                    Assert.Equal("EML", reader.GetString(2))
                    ' The attachment paths are stored as one text joined by ";".
                    Assert.Equal("/tmp/a.pdf;/tmp/b.pdf", reader.GetString(3))
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AddNewMail_WhenTheDatabaseCannotBeReached_ReturnsFalse()
        Dim message As New Message With {.FromAddress = "from@example.test", .ToAddress = "to@example.test", .Subject = "s", .Content = "c"}

        ' A free port on the local machine and a database that does not exist. The failed
        ' connection must come back as False.
        Assert.False(New Mail().AddNewMail("127.0.0.1," & FreePort(), "NoDatabase", "sa", "x", message))
    End Sub

    <Fact>
    Public Sub SendSMS_HandsTheMessageToTheGateway_AndARefusedOneGivesFalse()
        ' A new temporary file per run, so lines from earlier runs can't count.
        Dim outbox As String = Path.Combine(Path.GetTempPath(), "sms-" & Guid.NewGuid().ToString("N") & ".jsonl")
        Using gateway = StartNotificationsStandIn(outbox)
            Dim text As String = "Inspection " & Guid.NewGuid().ToString("N")
            Dim sent As New Message With {.FromAddress = "PI", .ToAddress = "+351 912345678", .Subject = "s", .Content = text}
            Dim refused As New Message With {.FromAddress = "PI", .ToAddress = "not a number", .Subject = "s", .Content = text}

            Assert.True(New Notification().SendSMS(Setting("SQLMACHINENAME"), Setting("SQLDATABASENAME"), Setting("SQLUSERNAME"), Setting("SQLPASSWORD"), sent))
            ' The same gateway refuses a text that is not a phone number, and SendSMS must report
            ' False.
            Assert.False(New Notification().SendSMS(Setting("SQLMACHINENAME"), Setting("SQLDATABASENAME"), Setting("SQLUSERNAME"), Setting("SQLPASSWORD"), refused))

            Dim lines As String() = File.ReadAllLines(outbox)
            ' One line only: the refused message must not reach the outbox.
            Assert.Single(lines)
            Assert.Contains("""to"":""+351 912345678""", lines(0))
            Assert.Contains(text, lines(0))
        End Using
    End Sub

    <Fact>
    Public Sub ConvertDOTXtoDOCX_WritesTheTemplateAsADocumentWithItsText()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "dotx-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim template As String = Path.Combine(folder, "Letter.dotx")
        ' Builds a minimal .dotx template whose body is one paragraph, "Dear client".
        Using doc = WordprocessingDocument.Create(template, DocumentFormat.OpenXml.WordprocessingDocumentType.Template)
            doc.AddMainDocumentPart().Document = New Document(New Body(New Paragraph(New Run(New Text("Dear client")))))
        End Using
        ' The out folder is never created by the test, so the conversion has to write into a path
        ' that doesn't exist yet.
        Dim result As String = Path.Combine(folder, "out", "Letter.docx")

        TemplateConverter.ConvertDOTXtoDOCX.Convert(template, result)

        Using doc = WordprocessingDocument.Open(result, False)
            Assert.Equal(DocumentFormat.OpenXml.WordprocessingDocumentType.Document, doc.DocumentType)
            Assert.Equal("Dear client", doc.MainDocumentPart.Document.Body.InnerText)
        End Using
    End Sub

#Region "helpers"

    Private Shared Function Setting(ByVal key As String) As String
        ' AppSettings returns Nothing for a key the config lacks.
        Return ConfigurationManager.AppSettings(key)
    End Function

    Private Shared Function ScalarLong(ByVal sql As String, ByVal p0 As String) As Long
        Using connection As New SqlConnection(ConfigurationManager.ConnectionStrings("BralaVex.My.MySettings.ConnectionString").ConnectionString)
            Using command As New SqlCommand(sql, connection)
                command.Parameters.Add("@p0", SqlDbType.NVarChar, 200).Value = p0
                command.Parameters.Add("@p1", SqlDbType.Bit).Value = False
                connection.Open()
                Return Convert.ToInt64(command.ExecuteScalar())
            End Using
        End Using
    End Function

    Private Shared Sub AddTranslation(ByVal key As String, ByVal text As String, ByVal languageId As Long, ByVal verticalId As Long, ByVal clientId As Integer?)
        Using connection As New SqlConnection(ConfigurationManager.ConnectionStrings("BralaVex.My.MySettings.ConnectionString").ConnectionString)
            Using command As New SqlCommand("INSERT INTO [dbo].[Translations]([LabelKey], [LabelText], [UI_Type], [ID_Languages], [ID_Verticals], [ClientID_DormeVelClientBasic]) VALUES (@p0, @p1, 'LBL', @p2, @p3, @p4)", connection)
                command.Parameters.Add("@p0", SqlDbType.NVarChar, 200).Value = key
                command.Parameters.Add("@p1", SqlDbType.NVarChar, 4000).Value = text
                command.Parameters.Add("@p2", SqlDbType.BigInt).Value = languageId
                command.Parameters.Add("@p3", SqlDbType.BigInt).Value = verticalId
                ' A client of Nothing is stored as NULL, which makes the translation the general
                ' one.
                command.Parameters.Add("@p4", SqlDbType.Int).Value = If(clientId.HasValue, CObj(clientId.Value), DBNull.Value)
                connection.Open()
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Starts stubs/Notifications on the address of the SMSGatewayURL setting, writing to outbox;
    ''' disposing it stops the process. The repository is found above the test assembly, or from
    ''' BACKEND_ROOT.
    ''' </summary>
    Private Shared Function StartNotificationsStandIn(ByVal outbox As String) As IDisposable
        Dim relative As String = Path.Combine("stubs", "Notifications", "bin", "Debug", "NotificationsStandIn.exe")
        Dim folder As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test assembly's folder until the relative path to the executable
        ' exists. If none is found, folder ends as Nothing and BACKEND_ROOT is used as the root.
        While folder IsNot Nothing AndAlso Not File.Exists(Path.Combine(folder.FullName, relative))
            folder = folder.Parent
        End While
        Dim exe As String = Path.Combine(If(folder?.FullName, Environment.GetEnvironmentVariable("BACKEND_ROOT")), relative)
        Dim gatewayUrl As New Uri(Setting("SMSGatewayURL"))
        Dim prefix As String = gatewayUrl.GetLeftPart(UriPartial.Authority) & "/"
        ' Runs the executable under mono with the prefix and the quoted outbox path. Standard
        ' output is redirected so its first line can be awaited.
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & prefix & " """ & outbox & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim process As Process = Process.Start(info)
        ' ReadLine blocks until that line arrives, so no SMS is sent before the process is ready.
        process.StandardOutput.ReadLine()   ' the line it prints once it listens
        Return New StandInProcess(process)
    End Function

    ''' <summary>
    ''' Returned as IDisposable so the Using block in the SMS test ends the process even when an
    ''' assertion fails.
    ''' </summary>
    Private NotInheritable Class StandInProcess
        Implements IDisposable
        Private ReadOnly _process As Process
        Public Sub New(ByVal process As Process)
            _process = process
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Kills the process only if it is still running, then waits for it to end before
            ' releasing the handle, so its port is not left taken.
            If Not _process.HasExited Then _process.Kill()
            _process.WaitForExit()
            _process.Dispose()
        End Sub
    End Class

#End Region

End Class
