' Maps one row of dbo.PI_TblCorrectiveActions for LINQ to SQL: an identity Id, a description and
' an optional group key, plus child collections. Changes flow two ways. Assigning
' PI_CorrectiveActionsGroup moves this row between groups and rewrites the nullable key. Adding or
' removing a child in any of the five EntitySets fires attach or detach callbacks that point that
' child's back reference at this row or clear it. Every setter and callback raises
' PropertyChanging first, so a subscribed tracker learns of the edit before state moves.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TblCorrectiveActions")>  _
    Public Class PI_TblCorrectiveActions
        Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A single shared args object with an empty name is reused for every PropertyChanging
        ''' raise, which avoids an allocation per change but does not identify the member.
        ''' </summary>
        Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
        
        Private _Id As Integer
        
        Private _Description As String
        
        ''' <summary>
        ''' Nullable because the Int column allows NULL; a row without a group holds an empty
        ''' Nullable rather than 0.
        ''' </summary>
        Private _ID_PI_CorrectiveActionsGroup As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Each EntitySet is a child list whose items carry this row's Id in the column named by
        ''' OtherKey on the matching property.
        ''' </summary>
        Private _PI_ExecutionRecommendations As EntitySet(Of PI_ExecutionRecommendation)
        
        Private _PI_CED_CriticalCombinations As EntitySet(Of PI_CED_CriticalCombination)
        
        Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
        
        ''' <summary>
        ''' Three sets share the PI_ChecklistExecutionDetail type. They differ only in which of that
        ''' type's three corrective-action keys (_1, _2, _3) points here, so one detail row can
        ''' appear in several of these sets.
        ''' </summary>
        Private _PI_ChecklistExecutionDetails1 As EntitySet(Of PI_ChecklistExecutionDetail)
        
        Private _PI_ChecklistExecutionDetails2 As EntitySet(Of PI_ChecklistExecutionDetail)
        
        Private _PI_CorrectiveActionsGroup As EntityRef(Of PI_CorrectiveActionsGroup)
        
        Public Sub New()
            MyBase.New
            ' The callbacks must be wired at construction, because the EntitySet calls them on
            ' every Add and Remove from then on.
            Me._PI_ExecutionRecommendations = New EntitySet(Of PI_ExecutionRecommendation)(AddressOf Me.attach_PI_ExecutionRecommendations, AddressOf Me.detach_PI_ExecutionRecommendations)
            Me._PI_CED_CriticalCombinations = New EntitySet(Of PI_CED_CriticalCombination)(AddressOf Me.attach_PI_CED_CriticalCombinations, AddressOf Me.detach_PI_CED_CriticalCombinations)
            Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
            Me._PI_ChecklistExecutionDetails1 = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails1, AddressOf Me.detach_PI_ChecklistExecutionDetails1)
            Me._PI_ChecklistExecutionDetails2 = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails2, AddressOf Me.detach_PI_ChecklistExecutionDetails2)
            Me._PI_CorrectiveActionsGroup = New EntityRef(Of PI_CorrectiveActionsGroup)
        End Sub
        
        ''' <summary>
        ''' IsDbGenerated with AutoSync.OnInsert means the database assigns this value and it is
        ''' copied back after insert; before that it reads 0.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
        Public Property Id() As Integer
            Get
                Return Me._Id
            End Get
            Set
                If ((Me._Id = value)  _
                            = false) Then
                    Me.SendPropertyChanging
                    Me._Id = value
                    Me.SendPropertyChanged("Id")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(1000)")>  _
        Public Property Description() As String
            Get
                Return Me._Description
            End Get
            Set
                If (String.Equals(Me._Description, value) = false) Then
                    Me.SendPropertyChanging
                    Me._Description = value
                    Me.SendPropertyChanged("Description")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_CorrectiveActionsGroup", DbType:="Int")>  _
        Public Property ID_PI_CorrectiveActionsGroup() As System.Nullable(Of Integer)
            Get
                Return Me._ID_PI_CorrectiveActionsGroup
            End Get
            Set
                ' Nullable.Equals treats two empty values as equal and empty versus 5 as
                ' different, so clearing an already empty key raises no events.
                If ((Me._ID_PI_CorrectiveActionsGroup.Equals(value))  _
                            = false) Then
                    ' Once the group reference has been loaded or assigned, the raw key is locked
                    ' and setting it throws; change the group through PI_CorrectiveActionsGroup
                    ' instead.
                    If Me._PI_CorrectiveActionsGroup.HasLoadedOrAssignedValue Then
                        Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                    End If
                    Me.SendPropertyChanging
                    Me._ID_PI_CorrectiveActionsGroup = value
                    Me.SendPropertyChanged("ID_PI_CorrectiveActionsGroup")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_ExecutionRecommendation", Storage:="_PI_ExecutionRecommendations", ThisKey:="Id", OtherKey:="ID_PI_tblCorrectiveActions")>  _
        Public Property PI_ExecutionRecommendations() As EntitySet(Of PI_ExecutionRecommendation)
            Get
                Return Me._PI_ExecutionRecommendations
            End Get
            Set
                ' Assign replaces the contents of the existing set rather than swapping the field.
                ' The same instance, with its attach and detach callbacks, stays in place, and
                ' each removed or added item passes through those callbacks.
                Me._PI_ExecutionRecommendations.Assign(value)
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_CED_CriticalCombination", Storage:="_PI_CED_CriticalCombinations", ThisKey:="Id", OtherKey:="ID_PI_TblCorrectiveActions")>  _
        Public Property PI_CED_CriticalCombinations() As EntitySet(Of PI_CED_CriticalCombination)
            Get
                Return Me._PI_CED_CriticalCombinations
            End Get
            Set
                Me._PI_CED_CriticalCombinations.Assign(value)
            End Set
        End Property
        
        ''' <summary>
        ''' OtherKey ties this set to the detail's first corrective-action column; its callbacks
        ''' update the detail's PI_TblCorrectiveActions.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="Id", OtherKey:="ID_PI_TblCorrectiveActions_1")>  _
        Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
            Get
                Return Me._PI_ChecklistExecutionDetails
            End Get
            Set
                Me._PI_ChecklistExecutionDetails.Assign(value)
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_ChecklistExecutionDetail1", Storage:="_PI_ChecklistExecutionDetails1", ThisKey:="Id", OtherKey:="ID_PI_TblCorrectiveActions_2")>  _
        Public Property PI_ChecklistExecutionDetails1() As EntitySet(Of PI_ChecklistExecutionDetail)
            Get
                Return Me._PI_ChecklistExecutionDetails1
            End Get
            Set
                Me._PI_ChecklistExecutionDetails1.Assign(value)
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_ChecklistExecutionDetail2", Storage:="_PI_ChecklistExecutionDetails2", ThisKey:="Id", OtherKey:="ID_PI_TblCorrectiveActions_3")>  _
        Public Property PI_ChecklistExecutionDetails2() As EntitySet(Of PI_ChecklistExecutionDetail)
            Get
                Return Me._PI_ChecklistExecutionDetails2
            End Get
            Set
                Me._PI_ChecklistExecutionDetails2.Assign(value)
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_CorrectiveActionsGroup_PI_TblCorrectiveActions", Storage:="_PI_CorrectiveActionsGroup", ThisKey:="ID_PI_CorrectiveActionsGroup", OtherKey:="ID", IsForeignKey:=true)>  _
        Public Property PI_CorrectiveActionsGroup() As PI_CorrectiveActionsGroup
            Get
                Return Me._PI_CorrectiveActionsGroup.Entity
            End Get
            Set
                Dim previousValue As PI_CorrectiveActionsGroup = Me._PI_CorrectiveActionsGroup.Entity
                ' Besides real changes, the first assignment is let through even when both sides
                ' are Nothing, so the reference becomes marked as assigned and the key is reset.
                If ((Object.Equals(previousValue, value) = false)  _
                            OrElse (Me._PI_CorrectiveActionsGroup.HasLoadedOrAssignedValue = false)) Then
                    Me.SendPropertyChanging
                    ' The reference is cleared before leaving the old group's list, so if that
                    ' removal calls back into this setter with Nothing, the previous value already
                    ' matches and the call does nothing.
                    If (Not (previousValue) Is Nothing) Then
                        Me._PI_CorrectiveActionsGroup.Entity = Nothing
                        previousValue.PI_TblCorrectiveActions.Remove(Me)
                    End If
                    Me._PI_CorrectiveActionsGroup.Entity = value
                    If (Not (value) Is Nothing) Then
                        value.PI_TblCorrectiveActions.Add(Me)
                        ' The key is written to the field directly, so the key setter's exception
                        ' does not fire; joining a group with ID 3 sets the key to 3.
                        Me._ID_PI_CorrectiveActionsGroup = value.ID
                    Else
                        ' Leaving the group empties the nullable key, which the Int column stores
                        ' as NULL.
                        Me._ID_PI_CorrectiveActionsGroup = New System.Nullable(Of Integer)()
                    End If
                    Me.SendPropertyChanged("PI_CorrectiveActionsGroup")
                End If
            End Set
        End Property
        
        Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Overridable Sub SendPropertyChanging()
            ' PropertyChangingEvent is the implicit delegate field of the event; it is Nothing
            ' when nobody subscribed, and then nothing is raised.
            If (Not (Me.PropertyChangingEvent) Is Nothing) Then
                RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
            End If
        End Sub
        
        Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
            ' Unlike the changing event, each raise builds fresh args that carry the property
            ' name.
            If (Not (Me.PropertyChangedEvent) Is Nothing) Then
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            End If
        End Sub
        
        ''' <summary>
        ''' Called by the EntitySet when a recommendation is added. It signals this row is changing,
        ''' then sets the child's back reference to this row so the child's key can follow.
        ''' </summary>
        Private Sub attach_PI_ExecutionRecommendations(ByVal entity As PI_ExecutionRecommendation)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions = Me
        End Sub
        
        ''' <summary>
        ''' Called on removal; clearing the child's back reference detaches it from this row.
        ''' </summary>
        Private Sub detach_PI_ExecutionRecommendations(ByVal entity As PI_ExecutionRecommendation)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions = Nothing
        End Sub
        
        Private Sub attach_PI_CED_CriticalCombinations(ByVal entity As PI_CED_CriticalCombination)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions = Me
        End Sub
        
        Private Sub detach_PI_CED_CriticalCombinations(ByVal entity As PI_CED_CriticalCombination)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions = Nothing
        End Sub
        
        ''' <summary>
        ''' Serves the set keyed by the detail's first corrective-action column, so it writes
        ''' PI_TblCorrectiveActions and not the numbered variants.
        ''' </summary>
        Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions = Me
        End Sub
        
        Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions = Nothing
        End Sub
        
        ''' <summary>
        ''' Mirrors the attach above for the second key column: this set writes
        ''' PI_TblCorrectiveActions1, so mixing up the callbacks would move a detail onto the wrong
        ''' column.
        ''' </summary>
        Private Sub attach_PI_ChecklistExecutionDetails1(ByVal entity As PI_ChecklistExecutionDetail)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions1 = Me
        End Sub
        
        Private Sub detach_PI_ChecklistExecutionDetails1(ByVal entity As PI_ChecklistExecutionDetail)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions1 = Nothing
        End Sub
        
        ''' <summary>
        ''' The third set writes PI_TblCorrectiveActions2, matching its OtherKey of
        ''' ID_PI_TblCorrectiveActions_3.
        ''' </summary>
        Private Sub attach_PI_ChecklistExecutionDetails2(ByVal entity As PI_ChecklistExecutionDetail)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions2 = Me
        End Sub
        
        ''' <summary>
        ''' Clears only PI_TblCorrectiveActions2, so the detail's other two links to corrective
        ''' actions stay intact.
        ''' </summary>
        Private Sub detach_PI_ChecklistExecutionDetails2(ByVal entity As PI_ChecklistExecutionDetail)
            Me.SendPropertyChanging
            entity.PI_TblCorrectiveActions2 = Nothing
        End Sub
    End Class
