' Carries transparancy records between the data layer and service callers, and applies the save
' rules. Each read method gets the PI_TransparancyData query from a new DLTransparancyData and
' filters it. It then projects the rows into BLTransparancyData objects through GetData, which
' fills only the id, name and description. SaveOrUpdateTransparancyData goes the other way: it
' copies the properties into a PI_TransparancyData, picks insert or update by whether dbId is
' zero, and saves only when the duplicate-name check returns zero.
Imports BralaVex
Imports System.ServiceModel.Web
Imports System.Data.SqlClient
Imports SHLOK.Utilities
Imports PI.Utilities
Imports PI.Connector
Imports System.ComponentModel
Imports OX = DocumentFormat.OpenXml
Imports System.Collections.Generic
Imports System.Linq
Imports Ionic.Zip
Imports System.Web.HttpContext
Imports System.Runtime.Serialization

''' <summary>
''' DataContract together with a DataMember on each property lets DataContractSerializer send the
''' public properties, not the private fields.
''' </summary>
<DataContract()>
Public Class BLTransparancyData
    Inherits BaseBusiness

    ''' <summary>
    ''' The id, client id and created-user id are stored as Long but exposed as Integer properties,
    ''' so setting widens and reading narrows; a stored value outside Integer range makes the getter
    ''' throw OverflowException.
    ''' </summary>
    Private _dbId As Long
    Private _dbName As String
    Private _dbDescription As String
    Private _dbClientId As Long
    Private _dbCreatedUserId As Long
    Private _dbCreatedDate As DateTime
    ''' <summary>
    ''' Filled only on the update path of SaveOrUpdateTransparancyData; it stays Nothing for new
    ''' records.
    ''' </summary>
    Private _dbModifiedUserId As Integer?
    Private _dbModifiedDate As DateTime?

    <DataMember()>
    Public Property dbId As Integer
        Get
            Return _dbId
        End Get
        Set(value As Integer)
            _dbId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbName As String
        Get
            Return _dbName
        End Get
        Set(value As String)
            _dbName = value
        End Set
    End Property

    <DataMember()>
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()>
    Public Property dbClientId As Integer
        Get
            Return _dbClientId
        End Get
        Set(value As Integer)
            _dbClientId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreatedUserId As Integer
        Get
            Return _dbCreatedUserId
        End Get
        Set(value As Integer)
            _dbCreatedUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCreatedDate As DateTime
        Get
            Return _dbCreatedDate
        End Get
        Set(value As DateTime)
            _dbCreatedDate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifiedUserId As Integer?
        Get
            Return _dbModifiedUserId
        End Get
        Set(value As Integer?)
            _dbModifiedUserId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbModifiedDate As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property


    ''' <summary>
    ''' Kept as IQueryable so the projection is composed into the caller's query and runs only when
    ''' enumerated; ClientId and the created and modified fields stay at their defaults in the
    ''' results.
    ''' </summary>
    Private Function GetData(transparancyData As IQueryable(Of PI_TransparancyData)) As IQueryable(Of BLTransparancyData)
        Return From a In transparancyData
                         Select New BLTransparancyData With {
                            .dbId = a.ID,
                            .dbName = a.Name,
                            .dbDescription = a.Description
                         }

    End Function

    Public Function GetTransparancyUserId() As List(Of BLTransparancyData)
        Dim transparancy As New DLTransparancyData
        ' Only rows with a CreatedDate are returned, and ToList runs the query at once.
        Return GetData(transparancy.GetTransparancyData().Where(Function(x) x.CreatedDate.HasValue)).ToList()
    End Function

    Public Function GetTransparancyId(transparancyId As Long) As BLTransparancyData
        Dim transparancy As New DLTransparancyData
        ' Returns Nothing when no row has that id.
        Return GetData(transparancy.GetTransparancyData().Where(Function(a) a.ID = transparancyId)).FirstOrDefault()
    End Function

    Public Function SaveOrUpdateTransparancyData(transparancy As BLTransparancyData, ByRef messageKey As String) As Long
        Try
            Dim plTransparancy As New PI_TransparancyData
            Dim model = New DLTransparancyData
            plTransparancy.ID = transparancy.dbId
            plTransparancy.Name = transparancy.dbName
            plTransparancy.Description = transparancy.dbDescription
            plTransparancy.ClientId = transparancy.dbClientId
            ' A zero id marks a new record, so only then are the created user and date copied;
            ' otherwise only the modified pair is set on the entity built here.
            If plTransparancy.ID = 0 Then
                plTransparancy.CreatedUserId = transparancy.dbCreatedUserId
                plTransparancy.CreatedDate = transparancy.dbCreatedDate
                messageKey = "Added"
            Else
                plTransparancy.ModifiedUserId = transparancy.dbModifiedUserId
                plTransparancy.ModifiedDate = transparancy.dbModifiedDate
                messageKey = "Updated"
            End If
            ' Zero from the duplicate check means the name is free; any other value refuses the
            ' save with the message looked up under msg_fieldNameExists.
            If model.CheckDuplicationUserGroup(transparancy.dbName, transparancy.dbId) = 0 Then
                ' Returns the Long produced by the data layer's SaveOrUpdate.
                Return model.SaveOrUpdate(plTransparancy)
            Else
                Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_fieldNameExists", "Alreay exist this Field Name. Please enter new name"), "SaveOrUpdateTransparancyData")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Delegates to a new data-layer instance and returns its Long result unchanged.
    ''' </summary>
    Public Function DeleteTransparancyUserId(transparancy As Long) As Long
        Return (New DLTransparancyData).DeleteTransparancyUserId(transparancy)
    End Function

    Public Function GetTransparancyExcel() As List(Of BLTransparancyData)
        Dim transparancyooDL As New DLTransparancyData
        ' Same filter and projection as GetTransparancyUserId.
        Dim transparancyList = GetData(transparancyooDL.GetTransparancyData().Where(Function(x) x.CreatedDate.HasValue)).ToList()
        Return transparancyList
    End Function

    ''' <summary>
    ''' Unlike GetData, this projection leaves dbId at zero, so results cannot be matched back to
    ''' their rows by id.
    ''' </summary>
    Public Function GetTransparancyData(transparancyData As IQueryable(Of PI_TransparancyData)) As IQueryable(Of BLTransparancyData)
        Return (From a In transparancyData
               Select New BLTransparancyData With {
                    .dbName = a.Name,
                    .dbDescription = a.Description
               })
    End Function

End Class
