''' <summary>
''' Holds one list definition: an ID, a code, a stored procedure name and a description. Nullable
''' flags cover the inspection, object, lift and invoice filter groups and the from/to dates,
''' alongside a display screen number. For each nullable flag, Nothing is distinct from False.
''' </summary>
Public Class PIList

    Public Property dbID() As Long


    Public Property dbListCode() As String


    Public Property dbStoredProcedure() As String


    Public Property dbDescription() As String


    Public Property dbInspectionFilterGroup() As Nullable(Of Boolean)


    Public Property dbObjectFilterGroup() As Nullable(Of Boolean)


    Public Property dbLiftFilterGroup() As Nullable(Of Boolean)


    Public Property dbInvoiceFilterGroup() As Nullable(Of Boolean)


    Public Property dbDisplayScreen() As Nullable(Of Integer)


    Public Property dbIsFromToDateEnable() As Nullable(Of Boolean)


End Class
