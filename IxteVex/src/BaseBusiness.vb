' An abstract, serializable base for business objects that bundles shared helpers. Each
' construction sets the current thread's culture and date format from app settings. Four
' properties read app settings once and cache them in shared fields that all instances and threads
' use. Other helpers copy properties onto data entities by reflection, convert between stored file
' paths and site URLs, pick a translation tier from session values, and run small lookups, logging
' any failures through Logger.ErrorLog.
Imports System.Configuration
Imports BralaVex
Imports System.Web
Imports System.Runtime.Serialization
Imports System.Reflection
Imports SHLOK.Utilities

<Serializable()>
<DataContractAttribute()>
Public MustInherit Class BaseBusiness

    ''' <summary>
    ''' IsEnabledModule compares Code against the member name from ToString, so renaming a member
    ''' changes which rows match.
    ''' </summary>
    Public Enum Modules
        TSKMGR
        CONTRACT
    End Enum

    Public Enum CompanyCode
        MCDP
        ASIQ
        BVR
        SGS
        GALLARIX
    End Enum

#Region "Enums"

    Public Enum DocumentType
        PROJECT
        CONTRACT
        LICENSE
    End Enum

    ''' <summary>
    ''' The culture is applied to the current thread, not to the instance, so everything that runs
    ''' later on that thread sees it. A missing CultureSetting makes CreateSpecificCulture throw, so
    ''' no object can be built.
    ''' </summary>
    Public Sub New()
        Dim cultureSetting As String
        Dim datePattern As String

        Dim objculture As System.Globalization.CultureInfo
        cultureSetting = System.Configuration.ConfigurationManager.AppSettings.Get("CultureSetting")
        datePattern = System.Configuration.ConfigurationManager.AppSettings.Get("DateFormat")
        objculture = System.Globalization.CultureInfo.CreateSpecificCulture(cultureSetting)

        ' Both properties are given the same culture object, so the pattern and separator changes
        ' below reach CurrentCulture and CurrentUICulture alike.
        System.Threading.Thread.CurrentThread.CurrentCulture = objculture
        System.Threading.Thread.CurrentThread.CurrentUICulture = objculture

        'Formatting for Date
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = datePattern
        System.Threading.Thread.CurrentThread.CurrentUICulture.DateTimeFormat.ShortDatePattern = datePattern
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "/"
    End Sub

    ''CONFIGURATION VARIABLES
    Private Shared _CONFIG_DOCUMENT_FILE_LOCATION As String
    Private Shared _CONFIG_SITE_PATH As String
    Private Shared _CONFIG_CULTURE As String

    Private Shared _CONFIG_MAIL_FROM As String

    Public ReadOnly Property CONFIG_DOCUMENT_FILE_LOCATION As String
        Get
            If String.IsNullOrEmpty(BaseBusiness._CONFIG_DOCUMENT_FILE_LOCATION) Then
                BaseBusiness._CONFIG_DOCUMENT_FILE_LOCATION = ConfigurationManager.AppSettings("DocumentFileLocation")
            End If
            Return BaseBusiness._CONFIG_DOCUMENT_FILE_LOCATION
        End Get
    End Property

    Public ReadOnly Property CONFIG_SITE_PATH As String
        Get
            If String.IsNullOrEmpty(BaseBusiness._CONFIG_SITE_PATH) Then
                BaseBusiness._CONFIG_SITE_PATH = ConfigurationManager.AppSettings("SiteURL")
            End If
            Return BaseBusiness._CONFIG_SITE_PATH
        End Get
    End Property

    Public ReadOnly Property CONFIG_CULTURE_INFO As String
        Get
            If String.IsNullOrEmpty(BaseBusiness._CONFIG_CULTURE) Then
                ' This reads the same CultureSetting key that the constructor uses to set the
                ' thread culture.
                BaseBusiness._CONFIG_CULTURE = ConfigurationManager.AppSettings("CultureSetting")
            End If
            Return BaseBusiness._CONFIG_CULTURE
        End Get
    End Property

    Public ReadOnly Property CONFIG_MAIL_FROM As String
        Get
            If String.IsNullOrEmpty(BaseBusiness._CONFIG_MAIL_FROM) Then
                BaseBusiness._CONFIG_MAIL_FROM = ConfigurationManager.AppSettings("MAIL_FROM")
            End If
            Return BaseBusiness._CONFIG_MAIL_FROM
        End Get
    End Property

    ''' <summary>
    ''' ApplicationEnum
    ''' </summary>
    Public Enum Vertical
        ''' <summary>
        ''' Numbering starts at 1, so 0 is never a member.
        ''' </summary>
        General = 1
        Gas = 2
        Food = 3
        Car = 4
        Hospital = 5
    End Enum

    ''' <summary>
    ''' GetProductEnum parses these names case-insensitively, so a renamed member stops matching
    ''' existing input strings.
    ''' </summary>
    Public Enum ProductType
        G1
        G2
        G3
    End Enum

#End Region

#Region "Methods"

    ''Mapping Business with Linq Entity
    Public Shared Sub MapToLinqEntity(ByVal businessEntity As BaseBusiness, ByRef linqEntity As Object)
        ' Copies every public property of the business object's runtime type onto the target. The
        ' first two characters are dropped from each name to find the target property, so a
        ' property named XYName fills Name. Source properties with no match are skipped, and a
        ' name shorter than two characters makes Substring throw. Sentinel extremes become Nothing
        ' before the value is assigned.
        Dim businessProperty As PropertyInfo()
        Dim linqEntityProperty As PropertyInfo
        Dim linqPropertyName As String
        Dim linqPropertyValue As Object
        Dim linqPropertyType As Type
        businessProperty = businessEntity.[GetType]().GetProperties()

        For index As Integer = 0 To businessProperty.Length - 1
            linqPropertyType = businessProperty.ElementAt(index).PropertyType
            linqPropertyName = businessProperty.ElementAt(index).Name.Substring(2)
            linqPropertyValue = businessProperty.ElementAt(index).GetValue(businessEntity, Nothing)
            linqEntityProperty = linqEntity.[GetType]().GetProperty(linqPropertyName)
            If linqEntityProperty IsNot Nothing Then
                ' Every nullable type has the name Nullable`1, so that branch looks in FullName
                ' for the underlying type. For example, Nullable(Of Int32) contains System.Int32.
                Select Case linqPropertyType.Name
                    Case "Int32"
                        If linqPropertyValue = Int32.MaxValue Or linqPropertyValue = Int32.MinValue Then
                            linqPropertyValue = Nothing
                        End If
                    Case "Int16"
                        If linqPropertyValue = Int16.MaxValue Or linqPropertyValue = Int16.MinValue Then
                            linqPropertyValue = Nothing
                        End If
                    Case "Int64"
                        If linqPropertyValue = Int64.MaxValue Or linqPropertyValue = Int64.MinValue Then
                            linqPropertyValue = Nothing
                        End If
                    Case "DateTime"
                        ' For a plain DateTime only MaxValue is cleared, so DateTime.MinValue is
                        ' copied through unchanged. The nullable branch clears both extremes.
                        If linqPropertyValue = DateTime.MaxValue Then
                            linqPropertyValue = Nothing
                        End If
                    Case "Nullable`1"
                        If linqPropertyType.FullName.Contains("System.DateTime") Then
                            If linqPropertyValue = DateTime.MaxValue Or linqPropertyValue = DateTime.MinValue Then
                                linqPropertyValue = Nothing
                            End If
                        ElseIf linqPropertyType.FullName.Contains("System.Int16") Then
                            If linqPropertyValue = Int16.MaxValue Or linqPropertyValue = Int16.MinValue Then
                                linqPropertyValue = Nothing
                            End If
                        ElseIf linqPropertyType.FullName.Contains("System.Int32") Then
                            If linqPropertyValue = Int32.MaxValue Or linqPropertyValue = Int32.MinValue Then
                                linqPropertyValue = Nothing
                            End If
                        ElseIf linqPropertyType.FullName.Contains("System.Int64") Then
                            If linqPropertyValue = Int64.MaxValue Or linqPropertyValue = Int64.MinValue Then
                                linqPropertyValue = Nothing
                            End If
                        ElseIf linqPropertyType.FullName.Contains("System.Decimal") Then
                            If linqPropertyValue = Decimal.MaxValue Or linqPropertyValue = Decimal.MinValue Then
                                linqPropertyValue = Nothing
                            End If
                        End If
                    Case Else
                        'nothing to do
                End Select
                ' A non-null string going into a Char property is converted with Convert.ToChar,
                ' which accepts only a one-character string and throws for any other length.
                If linqEntityProperty.PropertyType.FullName.Contains("System.Char") AndAlso linqPropertyType.FullName.Contains("System.String") AndAlso linqPropertyValue IsNot Nothing Then
                    linqPropertyValue = Convert.ToChar(linqPropertyValue)
                End If
                linqEntityProperty.SetValue(linqEntity, linqPropertyValue, Nothing)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Return Bytes of a file
    ''' </summary>
    Public Shared Function StreamFile(ByVal fileName As String) As Byte()
        'Open the file in a stream
        Dim stream As New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

        'Create a byte array of file stream length
        Dim ImageData(stream.Length - 1) As Byte

        'Read the entire file data into a byte array
        stream.Read(ImageData, 0, Convert.ToInt32(stream.Length))

        'Close the steam
        stream.Close()

        ' The array was sized to the file length, so an empty file gives a zero-length array. A
        ' missing file makes the FileStream constructor throw before anything is read.
        Return ImageData
    End Function

    Public Shared Function GetProductEnum(ByVal psProductType As String) As ProductType
        ' The name is trimmed and matched ignoring case, so " g2 " gives G2. A numeric string such
        ' as "1" also parses, to G2, because G1 is 0. An unknown name throws.
        Return DirectCast([Enum].Parse(GetType(ProductType), psProductType.Trim(), True), ProductType)
    End Function

    ''' <summary>
    ''' For Mail Templates
    ''' </summary>
    Public Function ReplaceText(ByVal MailTemplate As String, ByVal PlaceHolderText As String, ByVal ReplaceWord As String) As String
        ' The template is kept as the fallback, so if Replace throws (for example, on a null or
        ' empty placeholder), the caller gets the template unchanged.
        Dim replacedText As String = MailTemplate

        Try
            ' A missing word or "&nbsp;" removes the placeholder instead of inserting text.
            If ReplaceWord Is Nothing Or ReplaceWord = "&nbsp;" Then ReplaceWord = ""
            replacedText = MailTemplate.Replace(PlaceHolderText, ReplaceWord)
            Return replacedText
        Catch ex As Exception
            Return replacedText
        End Try
    End Function
    'Comamand to find no of days ,regarding working days.....
    Public Function NumberofWorkingDays(ByVal dateFrom As DateTime, ByVal dateTo As DateTime) As Integer
        ' Counts the days from dateFrom to dateTo, both ends included, and skips Saturday (6) and
        ' Sunday (0). Friday to the following Monday gives 2. A start after the end gives 0. The
        ' full DateTime is compared, so Monday 10:00 to Monday 09:00 also gives 0.
        Dim NumWorkingDays As Integer

        Do While dateFrom <= dateTo

            If dateFrom.DayOfWeek <> 6 AndAlso dateFrom.DayOfWeek <> 0 Then
                NumWorkingDays = NumWorkingDays + 1
            End If

            dateFrom = dateFrom.AddDays(1.0)
        Loop

        Return NumWorkingDays
    End Function

    Public Function AddressPreparation(ByVal documentId As String, ByVal invoiceAddrss As String, ByVal invoiceLocation As String, ByVal invoicePostalCode As String,
                                       ByVal address As String, ByVal doorNo As String, ByVal floor As String, ByVal block As String, ByVal location As String, ByVal postalCode As String) As String
        Try
            ' A non-empty documentId selects the invoice address. Otherwise the site address is
            ' built from its parts.
            If (Not String.IsNullOrEmpty(documentId)) Then
                invoiceLocation = FormatAddress(invoiceLocation, ",")
                invoicePostalCode = FormatAddress(invoicePostalCode, " - ")
                Return invoiceAddrss & invoiceLocation & invoicePostalCode
            Else
                ' FormatAddress adds the separator only before non-empty parts. For example, "Main
                ' St", "5", "", "B", "Town" and "1234" give "Main St,5-B,Town - 1234". The leading
                ' address text is used as it is.
                doorNo = FormatAddress(doorNo, ",")
                floor = FormatAddress(floor, "-")
                block = FormatAddress(block, "-")
                location = FormatAddress(location, ",")
                postalCode = FormatAddress(postalCode, " - ")
                Return address & doorNo & floor & block & location & postalCode
            End If
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' function to check whether module is enabled or not
    ''' </summary>
    ''' <param name="clientId">The client identifier.</param>
    ''' <param name="moduleCode">The module code.</param>
    ''' <returns>True if mudule is enabled for the client else false</returns>
    Public Shared Function IsEnabledModule(ByVal clientId As Integer, ByVal moduleCode As Modules) As Boolean
        ' True when at least one Modules row has this client ID and a Code equal to the member
        ' name. For example, Modules.CONTRACT is compared as "CONTRACT". If the query throws, the
        ' error is logged and the function ends without a Return, so it gives False.
        Dim IsEnabled As Boolean
        Try
            Using objBrareVio As New BrareVio
                IsEnabled = (From a In objBrareVio.Modules
                    Where (a.ClientID_DormeVelClientBasic = clientId AndAlso a.Code = moduleCode.ToString)).Count() > 0
                Return IsEnabled
            End Using
        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' This Function is used to generate Project, Contract, Licence File path
    ''' </summary>
    Public Function GetFileURL(filePath As String) As String
        ' Comparison is case-insensitive because both sides are lowered, and every occurrence of
        ' the document location is removed, not only a leading one. For example, document location
        ' "d:\docs\" and path "D:\Docs\Contracts\A.pdf" leave "contracts\a.pdf", which becomes
        ' "contracts/a.pdf". The site path is put in front, and the whole result is uppercased.
        Dim strURL As String = String.Empty
        Dim replaceFrom As String = String.Empty
        Dim file_Location = Me.CONFIG_DOCUMENT_FILE_LOCATION.ToLower
        Dim actural_file_location = Me.CONFIG_SITE_PATH.ToString.ToLower
        replaceFrom = filePath.ToLower.Replace(file_Location.ToLower, "")
        strURL = replaceFrom.Replace("\", "/")
        Dim completeurl As String = (actural_file_location & strURL).ToUpper()
        Logger.TraceLog(completeurl, String.Empty)
        Return completeurl
    End Function

    ''' <summary>
    ''' This Function is used to generate Project, Contract, Licence Download path in serverside
    ''' </summary>
    Public Function GetFileFilePath(strUrl As String) As String
        ' This is the reverse of GetFileURL. The site path is removed from the URL, slashes become
        ' backslashes and the document location is put in front. Everything is lowered, so
        ' "CONTRACTS/A.PDF" after the site path comes back as the document location plus
        ' "contracts\a.pdf", all in lowercase.
        Dim strFile As String = String.Empty
        Dim fileLocation As String = Me.CONFIG_DOCUMENT_FILE_LOCATION.ToString.ToLower
        Dim actualfileLocation As String = Me.CONFIG_SITE_PATH.ToString.ToLower
        Dim replaceFrom As String = strUrl.ToLower.Replace(actualfileLocation.ToLower, "")
        strFile = replaceFrom.Replace("/", "\")
        strUrl = fileLocation + strFile
        Return strUrl
    End Function

    ''' <summary>
    ''' This function will access the Client Id in session and get the label from database, else from configuration.
    ''' </summary>
    Public Shared Function GetDBString(key As String, defaultValue As String) As String
        Dim languageId As Integer = 0
        Dim verticalId As Integer = 0
        Dim intClientID As Integer = 0
        ' Language and vertical are taken only when both are in the session. Otherwise both stay
        ' 0.
        If Not HttpContext.Current Is Nothing AndAlso Not (HttpContext.Current.Session("LanguageId") Is Nothing OrElse HttpContext.Current.Session("VerticalId") Is Nothing) Then
            languageId = CType(HttpContext.Current.Session("LanguageId"), Integer)
            verticalId = CType(HttpContext.Current.Session("VerticalId"), Integer)
        End If
        ' The session value is used directly as the condition, so a missing entry counts as False
        ' and a non-zero value as True.
        If Not HttpContext.Current Is Nothing AndAlso HttpContext.Current.Session("LoginClientID") Then
            intClientID = Convert.ToInt32(HttpContext.Current.Session("LoginClientID"))
        End If
        Dim strvalue As String
        ' The client-level lookup needs all three IDs to be positive. With only language and
        ' vertical, the lookup falls back to that pair, and with neither it falls back to key and
        ' default alone.
        If intClientID > 0 AndAlso languageId > 0 AndAlso verticalId > 0 Then
            strvalue = PI.TranslationLayer.Translation.GetString(intClientID, verticalId, languageId, key, defaultValue)
        ElseIf languageId > 0 AndAlso verticalId > 0 Then
            strvalue = BLTranslation.GetString(languageId, verticalId, key, defaultValue)
        Else
            strvalue = BLTranslation.GetString(key, defaultValue)
        End If
        Return strvalue
    End Function

    ''' <summary>
    ''' Retrieves Current DateTime for Associated ClientId
    ''' </summary>
    ''' <param name="pDate">DateTime to be converted to current TimeZone</param>
    ''' <param name="ClientID">ClientId to Retrieve Current TimeZone</param>
    ''' <returns>Current DateTime</returns>
    Public Shared Function GetCurrentDateTime(Optional ByVal pDate As DateTime = Nothing, Optional ByVal ClientID As Integer = 0) As DateTime
        ' An omitted pDate arrives as DateTime.MinValue and an omitted ClientID as 0, and both are
        ' passed on as they are.
        GetCurrentDateTime = BaseData.GetCurrentDateTime(pDate, ClientID)
    End Function

    ''' <summary>
    ''' Retrieves BusinessVerticalId for ClientId and VerticalId
    ''' </summary>
    ''' <param name="clientID">ClientId to Retrieve BusinessVerticalId</param>
    ''' <param name="verticalID">VerticalId to Retrieve BusinessVerticalId</param>
    ''' <returns>BusinessVerticalId</returns>
    Public Shared Function GetBusinessVerticals(ByVal clientID As Integer, ByVal verticalID As Integer) As Long?
        Dim businessverticalId As Long?
        Try
            Using dataContext As New BrareVio
                ' If the query throws, the error is logged and businessverticalId stays Nothing.
                businessverticalId = (From a In dataContext.BUSINESSVERTICALs Where a.ID_CLIENTBASIC = clientID AndAlso a.ID_VERTICALS = verticalID Select a.ID).FirstOrDefault
            End Using
        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try
        Return businessverticalId
    End Function

    ''' <summary>
    ''' function to convert IEnumerable list to Datatable
    ''' </summary>
    ''' <param name="source">Input list.</param>
    ''' <returns>Datatable</returns>
    Public Shared Function ToDataTable(Of T)(ByVal source As IEnumerable(Of T)) As DataTable
        Return SHLOKDataConvert.ToDataTable(source)
    End Function

#Region "Private Methods"

    ''' <summary>
    ''' Empty or missing parts become String.Empty, so they add neither text nor a stray separator.
    ''' For example, ("5", ",") gives ",5".
    ''' </summary>
    Private Function FormatAddress(ByVal value As String, ByVal seperater As String) As String
        If Not String.IsNullOrEmpty(value) Then
            value = String.Format("{0}{1}", seperater, value)
        Else
            value = String.Empty
        End If
        Return value
    End Function

#Region "Email"

    ''' <summary>
    ''' Function used to check whether the given email is valid or not
    ''' </summary>
    ''' <param name="email">The Email</param>
    ''' <returns>Boolean value indicating whether the given email is valid or not</returns>
    Friend Function IsValidEmail(email As String) As Boolean
        ' For strings, = Nothing is also true for "", so both a null and an empty email return
        ' False.
        If email = Nothing Then
            Return False
        End If
        ' regular expression        
        Dim pattern As String = "^[\w!#$%&'*+\-/=?\^_`{|}~]+(\.[\w!#$%&'*+\-/=?\^_`{|}~]+)*@((([\-\w]+\.)+[a-zA-Z]{2,})|(([0-9]{1,3}\.){3}[0-9]{1,3}))\z"
        Dim regularexp As New System.Text.RegularExpressions.Regex(pattern)
        Return regularexp.Match(email).Success
    End Function
#End Region

    ''' <summary>
    ''' Only whether a date is present is checked, never its value.
    ''' </summary>
    Friend Function IsPendingNotified(NotifiedDate As Date?) As Boolean
        If Not NotifiedDate Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#End Region

End Class
