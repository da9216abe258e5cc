Imports System.Data.Linq.Mapping
Imports System.Runtime.Serialization
Imports PI.TranslationLayer.DataLayer.Tables
Imports WELMERIA.Utilities

Namespace PI.TranslationLayer

    ''' <summary>
    ''' One translated label (a row of dbo.Translations): the text of LabelKey in a language and
    ''' vertical, for every client (ClientID_DormeVelClientBasic empty) or for one client, which
    ''' then replaces the general text. The Shared GetString looks a label up and falls back to
    ''' the default text the caller passes.
    ''' </summary>
    <DataContract()>
    <Table(Name:="dbo.Translations")>
    Public Class Translation

        <DataMember()> <Column(DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
        Public Property ID As Long
        <DataMember()> <Column(DbType:="NVarChar(200) NOT NULL", CanBeNull:=False)>
        Public Property LabelKey As String
        <DataMember()> <Column(DbType:="NVarChar(4000)")>
        Public Property LabelText As String
        <DataMember()> <Column(DbType:="Char(5)")>
        Public Property UI_Type As String
        <DataMember()> <Column(DbType:="BigInt NOT NULL")>
        Public Property ID_Languages As Long
        <DataMember()> <Column(DbType:="BigInt NOT NULL")>
        Public Property ID_Verticals As Long
        <DataMember()> <Column(DbType:="Int")>
        Public Property ClientID_DormeVelClientBasic As Integer?

        ''' <summary>
        ''' The label of key for the client (0: none), vertical and language (0: the default
        ''' ones); the client's own text wins over the general one. Returns defaultValue when
        ''' there is no text or the database cannot be read.
        ''' </summary>
        Public Shared Function GetString(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer, ByVal key As String, ByVal defaultValue As String) As String
            If String.IsNullOrEmpty(key) Then Return defaultValue
            Try
                Using db As New TranslationData()
                    Dim language As Long = db.LanguageOrDefault(languageId)
                    Dim vertical As Long = db.VerticalOrDefault(verticalId)
                    Dim rows = (From t In db.Translations
                                Where t.LabelKey = key AndAlso t.ID_Languages = language AndAlso t.ID_Verticals = vertical AndAlso
                                      (t.ClientID_DormeVelClientBasic Is Nothing OrElse t.ClientID_DormeVelClientBasic = clientId)
                                Select t).ToList()
                    Dim text As String = rows.Where(Function(t) t.ClientID_DormeVelClientBasic.HasValue AndAlso Not String.IsNullOrEmpty(t.LabelText)).
                        Concat(rows.Where(Function(t) Not t.ClientID_DormeVelClientBasic.HasValue AndAlso Not String.IsNullOrEmpty(t.LabelText))).
                        Select(Function(t) t.LabelText).FirstOrDefault()
                    Return If(text, defaultValue)
                End Using
            Catch ex As Exception
                Logger.ErrorLog(ex)
                Return defaultValue
            End Try
        End Function

        ''' <summary>The label of key in the default language and vertical, for all clients.</summary>
        Public Shared Function GetString(ByVal key As String, ByVal defaultValue As String) As String
            Return GetString(0, 0, 0, key, defaultValue)
        End Function

        ''' <summary>The id of the default vertical (0 when none is marked default).</summary>
        Public Shared Function GetVerticalId() As Long
            Using db As New TranslationData()
                Return db.VerticalOrDefault(0)
            End Using
        End Function

        ''' <summary>The general labels of a vertical and language, ordered by key, one page of them.</summary>
        Public Function GetTranslations(ByVal verticalId As Long, ByVal languageId As Long, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer) As List(Of Translation)
            Using db As New TranslationData()
                Dim rows = (From t In db.Translations
                            Where t.ID_Verticals = verticalId AndAlso t.ID_Languages = languageId AndAlso t.ClientID_DormeVelClientBasic Is Nothing
                            Select t).ToList()
                Return Page(rows, startIndex, PageSize, RecordCount)
            End Using
        End Function

        ''' <summary>
        ''' The labels of one UI type for a vertical and language as the client sees them (its own
        ''' text in place of the general one), ordered by key, one page of them.
        ''' </summary>
        Public Function GetTranslationsByType(ByVal clientId As Integer, ByVal verticalId As Long, ByVal languageId As Long, ByVal ui_Type As String, ByVal startIndex As Integer, ByVal PageSize As Integer, ByRef RecordCount As Integer) As List(Of Translation)
            Using db As New TranslationData()
                Dim rows = (From t In db.Translations
                            Where t.ID_Verticals = verticalId AndAlso t.ID_Languages = languageId AndAlso t.UI_Type = ui_Type AndAlso
                                  (t.ClientID_DormeVelClientBasic Is Nothing OrElse t.ClientID_DormeVelClientBasic = clientId)
                            Select t).ToList()
                Dim effective = rows.GroupBy(Function(t) t.LabelKey).
                    Select(Function(g) If(g.FirstOrDefault(Function(t) t.ClientID_DormeVelClientBasic.HasValue), g.First())).ToList()
                Return Page(effective, startIndex, PageSize, RecordCount)
            End Using
        End Function

        Public Function GetLanguage() As List(Of Language)
            Using db As New TranslationData()
                Return db.Languages.OrderBy(Function(l) l.ID).ToList()
            End Using
        End Function

        Public Function GetVertical() As List(Of Vertical)
            Using db As New TranslationData()
                Return db.Verticals.OrderBy(Function(v) v.ID).ToList()
            End Using
        End Function

        ''' <summary>The code of the default vertical, or an empty string when none is marked default.</summary>
        Public Function GetDefaultVertical() As String
            Using db As New TranslationData()
                Return If(db.Verticals.Where(Function(v) v.IsDefault).Select(Function(v) v.Code).FirstOrDefault(), String.Empty)
            End Using
        End Function

        ''' <summary>RecordCount gets the total; a PageSize of 0 or less returns all from startIndex.</summary>
        Private Shared Function Page(ByVal rows As List(Of Translation), ByVal startIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer) As List(Of Translation)
            recordCount = rows.Count
            Dim ordered = rows.OrderBy(Function(t) t.LabelKey, StringComparer.OrdinalIgnoreCase).Skip(Math.Max(0, startIndex))
            If pageSize > 0 Then ordered = ordered.Take(pageSize)
            Return ordered.ToList()
        End Function

    End Class

End Namespace
