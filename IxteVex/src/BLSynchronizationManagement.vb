' Holds an id, description and parent id as a WCF data contract, so only the three DataMember
' properties are serialized. Its shared method builds and returns a fixed list of these entries
' without touching a database.
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters
Imports System.Data.OleDb

<DataContract()>
Public Class BLSynchronizationManagement

#Region "Private Data Members"
    ''' <summary>
    ''' Both id fields start at Long.MaxValue until a caller assigns them.
    ''' </summary>
    Private _dbID As Long = Long.MaxValue
    Private _dbDescription As String = ""
    Private _dbParentId As Long = Long.MaxValue

#End Region


#Region "Public Properties"

    <DataMember()>
    Public Property dbID() As Long
        Get
            Return Me._dbID
        End Get
        Set(ByVal value As Long)
            Me._dbID = value
        End Set
    End Property
    <DataMember()>
    Public Property dbDescription() As String
        Get
            Return Me._dbDescription
        End Get
        Set(ByVal value As String)
            Me._dbDescription = value
        End Set
    End Property
    <DataMember()>
    Public Property dbParentId() As Long
        Get
            Return Me._dbParentId
        End Get
        Set(ByVal value As Long)
            Me._dbParentId = value
        End Set
    End Property
#End Region

#Region "Public Shared Methods"
    ''' <summary>
    ''' ChecklistId is never read, so every call returns a new list with the same single entry: id
    ''' 1, description "Checklist", parent id -1.
    ''' </summary>
    Public Shared Function GetSynchronizationList(ChecklistId As Long) As List(Of BLSynchronizationManagement)
        Dim lstSyncMgmt As New List(Of BLSynchronizationManagement)

        Dim Syncmgmt As New BLSynchronizationManagement

        Syncmgmt.dbID = 1
        Syncmgmt.dbDescription = "Checklist"
        Syncmgmt.dbParentId = -1

        lstSyncMgmt.Add(Syncmgmt)

        Return lstSyncMgmt

    End Function

#End Region

End Class
