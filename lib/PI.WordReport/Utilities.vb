Imports System.Configuration
Imports System.IO

Namespace PI.WordReport

    ''' <summary>
    ''' Where the report engine keeps its files. Every folder lies under the root folder named by the
    ''' appSetting "DocumentFileLocation" (the same root BaseBusiness.GetFileURL strips to build
    ''' URLs). Callers append their own subfolders with "\" (Windows style); GetFileType(String)
    ''' turns such a path into one of this system and creates it.
    ''' </summary>
    Public Module Utilities

        ''' <summary>The kinds of stored files; each has its own folder under the root.</summary>
        Public Enum FileType
            Backup
            Documents
            GeneratedReport
            InspectionLetter
            InspectionObjectScheduleLetterReport
            MergeWorkSheetPrintFile
            Notification
            PDFfileWithProcessId
            Report
            SPFTSchedule
            Template
            ScheduleLetters
            OperationMailAttachment
        End Enum

        ''' <summary>Ids of the PI_MailType rows the letter mailing tests against.</summary>
        Public Enum MailType
            AgentComercial = 1
            EmailBuildingAdmin = 2
            EmailClientApprove = 3
            EmailClientDisApprove = 4
            EmailToLocalConsumer = 5
            EmailMaintainer = 6
        End Enum

        ''' <summary>Status codes of a queued mail (the mail-sent status columns hold 0 to 3).</summary>
        Public Enum NotificationStatus
            Waiting = 0
            Success = 1
            Error_ = 2
            Processing = 3
        End Enum

        ''' <summary>Lookup groups read through BLLookupItems.GetLookUpDataItems.</summary>
        Public Enum LookupGroups
            InspectionLetterEntityTypeMapping = 1
        End Enum

        Public Const ROOT_SETTING As String = "DocumentFileLocation"

        ''' <summary>
        ''' Returns the folder of a kind of file, ending with a separator. With createFolder the
        ''' folder is created when missing; callers that only append a subfolder and pass the
        ''' result to GetFileType(String) leave it False.
        ''' </summary>
        Public Function GetFileType(ByVal type As FileType, Optional ByVal createFolder As Boolean = False) As String
            Dim folder As String = Path.Combine(GetRootFolder(), SubFolder(type))
            folder = WithSeparator(folder)
            If createFolder Then Directory.CreateDirectory(folder)
            Return folder
        End Function

        ''' <summary>
        ''' Turns a folder path built with "\" or "/" into this system's form, ending with a
        ''' separator, and creates the folder. For example "/data/docs/letters/12\" becomes
        ''' "/data/docs/letters/12/".
        ''' </summary>
        Public Function GetFileType(ByVal folderPath As String) As String
            Dim folder As String = WithSeparator(NormalizePath(folderPath))
            Directory.CreateDirectory(folder)
            Return folder
        End Function

        ''' <summary>
        ''' The stored template file: "&lt;Template folder&gt;&lt;id&gt;_@&lt;name without .dotx&gt;_&lt;version&gt;.dotx",
        ''' the naming the template upload uses.
        ''' </summary>
        Public Function GetTemplate(ByVal templateId As Long, ByVal versionId As String, ByVal templateName As String) As String
            Dim name As String = If(templateName, String.Empty).Replace(".dotx", "")
            Return GetFileType(FileType.Template, True) & templateId.ToString() & "_@" & name & "_" & versionId & ".dotx"
        End Function

        ''' <summary>
        ''' The report file of an execution: "&lt;GeneratedReport folder&gt;&lt;project&gt;/&lt;execution&gt;/&lt;file&gt;.docx".
        ''' A template name (one with a .dot/.dotx/.docx extension) gives
        ''' "&lt;templateId&gt;_@&lt;name before the first dot&gt;_&lt;version&gt;[_&lt;docVersion&gt;]"; any other name
        ''' (a stored report name or a GUID) is taken as the file name. The file name is lower case,
        ''' because callers lower-case the paths they are handed back.
        ''' </summary>
        Public Function GetReport(ByVal projectId As Integer, ByVal executionId As Long, ByVal templateId As Integer, ByVal fileName As String, ByVal version As String, ByVal docVersion As String) As String
            Dim folder As String = GetFileType(GetFileType(FileType.GeneratedReport, False) & projectId.ToString() & "\" & executionId.ToString() & "\")
            Dim name As String = If(fileName, String.Empty)
            Dim extension As String = Path.GetExtension(name).ToLowerInvariant()
            If extension = ".dotx" OrElse extension = ".dot" OrElse extension = ".docx" Then
                name = templateId.ToString() & "_@" & name.Split("."c)(0) & "_" & version
                If Not String.IsNullOrEmpty(docVersion) Then name &= "_" & docVersion
            End If
            If String.IsNullOrEmpty(name) Then name = Guid.NewGuid().ToString()
            Return folder & name.ToLowerInvariant() & ".docx"
        End Function

        Friend Function GetRootFolder() As String
            Dim root As String = ConfigurationManager.AppSettings(ROOT_SETTING)
            If String.IsNullOrEmpty(root) Then
                Throw New ConfigurationErrorsException("The appSetting '" & ROOT_SETTING & "' (root folder of documents and reports) is not set.")
            End If
            Return WithSeparator(NormalizePath(root))
        End Function

        Private Function SubFolder(ByVal type As FileType) As String
            Select Case type
                Case FileType.Backup : Return "backup"
                Case FileType.Documents : Return "documents"
                Case FileType.GeneratedReport : Return Path.Combine("documents", "reports", "generated")
                Case FileType.Report : Return Path.Combine("documents", "reports")
                Case FileType.Template : Return Path.Combine("documents", "templates")
                Case FileType.Notification : Return Path.Combine("documents", "notifications")
                Case FileType.InspectionLetter : Return Path.Combine("documents", "letters", "inspection")
                Case FileType.InspectionObjectScheduleLetterReport : Return Path.Combine("documents", "letters", "objectschedule")
                Case FileType.SPFTSchedule : Return Path.Combine("documents", "letters", "spftschedule")
                Case FileType.ScheduleLetters : Return Path.Combine("documents", "letters", "schedule")
                Case FileType.MergeWorkSheetPrintFile : Return Path.Combine("documents", "print")
                Case FileType.PDFfileWithProcessId : Return Path.Combine("documents", "receipts")
                Case FileType.OperationMailAttachment : Return Path.Combine("documents", "mailattachments")
            End Select
            Throw New ArgumentOutOfRangeException("type")
        End Function

        ''' <summary>Both "\" and "/" become this system's separator; doubled separators collapse.</summary>
        Friend Function NormalizePath(ByVal value As String) As String
            If String.IsNullOrEmpty(value) Then Return String.Empty
            Dim sep As Char = Path.DirectorySeparatorChar
            Dim result As String = value.Replace("\"c, sep).Replace("/"c, sep)
            Dim doubled As String = sep & sep
            ' A leading "\\" (a UNC share) keeps its two separators on Windows.
            Dim prefix As String = If(sep = "\"c AndAlso result.StartsWith(doubled), doubled, String.Empty)
            result = result.Substring(prefix.Length)
            While result.Contains(doubled)
                result = result.Replace(doubled, sep)
            End While
            Return prefix & result
        End Function

        Private Function WithSeparator(ByVal folder As String) As String
            If folder.EndsWith(Path.DirectorySeparatorChar.ToString()) Then Return folder
            Return folder & Path.DirectorySeparatorChar
        End Function

    End Module

End Namespace
