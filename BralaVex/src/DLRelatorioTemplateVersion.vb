' Provides data access for template version rows: queries by template, an insert that assigns the
' next dotted version string, an update, and lookups of the highest version id.
' InsertRelatorioTemplateVersion calls GetMaximum on its own context to find the template's latest
' row, reads that row's VersionId, advances it, and inserts the caller's entity inside a
' transaction on the context's connection. The query methods return deferred IQueryable results
' built on the shared DataContext.
Imports System
Imports System.Linq
Imports System.Data.Linq
Public Class DLRelatorioTemplateVersion
    Inherits BaseData
    ''get all Main template version
    Public Shared Function GetRelatorioTemplateVersion(ByVal RelatorioTemplateId As Integer) As IQueryable(Of DormeVelRelatorioTemplateVersion)
        Dim MainTemplate = From a In DataContext.DormeVelRelatorioTemplateVersions _
                        Where a.RelatorioTemplateId = RelatorioTemplateId _
                        Select a

        Return MainTemplate
    End Function
    ''insert Main template details
    Public Shared Function InsertRelatorioTemplateVersion(ByVal entityRelatorioTemplateVersion As DormeVelRelatorioTemplateVersion) As Long
        Dim tx As System.Data.Common.DbTransaction = Nothing
        Dim dc As BrareVio = DataContext
        dc.Connection.Open()
        Dim MainVersion As String
        Try
            ' GetMaximum runs before the transaction begins. When the template has no rows it
            ' returns 0, and if no row has that id the version starts at "1.0.0".
            Dim MainTemplateId As Integer = DLRelatorioTemplateVersion.GetMaximum(dc, entityRelatorioTemplateVersion.RelatorioTemplateId)
            Dim entTemplateVersion As New DormeVelRelatorioTemplateVersion
            tx = dc.Connection.BeginTransaction
            dc.Transaction = tx
            entTemplateVersion = (From a In dc.DormeVelRelatorioTemplateVersions _
                                 Where a.RelatorioTemplateVersionId = MainTemplateId _
                                 Select a).FirstOrDefault
            If entTemplateVersion Is Nothing Then
                MainVersion = "1.0.0"
            Else
                MainVersion = entTemplateVersion.VersionId
                ' The stored version is expected to have three dot-separated parts
                ' (major.minor.patch), each converted implicitly to Integer.
                Dim pIds() As String = MainVersion.Split(New Char() {"."c})
                Dim ModNo As Integer = pIds(2)
                Dim SubNo As Integer = pIds(1)
                Dim MainNo As Integer = pIds(0)
                ' A patch of 9 rolls over to 0 and carries into minor, and minor and patch both at
                ' 9 carry into major, for example 1.2.3 to 1.2.4, 1.2.9 to 1.3.0, and 1.9.9 to
                ' 2.0.0.
                If ModNo = 9 Then
                    If SubNo = 9 And ModNo = 9 Then
                        MainNo = MainNo + 1
                        SubNo = 0
                        ModNo = 0
                        MainVersion = MainNo.ToString() + "." + SubNo.ToString() + "." + ModNo.ToString()
                    Else
                        ModNo = 0
                        SubNo = SubNo + 1
                        MainVersion = MainNo.ToString() + "." + SubNo.ToString() + "." + ModNo.ToString()
                    End If
                Else
                    ModNo = ModNo + 1
                    MainVersion = MainNo.ToString() + "." + SubNo.ToString() + "." + ModNo.ToString()
                End If
            End If
            ' The caller's entity receives the computed version and is inserted, and its
            ' RelatorioTemplateVersionId is read back after SubmitChanges and the commit.
            entityRelatorioTemplateVersion.VersionId = MainVersion
            dc.DormeVelRelatorioTemplateVersions.InsertOnSubmit(entityRelatorioTemplateVersion)
            dc.SubmitChanges()
            tx.Commit()
            Return entityRelatorioTemplateVersion.RelatorioTemplateVersionId


        Catch ex As Exception
            If tx IsNot Nothing AndAlso tx IsNot "" Then tx.Rollback()
            Throw ex
        Finally
            ' The connection opened at the start is closed on both the success and the failure
            ' path.
            dc.Connection.Close()
        End Try
    End Function
    ''Update Main Template
    Public Shared Function UpdateRelatorioMainTemplateVersion(ByVal EntRelatorioMainTemplateVersion As DormeVelRelatorioTemplateVersion, ByVal pTemplateVersionId As Integer) As Long
        Dim dc = DataContext
        Dim entTemplate As New DormeVelRelatorioTemplateVersion
        Try
            entTemplate = (From a In dc.DormeVelRelatorioTemplateVersions _
                            Where a.RelatorioTemplateVersionId = pTemplateVersionId _
                            Select a).FirstOrDefault

            ' VersionId and RelatorioTemplateId are copied from the stored row, so an update never
            ' changes them. If no row has pTemplateVersionId, entTemplate is Nothing and this line
            ' throws, and the exception is rethrown.
            EntRelatorioMainTemplateVersion.VersionId = entTemplate.VersionId
            EntRelatorioMainTemplateVersion.RelatorioTemplateId = entTemplate.RelatorioTemplateId
            Dim dc1 = New BrareVio
            Dim dc2 = New BrareVio
            ' Attaching with the stored row as the original lets the fresh context compare the two
            ' objects and write only the columns that differ.
            dc1.DormeVelRelatorioTemplateVersions.Attach(EntRelatorioMainTemplateVersion, entTemplate)
            dc1.SubmitChanges()
            Return EntRelatorioMainTemplateVersion.RelatorioTemplateVersionId
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''get maximum TemplateVersionId from collection
    Public Shared Function GetMaximum(ByVal dc As BrareVio, ByVal RelatorioTemplateId As Integer) As Integer
        ' Casting to a nullable type makes Max return Nothing on an empty set instead of throwing,
        ' and GetValueOrDefault then turns that into 0.
        Dim RefId As Nullable(Of Integer) = (From a In dc.DormeVelRelatorioTemplateVersions _
                                        Where a.RelatorioTemplateId = RelatorioTemplateId _
                                        Select CType(a.RelatorioTemplateVersionId, Nullable(Of Integer))).Max
        Return RefId.GetValueOrDefault()
    End Function

    ''Get Main TemplateVersion details
    Public Shared Function GetMainVersionids(ByVal pRelatorioTemplateId As Integer) As IQueryable(Of DormeVelRelatorioTemplateVersion)
        ' Sorting by length first keeps "10.0.0" ahead of "9.9.9", which a plain descending string
        ' sort would reverse. Strings of equal length are then ordered by their text.
        Dim MainTemplate = From a In DataContext.DormeVelRelatorioTemplateVersions _
                        Where a.RelatorioTemplateId = pRelatorioTemplateId _
                        Order By a.VersionId.Length Descending, a.VersionId Descending _
                        Select a
        Return MainTemplate
    End Function
    Public Shared Function GetMainTemplateMaximum() As Integer
        ' The same nullable Max is taken over every row regardless of template, giving 0 when the
        ' table is empty.
        Dim TemplateId As Integer = (From a In DataContext.DormeVelRelatorioTemplateVersions _
                                        Select CType(a.RelatorioTemplateVersionId, Nullable(Of Integer))).Max.GetValueOrDefault()
        Return TemplateId
    End Function
    Public Shared Function GetMainTemplateVersionId(ByVal MainTemplateId As Integer) As Integer
        ' An id of zero or less falls back to the highest version id across all templates.
        If MainTemplateId > 0 Then
            Return GetMaximum(DataContext, MainTemplateId)
        Else
            Return GetMainTemplateMaximum()
        End If
    End Function
    Public Shared Function GetDocumentMainVersion(ByVal pRelatorioTemplateVersionId As Integer) As IQueryable(Of DormeVelRelatorioTemplateVersion)
        ' The parent template must also have TemplateType "R", so the query is empty for a version
        ' id belonging to any other type.
        Dim DocumentTemplate = From a In DataContext.DormeVelRelatorioTemplateVersions _
                            Where a.RelatorioTemplateVersionId = pRelatorioTemplateVersionId And a.DormeVelRelatorioTemplate.TemplateType = "R" _
                            Select a
        Return DocumentTemplate
    End Function
End Class
