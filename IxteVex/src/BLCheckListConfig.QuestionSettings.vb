Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports PI.Utilities
Imports SHLOK.Utilities

Partial Public Class BLCheckListConfig
    Inherits BaseBusiness

    <DataMember()>
    Public Property dbUploadDocumentTo() As String = String.Empty
    ''' <summary>
    ''' No initializer, so this list is Nothing on a new record until a caller assigns one; the same
    ''' holds for lstFormulaConfigDetails.
    ''' </summary>
    <DataMember()>
    Public Property lstCheckListConfig() As List(Of BLCheckListConfig)
    <DataMember()>
    Public Property lstFormulaConfigDetails() As List(Of BLFormulaConfigDetails)

    <DataMember()> Public Property dbIsQuestions As Boolean
    ''' <summary>
    ''' Both bounds start at Int32.MaxValue rather than Nothing, so on a record built with New
    ''' HasValue is True and the minimum equals the maximum until one is set.
    ''' </summary>
    <DataMember()> Public Property dbMinValue As Nullable(Of Integer) = Int32.MaxValue
    <DataMember()> Public Property dbMaxValue As Nullable(Of Integer) = Int32.MaxValue
    <DataMember()> Public Property dbInterval As Nullable(Of Decimal)
    <DataMember()> Public Property dbTaskType As String = String.Empty
    <DataMember()> Public Property dbClause As String = String.Empty
    <DataMember()> Public Property dbSelectOutput As String
    <DataMember()> Public Property dbID_InternalTable As Nullable(Of Long)

    ''' <summary>
    ''' Reads the nullable _dbIsForceComments field from the main part of this class; any assignment
    ''' through here stores True or False, never Nothing.
    ''' </summary>
    <DataMember()>
    Public Property dbIsForceComments As Boolean
        Get
            ' An unset flag reads, and serializes, as False.
            Return _dbIsForceComments.GetValueOrDefault()
        End Get
        Set(value As Boolean)
            _dbIsForceComments = value
        End Set
    End Property

    ''' <summary>
    ''' These two stay nullable, so a caller can still store Nothing in them despite the False
    ''' start.
    ''' </summary>
    <DataMember()> Public Property dbIsCopyResponseToInspection As Nullable(Of Boolean) = False
    <DataMember()> Public Property dbHideQuestion As Nullable(Of Boolean) = False

End Class
