' A serializable report row that adds project, client, date, status and name fields, plus three
' integer ids, to what it inherits from ProjectsByTechnicoAndComericalFilter.
Namespace CHReports
''' <summary>
''' Under DataContract serialization, only members marked DataMember are written.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class ProjectsByTechnicoAndComerical
    Inherits ProjectsByTechnicoAndComericalFilter

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ProjectName As String

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ClientName As String

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property StartDate As Nullable(Of DateTime)

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property EndDate As Nullable(Of DateTime)

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ProjectStatus As String

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TechnicoOrComericalName As String
    ''' <summary>
    ''' Unlike the dates, the ids are non-nullable, so an unset id stays 0.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbProjectId As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbServiceTypeId As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbReportTypeId As Integer

End Class
End Namespace
