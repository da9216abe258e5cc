Imports System.Runtime.Serialization
Imports BralaVex
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports PI.Utilities
Imports SHLOK.Utilities

Partial Public Class BLCheckListConfig
    Inherits BaseBusiness

    <DataMember()>
    Public Property dbUploadDocumentTo() As String
    <DataMember()>
    Public Property lstCheckListConfig() As List(Of BLCheckListConfig)
    <DataMember()>
    Public Property lstFormulaConfigDetails() As List(Of BLFormulaConfigDetails)

    <DataMember()> Public Property dbIsQuestions As Boolean
    <DataMember()> Public Property dbMinValue As Nullable(Of Integer)
    <DataMember()> Public Property dbMaxValue As Nullable(Of Integer)
    <DataMember()> Public Property dbInterval As Nullable(Of Decimal)
    <DataMember()> Public Property dbTaskType As String
    <DataMember()> Public Property dbClause As String
    <DataMember()> Public Property dbSelectOutput As String
    <DataMember()> Public Property dbID_InternalTable As Nullable(Of Long)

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

    <DataMember()> Public Property dbIsCopyResponseToInspection As Nullable(Of Boolean)
    <DataMember()> Public Property dbHideQuestion As Nullable(Of Boolean)

End Class
