' Gives the business layer access to the translation layer. Each instance method creates a fresh
' Translation and forwards its arguments to it, while the shared methods call Translation's shared
' members directly, and nothing is cached between calls.
Imports PI.TranslationLayer
Imports PI.TranslationLayer.DataLayer
Imports System.Runtime.Serialization

<DataContract()>
Public Class BLTranslation
    Inherits BaseBusiness
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' RecordCount is ByRef and is passed straight on, so the caller receives whatever count
    ''' Translation.GetTranslations sets for the page chosen by startIndex and PageSize.
    ''' </summary>
    Public Function GetTranslations(verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of Translation)
        Dim translator As New Translation()
        Return translator.GetTranslations(verticalId, languageId, startIndex, PageSize, RecordCount)
    End Function
    Public Function GetLanguages() As List(Of PI.TranslationLayer.DataLayer.Tables.Language)
        Dim languages As New Translation()
        Return languages.GetLanguage
    End Function
    Public Function GetVerticals() As List(Of PI.TranslationLayer.DataLayer.Tables.Vertical)
        Dim verticals As New Translation()
        Return verticals.GetVertical()
    End Function
    Public Function GetDefaultVertical() As String
        Dim verticals As New Translation()
        Return verticals.GetDefaultVertical()
    End Function

    Public Shared Function GetString(key As String, defaultValue As String) As String
        Return Translation.GetString(key, defaultValue)
    End Function
    ''' <summary>
    ''' Forwards 0 as the first argument, then verticalId before languageId, which is the reverse of
    ''' this overload's own parameter order.
    ''' </summary>
    Public Shared Function GetString(languageId As Integer, verticalId As Integer, key As String, defaultValue As String) As String
        Return Translation.GetString(0, verticalId, languageId, key, defaultValue)
    End Function
    Public Function GetVerticalId() As String
        Return Translation.GetVerticalId
    End Function
    ''' <summary>
    ''' Adds clientId and ui_Type to the paged lookup; RecordCount comes back the same way as in
    ''' GetTranslations.
    ''' </summary>
    Public Function GetTranslationsByType(clientId As Integer, verticalId As Long, languageId As Long, ui_Type As String, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of Translation)
        Dim translator As New Translation()
        Return translator.GetTranslationsByType(clientId, verticalId, languageId, ui_Type, startIndex, PageSize, RecordCount)

    End Function

End Class
