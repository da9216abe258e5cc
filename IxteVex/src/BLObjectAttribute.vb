Option Explicit On
Option Strict On

Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core

<Serializable(), DataContract()> _
Public Class BLObjectAttribute
    Inherits BaseBusiness

    Private _dbObjectAttributeId As Long
    Private _dbDescription As String

    'Reason          : To show Object attribute in DropDown list


    <DataMember()> _
    Public Property dbObjectAttributeId() As Integer
        Get
            Return CInt(_dbObjectAttributeId)
        End Get
        Set(ByVal value As Integer)
            _dbObjectAttributeId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    ''' <summary>
    ''' To get all Object Attributes
    ''' </summary>
    ''' Reason          : To show Object attribute in DropDown list
    Public Function GetAllObjectAttributes() As List(Of BLObjectAttribute)

        Return (From a In BralaVex.DLObjectAttribute.GetAllObjectAttributes()
                Select New BLObjectAttribute With {.dbObjectAttributeId = a.ObjectAttributeId, _
                                                   .dbDescription = a.Description}).ToList()
    End Function

    Public Function GetPagingObjectAttributes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLObjectAttribute)
        'Fetch data From DA at this function level
        'It will be called from Client layer
        Dim skipRecords As Integer = pageIndex * pageSize

        If filterCondition = String.Empty Then
            recordCount = BralaVex.DLObjectAttribute.GetAllObjectAttributes.Count
            Return GetReadOnlyData(BralaVex.DLObjectAttribute.GetAllObjectAttributes.Skip(skipRecords).Take(pageSize)).ToList
        Else
            Dim objectAttributeList As List(Of BLObjectAttribute) = GetReadOnlyData(BralaVex.DLObjectAttribute.GetAllObjectAttributes).Where(filterCondition).Skip(skipRecords).Take(pageSize).ToList
            recordCount = GetReadOnlyData(BralaVex.DLObjectAttribute.GetAllObjectAttributes).Where(filterCondition).Count
            Return objectAttributeList

        End If

    End Function
    Private Function GetReadOnlyData(ByVal iqObjectAttributes As IQueryable(Of BralaVex.DormeVelMastObjectAttribute)) As IQueryable(Of BLObjectAttribute)
        Return From a In iqObjectAttributes
               Select New BLObjectAttribute With {.dbObjectAttributeId = a.ObjectAttributeId, _
                                                  .dbDescription = a.Description}
    End Function
    ''' <summary>
    ''' To insert Object Attribute
    ''' </summary>
    ''' Reason          : To Insert object at in add page.
    Public Function InsertObjectAttribute(ByVal entity As BLObjectAttribute) As Long
        Return BralaVex.DLObjectAttribute.InsertObjectAttribute(New BralaVex.DormeVelMastObjectAttribute With {.ObjectAttributeId = entity.dbObjectAttributeId, _
                                                                         .Description = entity.dbDescription})

    End Function

    ''' <summary>
    ''' To update Object Attribute
    ''' </summary>
    ''' Reason          : To update Object attribute after editing on edit page.
    Public Function UpdateObjectAttribute(ByVal entity As BLObjectAttribute) As Long
        ' Update ObjectAttribute
        Return BralaVex.DLObjectAttribute.UpdateObjectAttribute(New BralaVex.DormeVelMastObjectAttribute With {.ObjectAttributeId = entity.dbObjectAttributeId, _
                                                                                   .Description = entity.dbDescription})

    End Function

    ''' <summary>
    ''' To get the Object Attribute which we have to edit
    ''' </summary>
    ''' Reason          : To diaply the object attribute query which we are going to edit.
    Public Function GetObjectAttribute(ByVal ObjectAttributeId As Long) As List(Of BLObjectAttribute)
        Return (From a In BralaVex.DLObjectAttribute.GetObjectAttribute(ObjectAttributeId)
                Select New BLObjectAttribute With {.dbObjectAttributeId = a.ObjectAttributeId, _
                                                   .dbDescription = a.Description}).ToList()
    End Function

    ''' <summary>
    ''' To delete Object Attribute
    ''' </summary>
    ''' Reason          : To delete the Object Attribute selected.
    Public Function DeleteObjectAttribute(ByVal ObjectAttributeId As Long) As String
        Return BralaVex.DLObjectAttribute.DeleteObjectAttribute(ObjectAttributeId)

    End Function

    ''' <summary>
    ''' To filter data of Object Attributes
    ''' </summary>
    ''' Reason          : To filter the Object Attribute by Only Description according to the requirement.
    Public Function FilterObjectAttribute(ByVal description As String) As List(Of BLObjectAttribute)
        Return (From a In BralaVex.DLObjectAttribute.FilterObjectAttribute(description)
                Select New BLObjectAttribute With {.dbObjectAttributeId = a.ObjectAttributeId, _
                                                   .dbDescription = a.Description}).ToList()
    End Function

    ''' <summary>
    ''' To check duplication of Object Attribute
    ''' </summary>
    ''' Reason          : To check duplication of Object Attribute.
    Public Function CheckDuplicationForObjectAttribute(ByVal Description As String, ByVal ObjectAttributeId As Long) As Integer
        Return BralaVex.DLObjectAttribute.CheckDuplicationForObjectAttribute(Description, ObjectAttributeId)
    End Function

End Class
