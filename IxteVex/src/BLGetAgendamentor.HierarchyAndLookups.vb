' Builds readable location paths for project objects and turns data-layer queries into lists of
' BLGetAgendamentor and BLServiceTypes. The path builder reads project objects directly from a new
' BralaVex.BrareVio context and follows at most two ParentId links upward. The other lookups
' either pass DLAgendamentor results through GetData or filter project objects by project and the
' "O" object type. Every method is Shared and no shared fields are kept, so calls need no
' particular order.
Imports BralaVex

Partial Public Class BLGetAgendamentor
    Inherits BLAgendamentor

    ''' <summary>
    ''' Returns the object's name with up to two ancestor names in front of it, each followed by "
    ''' --&gt;" with no trailing space. For example, grandparent "Site", parent "Block" and object
    ''' "Room" give "Site --&gt;Block --&gt;Room", and an object with no parent gives just "Room".
    ''' </summary>
    Public Shared Function GetHierarcy(ByVal ObjectId As Integer) As String
        Dim DataContext = New BralaVex.BrareVio()

        ' Stays Nothing when no matching object is found, so the caller then receives Nothing.
        ' Visual Basic's & treats Nothing as an empty string, so the later appends still work.
        Dim objects As String
        Dim objects1 As String
        Dim objects2 As String

        ' These start as new empty rows rather than Nothing, so a null check alone cannot tell a
        ' real parent from a placeholder.
        Dim lstObject As New BralaVex.DormeVelProjectObject
        Dim lstObject1 As New BralaVex.DormeVelProjectObject
        Dim lstObject2 As BralaVex.DormeVelProjectObject

        ' A row whose ObjectName is Nothing is treated as not found.
        lstObject2 = DataContext.DormeVelProjectObjects.FirstOrDefault(Function(b) _
                                                                             b.ProjectObjectId = ObjectId _
                                                                             And b.ObjectName IsNot Nothing)
        If Not (lstObject2 Is Nothing) Then

            If lstObject2.ParentId.HasValue Then

                lstObject1 = DataContext.DormeVelProjectObjects.FirstOrDefault(Function(c) _
                                                                                c.ProjectObjectId = lstObject2.ParentId)

                ' The grandparent lookup runs only when a parent row was found and that parent has
                ' its own ParentId. No ancestor above the grandparent is ever shown.
                If Not lstObject1 Is Nothing AndAlso lstObject1.ParentId.HasValue Then
                lstObject = DataContext.DormeVelProjectObjects.FirstOrDefault(Function(c) _
                                                                                c.ProjectObjectId = lstObject1.ParentId.GetValueOrDefault())

                If Not lstObject Is Nothing Then
                    objects = lstObject.ObjectName & " -->"
                End If
                End If

            End If

            ' Repeats the HasValue test because lstObject1 is a non-null placeholder when the
            ' object has no parent. Without this test, an empty name followed by " -->" would be
            ' added to the path.
            If lstObject2.ParentId.HasValue Then

                ' lstObject1 is the parent row read above.
                ' A ParentId that points to no row is skipped, and the object name is still
                ' returned.
                If Not lstObject1 Is Nothing Then

                    objects1 = lstObject1.ObjectName
                    objects = objects & objects1 & " -->"
                End If
            End If
            objects2 = lstObject2.ObjectName
            objects = objects & objects2
        End If

        Return objects
    End Function

    Public Shared Function GetAgendamentorServices(ByVal Month As Integer,
                                                   ByVal Year As Integer,
                                                   ByVal TechnicoId As Integer) As List(Of BLGetAgendamentor)
        ' GetData converts the data-layer rows for the given month, year and technician into
        ' business objects.
        Return GetData(DLAgendamentor.GetAgendamentorServices(Month, Year, TechnicoId)).ToList()
    End Function

    ''' <summary>
    ''' Returns a list of all the agendamentors
    ''' </summary>
    Public Shared Function GetAllAgendamentorForVerification() As List(Of BLGetAgendamentor)

        'return records
        Return GetData(DLAgendamentor.GetAllAgendamentors().Select(Function(a) a).OrderByDescending(Function(a) If(a.ModifiedDate.HasValue, a.ModifiedDate.Value, a.CreatedDate.Value))).ToList()

    End Function


    ''' <summary>
    ''' returns the list of services booked on a particular objectid for a technico
    ''' </summary>
    Public Shared Function getServiceDetails(ByVal ProjectObjectId As Integer,
                                             ByVal TechnicoId As Integer) As List(Of BLServiceTypes)

        ' dbServiceType receives the numeric ServiceTypeId converted to text, not a service name.
        Return DLAgendamentor.getServiceDetails(ProjectObjectId, TechnicoId).Select(Function(a) New BLServiceTypes With {.dbCarga = a.Carga, .dbServiceTypeId = a.ServiceTypeId, .dbServiceType = CStr(a.ServiceTypeId)}).ToList()
    End Function


    ''' <summary>
    ''' Returns a list of all the objects for a particular ProjectId
    ''' </summary>
    Public Shared Function GetObjectDetails(ByVal pProjectID As Long) As List(Of BLGetAgendamentor)

        'declare the variables
        Dim DataContext = New BralaVex.BrareVio()

        'returns the list of all the object for a given prjectId
        Dim lstObjects = DataContext.DormeVelProjectObjects.Where(
                                    Function(a) _
                                    a.ProjectId = pProjectID
                                )

        'return records
        Return lstObjects.Where(
                Function(a) a.GoObjectType = "O"
            ).Select(
                Function(a) New BLGetAgendamentor With {.dbProjectObjectId = a.ProjectObjectId, .dbObjectName = a.ObjectName}
            ).Distinct().ToList()

    End Function

End Class
