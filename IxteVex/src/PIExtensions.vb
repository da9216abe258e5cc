Imports System.Configuration

Public Module PIExtensions
    
    ''' <summary>
    ''' Module level, so the cached format is shared by every caller.
    ''' </summary>
    Private _dateFormat As String

    Public ReadOnly Property DateFormat As String
        Get
            ' An empty or missing setting is never cached, so it is read again on every call. A
            ' Nothing format makes DateTime.ToString use the general "G" pattern.
            If String.IsNullOrEmpty(_dateFormat) Then
                _dateFormat = System.Configuration.ConfigurationManager.AppSettings.[Get]("USER_DATE_FORMAT")
                Return _dateFormat
            Else
                Return _dateFormat
            End If
        End Get
    End Property


    ''' <summary>
    ''' this function returns a date time from the string     
    ''' </summary>
    ''' <param name="theString">takes a string as a parameter.  in rawdata format</param>
    ''' <returns>date time object</returns>
    <System.Runtime.CompilerServices.Extension> _
    Public Function StringToFormatedDate(ByRef theString As String) As Date?
        ' Null or empty input gives Nothing. Unparsable text also gives Nothing, so no
        ' made-up date is returned. Parsing follows the current culture.
        Try
            If String.IsNullOrEmpty(theString) Then
                Return Nothing
            End If
            Return Convert.ToDateTime(theString)
        Catch ex As Exception
            Return Nothing
        End Try


    End Function


    ''' <summary>
    ''' this function returns a formater string based on the user date format. 
    ''' </summary>
    ''' <param name="theDate">a date object</param>
    ''' <returns>a string as a result</returns>
    <System.Runtime.CompilerServices.Extension> _
    Public Function DateToFormatedString(ByRef theDate As Date?) As String
        Try
            ' A Nothing date gives a Nothing string, not an empty one.
            If theDate Is Nothing Then Return Nothing
            Return theDate.Value.ToString(DateFormat)
        Catch ex As Exception
            Return DateTime.MinValue.ToString(DateFormat)
        End Try
    End Function

    ''' <summary>
    ''' this function returns a formater string based on the user date format. 
    ''' </summary>
    ''' <param name="theDate">a date object</param>
    ''' <returns>a string as a result</returns>
    <System.Runtime.CompilerServices.Extension> _
    Public Function DateToFormatedString(ByRef theDate As Date) As String
        ' Overload for non-nullable dates, so there is no Nothing case.
        Try
            Return theDate.ToString(DateFormat)
        Catch ex As Exception
            Return DateTime.MinValue.ToString(DateFormat)
        End Try
    End Function


End Module
