' Maps rows of dbo.PI_ChecklistExecutionResult as a LINQ to SQL entity, holding one checklist
' execution's averages, levels, result text, numeric values, bookmark names and answer counts.
' Each column setter compares the new value with the stored one and, only on a difference, raises
' PropertyChanging before the write and PropertyChanged after it, which is how a DataContext
' learns the row is dirty. Two foreign keys, to PI_ChecklistExecution and
' PI_PassCutoffConfiguration, are kept both as raw id columns and as EntityRef references. The
' reference setters keep the id, this row and the parent's child collection in step, and the id
' setters refuse a change once the reference is loaded or assigned. Two EntitySet collections hold
' child rows, and their attach and detach callbacks point each child back at this row.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_ChecklistExecutionResult")>  _
Public Class PI_ChecklistExecutionResult
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance with an empty property name is reused for every PropertyChanging raise,
    ''' so no allocation happens per change, but listeners cannot tell from it which property is
    ''' about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Identity key; for a new row it stays 0 until insert, when AutoSync.OnInsert reads the
    ''' database-generated value back into this field.
    ''' </summary>
    Private _Id As Long

    ''' <summary>
    ''' Raw key of the parent execution; the column is NOT NULL, so 0 is what the reference setter
    ''' writes when the parent is cleared.
    ''' </summary>
    Private _ID_PI_ChecklistExecution As Long

    ''' <summary>
    ''' The Decimal(9,2) columns in this class hold at most 9,999,999.99 with two decimal places;
    ''' Nothing is stored as NULL.
    ''' </summary>
    Private _avgTf? As Decimal

    Private _avgTg? As Decimal

    Private _avgTIT? As Decimal

    Private _avgTIM? As Decimal

    Private _avgTempdisabilitydays? As Decimal

    ''' <summary>
    ''' TinyInt columns, so stored values fall in 0 to 255; Nothing maps to NULL.
    ''' </summary>
    Private _AccidentLevel? As Byte

    Private _RiskLevel? As Byte

    ''' <summary>
    ''' Non-Unicode text of up to 250 characters; this class does not check the length before
    ''' submitting.
    ''' </summary>
    Private _Result As String

    Private _ValorPDRP? As Decimal

    Private _ValueX? As Decimal

    Private _ValueY? As Decimal

    Private _ValueA? As Decimal

    Private _ValueB? As Decimal

    Private _ValueP? As Decimal

    ''' <summary>
    ''' NVarChar(20), so up to 20 Unicode characters; like the other string columns it accepts
    ''' Nothing as NULL.
    ''' </summary>
    Private _BookMarkName As String

    Private _CmpHisBookMarkName As String

    ''' <summary>
    ''' NOT NULL integer column; a new row that never sets it is inserted with 0.
    ''' </summary>
    Private _CGC As Integer

    Private _ACGC As Integer

    Private _ActualNegativeAnswersCount As Integer

    Private _AllowedNegativeAnswersCount As Integer

    ''' <summary>
    ''' Nullable key of the cutoff configuration; Nothing means the row has no configuration, and
    ''' the reference setter writes Nothing when it is cleared.
    ''' </summary>
    Private _ID_PI_PassCutoffConfiguration As Long?

    ''' <summary>
    ''' Child rows whose ID_PI_ChecklistExecutionResult equals this Id; the set is created once in
    ''' the constructor with callbacks into this class.
    ''' </summary>
    Private _PI_CheckListExecutionResultViewObsers As EntitySet(Of PI_CheckListExecutionResultViewObser)

    Private _PI_CheckListExecutionResultViews As EntitySet(Of PI_CheckListExecutionResultView)

    ''' <summary>
    ''' Holds the loaded or assigned parent configuration; HasLoadedOrAssignedValue on it decides
    ''' whether the raw key may still be changed directly.
    ''' </summary>
    Private _PI_PassCutoffConfiguration As EntityRef(Of PI_PassCutoffConfiguration)

    Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)

    ''' <summary>
    ''' All four association holders must exist before any property is used, because getters, the id
    ''' setters and the reference setters dereference them without null checks.
    ''' </summary>
    Public Sub New()
        ' The callbacks run when an item is added to or removed from the set, so each child's back
        ' reference is kept pointing at this row.
        Me._PI_CheckListExecutionResultViewObsers = New EntitySet(Of PI_CheckListExecutionResultViewObser)(AddressOf Me.attach_PI_CheckListExecutionResultViewObsers, AddressOf Me.detach_PI_CheckListExecutionResultViewObsers)
        Me._PI_CheckListExecutionResultViews = New EntitySet(Of PI_CheckListExecutionResultView)(AddressOf Me.attach_PI_CheckListExecutionResultViews, AddressOf Me.detach_PI_CheckListExecutionResultViews)
        Me._PI_PassCutoffConfiguration = New EntityRef(Of PI_PassCutoffConfiguration)()
        Me._PI_ChecklistExecution = New EntityRef(Of PI_ChecklistExecution)()
    End Sub

    ''' <summary>
    ''' Primary key generated by the database; setting it by hand on a tracked row changes the
    ''' identity the DataContext uses.
    ''' </summary>
    <Column(Storage:="_Id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property Id() As Long
        Get
            Return Me._Id
        End Get
        Set(value As Long)
            ' Assigning the value already held raises no events, so the DataContext does not mark
            ' the row changed.
            If (Me._Id <> value) Then
                Me.SendPropertyChanging()
                Me._Id = value
                Me.SendPropertyChanged("Id")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")>
    Public Property ID_PI_ChecklistExecution() As Long
        Get
            Return Me._ID_PI_ChecklistExecution
        End Get
        Set(value As Long)
            If (Me._ID_PI_ChecklistExecution <> value) Then
                ' Once the parent reference has been loaded or assigned, a direct key change would
                ' leave the key and the reference disagreeing, so it throws; change the parent
                ' through the PI_ChecklistExecution property instead.
                If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If

                Me.SendPropertyChanging()
                Me._ID_PI_ChecklistExecution = value
                Me.SendPropertyChanged("ID_PI_ChecklistExecution")
            End If
        End Set
    End Property

    <Column(Storage:="_avgTf", DbType:="Decimal(9,2)")>
    Public Property avgTf() As Decimal?
        Get
            Return Me._avgTf
        End Get
        Set(value As Decimal?)
            ' Nullable Equals treats Nothing as equal only to Nothing, so 5.00 to Nothing counts
            ' as a change; decimals compare by value, so 1.0 and 1.00 are equal and raise nothing.
            If Not _avgTf.Equals(value) Then
                Me.SendPropertyChanging()
                Me._avgTf = value
                Me.SendPropertyChanged("avgTf")
            End If
        End Set
    End Property

    <Column(Storage:="_avgTg", DbType:="Decimal(9,2)")>
    Public Property avgTg() As Decimal?
        Get
            Return Me._avgTg
        End Get
        Set(value As Decimal?)
            If Not _avgTg.Equals(value) Then
                Me.SendPropertyChanging()
                Me._avgTg = value
                Me.SendPropertyChanged("avgTg")
            End If
        End Set
    End Property

    <Column(Storage:="_avgTIT", DbType:="Decimal(9,2)")>
    Public Property avgTIT() As Decimal?
        Get
            Return Me._avgTIT
        End Get
        Set(value As Decimal?)
            If Not _avgTIT.Equals(value) Then
                Me.SendPropertyChanging()
                Me._avgTIT = value
                Me.SendPropertyChanged("avgTIT")
            End If
        End Set
    End Property

    <Column(Storage:="_avgTIM", DbType:="Decimal(9,2)")>
    Public Property avgTIM() As Decimal?
        Get
            Return Me._avgTIM
        End Get
        Set(value As Decimal?)
            If Not _avgTIM.Equals(value) Then
                Me.SendPropertyChanging()
                Me._avgTIM = value
                Me.SendPropertyChanged("avgTIM")
            End If
        End Set
    End Property

    <Column(Storage:="_avgTempdisabilitydays", DbType:="Decimal(9,2)")>
    Public Property avgTempdisabilitydays() As Decimal?
        Get
            Return Me._avgTempdisabilitydays
        End Get
        Set(value As Decimal?)
            If Not _avgTempdisabilitydays.Equals(value) Then
                Me.SendPropertyChanging()
                Me._avgTempdisabilitydays = value
                Me.SendPropertyChanged("avgTempdisabilitydays")
            End If
        End Set
    End Property

    <Column(Storage:="_AccidentLevel", DbType:="TinyInt")>
    Public Property AccidentLevel() As Byte?
        Get
            Return Me._AccidentLevel
        End Get
        Set(value As Byte?)
            ' A change from 3 to 3 is skipped, while 3 to Nothing or Nothing to 0 raises both
            ' events.
            If Not _AccidentLevel.Equals(value) Then
                Me.SendPropertyChanging()
                Me._AccidentLevel = value
                Me.SendPropertyChanged("AccidentLevel")
            End If
        End Set
    End Property

    <Column(Storage:="_RiskLevel", DbType:="TinyInt")>
    Public Property RiskLevel() As Byte?
        Get
            Return Me._RiskLevel
        End Get
        Set(value As Byte?)
            If Not _RiskLevel.Equals(value) Then
                Me.SendPropertyChanging()
                Me._RiskLevel = value
                Me.SendPropertyChanged("RiskLevel")
            End If
        End Set
    End Property

    <Column(Storage:="_Result", DbType:="VarChar(250)")>
    Public Property Result() As String
        Get
            Return Me._Result
        End Get
        Set(value As String)
            ' String.Equals is ordinal and case-sensitive, and Nothing differs from an empty
            ' string, so "Pass" to "pass" or Nothing to "" each count as a change.
            If Not String.Equals(_Result, value) Then

                Me.SendPropertyChanging()
                Me._Result = value
                Me.SendPropertyChanged("Result")
            End If
        End Set
    End Property

    <Column(Storage:="_ValorPDRP", DbType:="Decimal(9,2)")>
    Public Property ValorPDRP() As Decimal?
        Get
            Return Me._ValorPDRP
        End Get
        Set(value As Decimal?)
            If Not _ValorPDRP.Equals(value) Then
                Me.SendPropertyChanging()
                Me._ValorPDRP = value
                Me.SendPropertyChanged("ValorPDRP")
            End If
        End Set
    End Property

    <Column(Storage:="_ValueX", DbType:="Decimal(9,2)")>
    Public Property ValueX() As Decimal?
        Get
            Return Me._ValueX
        End Get
        Set(value As Decimal?)
            If Not _ValueX.Equals(value) Then
                Me.SendPropertyChanging()
                Me._ValueX = value
                Me.SendPropertyChanged("ValueX")
            End If
        End Set
    End Property

    <Column(Storage:="_ValueY", DbType:="Decimal(9,2)")>
    Public Property ValueY() As Decimal?
        Get
            Return Me._ValueY
        End Get
        Set(value As Decimal?)
            If Not _ValueY.Equals(value) Then
                Me.SendPropertyChanging()
                Me._ValueY = value
                Me.SendPropertyChanged("ValueY")
            End If
        End Set
    End Property

    <Column(Storage:="_ValueA", DbType:="Decimal(9,2)")>
    Public Property ValueA() As Decimal?
        Get
            Return Me._ValueA
        End Get
        Set(value As Decimal?)
            If Not _ValueA.Equals(value) Then
                Me.SendPropertyChanging()
                Me._ValueA = value
                Me.SendPropertyChanged("ValueA")
            End If
        End Set
    End Property

    <Column(Storage:="_ValueB", DbType:="Decimal(9,2)")>
    Public Property ValueB() As Decimal?
        Get
            Return Me._ValueB
        End Get
        Set(value As Decimal?)
            If Not _ValueB.Equals(value) Then
                Me.SendPropertyChanging()
                Me._ValueB = value
                Me.SendPropertyChanged("ValueB")
            End If
        End Set
    End Property

    <Column(Storage:="_ValueP", DbType:="Decimal(9,2)")>
    Public Property ValueP() As Decimal?
        Get
            Return Me._ValueP
        End Get
        Set(value As Decimal?)
            If Not _ValueP.Equals(value) Then
                Me.SendPropertyChanging()
                Me._ValueP = value
                Me.SendPropertyChanged("ValueP")
            End If
        End Set
    End Property

    <Column(Storage:="_BookMarkName", DbType:="NVarChar(20)")>
    Public Property BookMarkName() As String
        Get
            Return Me._BookMarkName
        End Get
        Set(value As String)
            If Not String.Equals(_BookMarkName, value) Then
                Me.SendPropertyChanging()
                Me._BookMarkName = value
                Me.SendPropertyChanged("BookMarkName")
            End If
        End Set
    End Property

    <Column(Storage:="_CmpHisBookMarkName", DbType:="NVarChar(20)")>
    Public Property CmpHisBookMarkName() As String
        Get
            Return Me._CmpHisBookMarkName
        End Get
        Set(value As String)
            If Not String.Equals(_CmpHisBookMarkName, value) Then
                Me.SendPropertyChanging()
                Me._CmpHisBookMarkName = value
                Me.SendPropertyChanged("CmpHisBookMarkName")
            End If
        End Set
    End Property

    <Column(Storage:="_CGC", DbType:="Int NOT NULL")>
    Public Property CGC() As Integer
        Get
            Return Me._CGC
        End Get
        Set(value As Integer)
            ' Plain integer inequality is the change test; any different value, including a
            ' negative one, is accepted.
            If (Me._CGC <> value) Then
                Me.SendPropertyChanging()
                Me._CGC = value
                Me.SendPropertyChanged("CGC")
            End If
        End Set
    End Property

    <Column(Storage:="_ACGC", DbType:="Int NOT NULL")>
    Public Property ACGC() As Integer
        Get
            Return Me._ACGC
        End Get
        Set(value As Integer)
            If (Me._ACGC <> value) Then
                Me.SendPropertyChanging()
                Me._ACGC = value
                Me.SendPropertyChanged("ACGC")
            End If
        End Set
    End Property

    <Column(Storage:="_ActualNegativeAnswersCount", DbType:="Int NOT NULL")>
    Public Property ActualNegativeAnswersCount() As Integer
        Get
            Return Me._ActualNegativeAnswersCount
        End Get
        Set(value As Integer)
            If (Me._ActualNegativeAnswersCount <> value) Then
                Me.SendPropertyChanging()
                Me._ActualNegativeAnswersCount = value
                Me.SendPropertyChanged("ActualNegativeAnswersCount")
            End If
        End Set
    End Property

    <Column(Storage:="_AllowedNegativeAnswersCount", DbType:="Int NOT NULL")>
    Public Property AllowedNegativeAnswersCount() As Integer
        Get
            Return Me._AllowedNegativeAnswersCount
        End Get
        Set(value As Integer)
            If (Me._AllowedNegativeAnswersCount <> value) Then
                Me.SendPropertyChanging()
                Me._AllowedNegativeAnswersCount = value
                Me.SendPropertyChanged("AllowedNegativeAnswersCount")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_PassCutoffConfiguration", DbType:="BigInt")>
    Public Property ID_PI_PassCutoffConfiguration() As Long?
        Get
            Return Me._ID_PI_PassCutoffConfiguration
        End Get
        Set(value As Long?)
            ' Same rule as the execution key: with the configuration reference loaded or assigned,
            ' a differing key throws, and Nothing to Nothing passes silently.
            If Not _ID_PI_PassCutoffConfiguration.Equals(value) Then
                If Me._PI_PassCutoffConfiguration.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If

                Me.SendPropertyChanging()
                Me._ID_PI_PassCutoffConfiguration = value
                Me.SendPropertyChanged("ID_PI_PassCutoffConfiguration")
            End If
        End Set
    End Property

    ''' <summary>
    ''' One-to-many link from this row's Id to the children's ID_PI_ChecklistExecutionResult column.
    ''' </summary>
    <Association(Name:="PI_ChecklistExecutionResult_PI_CheckListExecutionResultViewObser", Storage:="_PI_CheckListExecutionResultViewObsers", ThisKey:="Id", OtherKey:="ID_PI_ChecklistExecutionResult")>
    Public Property PI_CheckListExecutionResultViewObsers() As EntitySet(Of PI_CheckListExecutionResultViewObser)
        Get
            Return Me._PI_CheckListExecutionResultViewObsers
        End Get
        Set(value As EntitySet(Of PI_CheckListExecutionResultViewObser))
            ' Assign fills the existing set from value instead of replacing the instance, so the
            ' callbacks wired in the constructor stay in force.
            Me._PI_CheckListExecutionResultViewObsers.Assign(value)
        End Set
    End Property

    <Association(Name:="PI_ChecklistExecutionResult_PI_CheckListExecutionResultView", Storage:="_PI_CheckListExecutionResultViews", ThisKey:="Id", OtherKey:="ID_PI_ChecklistExecutionResult")>
    Public Property PI_CheckListExecutionResultViews() As EntitySet(Of PI_CheckListExecutionResultView)
        Get
            Return Me._PI_CheckListExecutionResultViews
        End Get
        Set(value As EntitySet(Of PI_CheckListExecutionResultView))
            Me._PI_CheckListExecutionResultViews.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this row as the one holding the key, which ThisKey names as
    ''' ID_PI_PassCutoffConfiguration.
    ''' </summary>
    <Association(Name:="PI_PassCutoffConfiguration_PI_ChecklistExecutionResult", Storage:="_PI_PassCutoffConfiguration", ThisKey:="ID_PI_PassCutoffConfiguration", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_PassCutoffConfiguration() As PI_PassCutoffConfiguration
        Get
            Return Me._PI_PassCutoffConfiguration.Entity
        End Get
        Set(value As PI_PassCutoffConfiguration)
            Dim previousValue As PI_PassCutoffConfiguration = Me._PI_PassCutoffConfiguration.Entity
            ' The setter also runs when the reference was never loaded or assigned, even if value
            ' equals the current Nothing; this marks the reference as assigned, which later blocks
            ' direct key changes at the key setter.
            If Not Object.Equals(previousValue, value) OrElse Not Me._PI_PassCutoffConfiguration.HasLoadedOrAssignedValue Then
                Me.SendPropertyChanging()
                If previousValue IsNot Nothing Then
                    ' The reference is cleared before leaving the old parent's collection, so if
                    ' that removal calls back into this setter with Nothing, the guard above finds
                    ' no change and the calls do not loop.
                    Me._PI_PassCutoffConfiguration.Entity = Nothing
                    previousValue.PI_ChecklistExecutionResults.Remove(Me)
                End If
                Me._PI_PassCutoffConfiguration.Entity = value
                If value IsNot Nothing Then
                    ' This row joins the new parent's collection, and then the parent's key is
                    ' copied straight into the field, bypassing the key setter and its exception;
                    ' with value.ID = 42 the stored key becomes 42.
                    value.PI_ChecklistExecutionResults.Add(Me)
                    Me._ID_PI_PassCutoffConfiguration = value.ID
                Else
                    ' An empty Long? stores NULL, keeping the key consistent with having no
                    ' configuration.
                    Me._ID_PI_PassCutoffConfiguration = New Long?()
                End If

                ' Only the reference name is reported as changed here; no separate PropertyChanged
                ' is raised for the key column written above.
                Me.SendPropertyChanged("PI_PassCutoffConfiguration")
            End If
        End Set
    End Property

    <Association(Name:="PI_ChecklistExecution_PI_ChecklistExecutionResult", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_ChecklistExecution() As PI_ChecklistExecution
        Get
            Return Me._PI_ChecklistExecution.Entity
        End Get
        Set(value As PI_ChecklistExecution)
            Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
            ' Same guard as the configuration reference: a first assignment runs even when value
            ' equals the current Nothing.
            If Not Object.Equals(previousValue, value) OrElse Not Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
                Me.SendPropertyChanging()
                If previousValue IsNot Nothing Then
                    Me._PI_ChecklistExecution.Entity = Nothing
                    previousValue.PI_ChecklistExecutionResults.Remove(Me)
                End If
                Me._PI_ChecklistExecution.Entity = value
                If value IsNot Nothing Then
                    value.PI_ChecklistExecutionResults.Add(Me)
                    ' The parent's ID is copied into the NOT NULL key, so with value.ID = 7 the
                    ' stored key becomes 7.
                    Me._ID_PI_ChecklistExecution = value.ID
                Else
                    ' The column cannot hold NULL, so clearing the parent writes 0 instead.
                    Me._ID_PI_ChecklistExecution = 0
                End If

                Me.SendPropertyChanged("PI_ChecklistExecution")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden delegate field that Visual Basic generates for the
        ' event, so the raise happens only when a handler such as the DataContext tracker is
        ' attached.
        If (Not PropertyChangingEvent Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Unlike the changing event, each raise creates new arguments that carry the property name, so
    ''' listeners can tell which member changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(propertyName As [String])
        If (Not PropertyChangedEvent Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If

    End Sub

    ''' <summary>
    ''' Called when a child is added to the set; PropertyChanging is raised first, then the child's
    ''' reference is pointed at this row so both ends of the association agree.
    ''' </summary>
    Private Sub attach_PI_CheckListExecutionResultViewObsers(entity As PI_CheckListExecutionResultViewObser)
        Me.SendPropertyChanging()
        entity.PI_ChecklistExecutionResult = Me
    End Sub

    ''' <summary>
    ''' Called when a child is removed from the set; the child's reference is cleared so it no
    ''' longer points at this row.
    ''' </summary>
    Private Sub detach_PI_CheckListExecutionResultViewObsers(entity As PI_CheckListExecutionResultViewObser)
        Me.SendPropertyChanging()
        entity.PI_ChecklistExecutionResult = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as the first set: the tracker is notified, then the added child's back
    ''' reference is set to this row.
    ''' </summary>
    Private Sub attach_PI_CheckListExecutionResultViews(entity As PI_CheckListExecutionResultView)
        Me.SendPropertyChanging()
        entity.PI_ChecklistExecutionResult = Me
    End Sub

    ''' <summary>
    ''' Clears the removed child's back reference after notifying the tracker, mirroring the detach
    ''' callback of the other set.
    ''' </summary>
    Private Sub detach_PI_CheckListExecutionResultViews(entity As PI_CheckListExecutionResultView)
        Me.SendPropertyChanging()
        entity.PI_ChecklistExecutionResult = Nothing
    End Sub
End Class
