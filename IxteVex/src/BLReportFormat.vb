' Represents one report format (ID, code, description and visibility) as a serializable business
' object, and builds a list of such objects from the rows returned by DLReportFormat. The shared
' query keeps only the visible rows and copies each field into a new instance through the public
' properties, so every serialized member comes from one private field.
Imports IxteVex.BLGeneric
Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Linq


<DataContract()>
Public Class BLReportFormat
    Inherits BaseBusiness

#Region "Declarations"

    Private _dbID As Long
    Private _dbReportFormatCode As Int32
    Private _dbDescription As String
    Private _dbVisible As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' A fresh instance has ID and code at their type's maximum, an empty description, and Visible
    ''' False, because Nothing converts to False for a Boolean.
    ''' </summary>
    Public Sub New()
        _dbID = Int64.MaxValue
        _dbReportFormatCode = Int32.MaxValue
        _dbDescription = String.Empty
        _dbVisible = Nothing
    End Sub

#End Region

#Region "Properties"

    <DataMember()> _
    Public Property dbID As Long
        Get
            Return _dbID
        End Get
        Set(ByVal value As Long)
            _dbID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbReportFormatCode As Int32
        Get
            Return _dbReportFormatCode
        End Get
        Set(ByVal value As Int32)
            _dbReportFormatCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbVisible As Boolean
        Get
            Return _dbVisible
        End Get
        Set(ByVal value As Boolean)
            _dbVisible = value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Shared Function GetReportFormats() As List(Of BLReportFormat)
        ' Rows whose Visible is False are dropped, so every returned item has dbVisible True. An
        ' empty source yields an empty list.
        Return (From a In DLReportFormat.GetReportFormats
                                               Where a.Visible = True
                                               Select New BLReportFormat With {.dbID = a.ID,
                                                                               .dbReportFormatCode = a.ReportFormatCode,
                                                                               .dbDescription = a.Description,
                                                                               .dbVisible = a.Visible}).ToList
    End Function


#End Region

End Class
