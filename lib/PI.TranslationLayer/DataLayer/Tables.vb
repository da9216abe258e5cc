Imports System.Configuration
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Runtime.Serialization

Namespace PI.TranslationLayer.DataLayer.Tables

    ''' <summary>A language the labels are translated into (dbo.Languages).</summary>
    <DataContract()>
    <Table(Name:="dbo.Languages")>
    Public Class Language
        <DataMember()> <Column(DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
        Public Property ID As Long
        <DataMember()> <Column(DbType:="NVarChar(200) NOT NULL", CanBeNull:=False)>
        Public Property Description As String
        <DataMember()> <Column(DbType:="Bit NOT NULL")>
        Public Property IsDefault As Boolean
        <DataMember()> <Column(DbType:="VarChar(10)")>
        Public Property Code As String
    End Class

    ''' <summary>
    ''' A business vertical (dbo.Verticals; BUSINESSVERTICALS.ID_VERTICALS points here). Code is
    ''' the short name callers compare, e.g. "CAR".
    ''' </summary>
    <DataContract()>
    <Table(Name:="dbo.Verticals")>
    Public Class Vertical
        <DataMember()> <Column(DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
        Public Property ID As Long
        <DataMember()> <Column(DbType:="VarChar(10)")>
        Public Property Code As String
        <DataMember()> <Column(DbType:="NVarChar(200)")>
        Public Property Description As String
        <DataMember()> <Column(DbType:="Bit NOT NULL")>
        Public Property IsDefault As Boolean
    End Class

    ''' <summary>The program's database, read through the tables of this library.</summary>
    Friend Class TranslationData
        Inherits DataContext

        Private Const ConnectionName As String = "BralaVex.My.MySettings.ConnectionString"

        Public Sub New()
            MyBase.New(ConfigurationManager.ConnectionStrings(ConnectionName).ConnectionString)
            ObjectTrackingEnabled = False
        End Sub

        Public ReadOnly Property Translations As Table(Of Translation)
            Get
                Return GetTable(Of Translation)()
            End Get
        End Property

        Public ReadOnly Property Languages As Table(Of Language)
            Get
                Return GetTable(Of Language)()
            End Get
        End Property

        Public ReadOnly Property Verticals As Table(Of Vertical)
            Get
                Return GetTable(Of Vertical)()
            End Get
        End Property

        ''' <summary>The given id, or the default language's when it is 0 (0 when there is none).</summary>
        Public Function LanguageOrDefault(ByVal languageId As Long) As Long
            If languageId > 0 Then Return languageId
            Return Languages.Where(Function(l) l.IsDefault).Select(Function(l) l.ID).FirstOrDefault()
        End Function

        ''' <summary>The given id, or the default vertical's when it is 0 (0 when there is none).</summary>
        Public Function VerticalOrDefault(ByVal verticalId As Long) As Long
            If verticalId > 0 Then Return verticalId
            Return Verticals.Where(Function(v) v.IsDefault).Select(Function(v) v.ID).FirstOrDefault()
        End Function

    End Class

End Namespace
