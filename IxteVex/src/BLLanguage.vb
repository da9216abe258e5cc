' Maps language records between the data layer's Data.Language entity and this flat business
' object, and wraps DLLanguages for insert, update, delete, lookup, paging and duplicate checks.
' Reads go through GetReadOnlyData or an equivalent inline projection, so callers get BLLanguage
' instances rather than entities. Writes build a fresh Data.Language from the BLLanguage passed as
' an argument, not from the instance the method is called on, so an empty instance can serve as
' the entry point. Updates first read the stored row so that its creation audit values survive.
Imports BralaVex
Imports System.Linq.Dynamic.Core

Public Class BLLanguage
  Inherits BaseBusiness

  ''' <summary>
  ''' Each db-prefixed property mirrors the Data.Language column of the same name without the
  ''' prefix; both read projections and both write methods copy them one to one.
  ''' </summary>
  Private _dbID As Long
  Public Property dbID() As Long
    Get
      Return _dbID
    End Get
    Set(ByVal value As Long)
      _dbID = value
    End Set
  End Property

  Private _dbCode As String
  Public Property dbCode() As String
    Get
      Return _dbCode
    End Get
    Set(ByVal value As String)
      _dbCode = value
    End Set
  End Property

  Private _dbERPCode As String
  Public Property dbERPCode() As String
    Get
      Return _dbERPCode
    End Get
    Set(ByVal value As String)
      _dbERPCode = value
    End Set
  End Property

  Private _dbINTCode As String
  Public Property dbINTCode() As String
    Get
      Return _dbINTCode
    End Get
    Set(ByVal value As String)
      _dbINTCode = value
    End Set
  End Property

  Private _dbDescription As String
  Public Property dbDescription() As String
    Get
      Return _dbDescription
    End Get
    Set(ByVal value As String)
      _dbDescription = value
    End Set
  End Property

  ''' <summary>
  ''' Nullable here, but InsertLanguage and UpdateLanguage read .Value, so callers must set it
  ''' before writing or an InvalidOperationException is thrown.
  ''' </summary>
  Private _dbIsDefault As Nullable(Of Boolean)
  Public Property dbIsDefault() As Nullable(Of Boolean)
    Get
      Return _dbIsDefault
    End Get
    Set(ByVal value As Nullable(Of Boolean))
      _dbIsDefault = value
    End Set
  End Property

  Private _dbIsActive As Nullable(Of Boolean)
  Public Property dbIsActive() As Nullable(Of Boolean)
    Get
      Return _dbIsActive
    End Get
    Set(ByVal value As Nullable(Of Boolean))
      _dbIsActive = value
    End Set
  End Property

  ''' <summary>
  ''' Audit fields: on update the creation pair is taken from the stored row, while the modification
  ''' pair comes from the caller.
  ''' </summary>
  Private _dbCREATEDUSER As Nullable(Of Integer)
  Public Property dbCREATEDUSER() As Nullable(Of Integer)
    Get
      Return _dbCREATEDUSER
    End Get
    Set(ByVal value As Nullable(Of Integer))
      _dbCREATEDUSER = value
    End Set
  End Property

  Private _dbCREATIONDATE As Nullable(Of DateTime)
  Public Property dbCREATIONDATE() As Nullable(Of DateTime)
    Get
      Return _dbCREATIONDATE
    End Get
    Set(ByVal value As Nullable(Of DateTime))
      _dbCREATIONDATE = value
    End Set
  End Property

  Private _dbMODIFIEDUSER As Nullable(Of Integer)
  Public Property dbMODIFIEDUSER() As Nullable(Of Integer)
    Get
      Return _dbMODIFIEDUSER
    End Get
    Set(ByVal value As Nullable(Of Integer))
      _dbMODIFIEDUSER = value
    End Set
  End Property

  Private _dbMODIFIEDDATE As Nullable(Of DateTime)
  Public Property dbMODIFIEDDATE() As Nullable(Of DateTime)
    Get
      Return _dbMODIFIEDDATE
    End Get
    Set(ByVal value As Nullable(Of DateTime))
      _dbMODIFIEDDATE = value
    End Set
  End Property

  Public Function InsertLanguage(entity As BLLanguage) As Long
    ' The caller's dbID is copied as well, and the Long returned by DLLanguages.InsertLanguages is
    ' passed back unchanged.
    Return DLLanguages.InsertLanguages(New Data.Language With {
                                       .ID = entity.dbID,
                                       .Code = entity.dbCode,
                                       .ERPCode = entity.dbERPCode,
                                       .INTCode = entity.dbINTCode,
                                       .Description = entity.dbDescription,
                                       .IsDefault = entity.dbIsDefault.Value,
                                       .IsActive = entity.dbIsActive,
                                       .CREATEDUSER = entity.dbCREATEDUSER,
                                       .CREATIONDATE = entity.dbCREATIONDATE,
                                       .MODIFIEDUSER = entity.dbMODIFIEDUSER,
                                       .MODIFIEDDATE = entity.dbMODIFIEDDATE
                                   })
  End Function

  Public Function UpdateLanguage(entity As BLLanguage) As Long
    Dim obBlLanguage As New Data.Language
    Dim storedLanguage As New BLLanguage
    ' Re-reading the stored row keeps CREATIONDATE and CREATEDUSER from being replaced by whatever
    ' the caller sent. GetLanguage returns Nothing for an unknown ID, so the row must exist or the
    ' reads of storedLanguage below throw NullReferenceException.
    storedLanguage = GetLanguage(entity.dbID)
    obBlLanguage.ID = entity.dbID
    obBlLanguage.Code = entity.dbCode
    obBlLanguage.ERPCode = entity.dbERPCode
    obBlLanguage.INTCode = entity.dbINTCode
    obBlLanguage.Description = entity.dbDescription
    obBlLanguage.IsDefault = entity.dbIsDefault.Value
    obBlLanguage.IsActive = entity.dbIsActive
    obBlLanguage.CREATIONDATE = storedLanguage.dbCREATIONDATE
    obBlLanguage.CREATEDUSER = storedLanguage.dbCREATEDUSER
    obBlLanguage.MODIFIEDUSER = entity.dbMODIFIEDUSER
    obBlLanguage.MODIFIEDDATE = entity.dbMODIFIEDDATE

    Return DLLanguages.UpdateLanguages(obBlLanguage)
  End Function

  Public Function DeleteLanguage(LanguageId As Long) As String
    Try
      DLLanguages.DeleteLanguages(LanguageId)

      ' Reached only when DeleteLanguages returns normally; any exception propagates to the
      ' caller, so this string is the method's only possible return value.
      Return "SUCCESS"
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Function GetPagingLanguage(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLLanguage)
    ' Pages are zero-based: pageIndex 2 with pageSize 10 gives iSeed 20, so rows 21 to 30 are
    ' returned.
    Dim iSeed As Integer = pageIndex * pageSize
    ' In Visual Basic, Nothing compares equal to String.Empty with =, so a null filter also takes
    ' the unfiltered branch.
    If filterCondition = String.Empty Then
      ' Skip and Take are applied to the entity query before projection, and recordCount is the
      ' total row count, independent of the page.
      GetPagingLanguage = GetReadOnlyData((DLLanguages.GetAllLanguages().Skip(iSeed).Take(pageSize))).ToList()
      recordCount = DLLanguages.GetAllLanguages().Count
    Else
      ' filterCondition is a System.Linq.Dynamic.Core expression parsed against BLLanguage, so it
      ' must use the db-prefixed property names, for example dbIsActive == true; a malformed
      ' expression throws when parsed. recordCount counts every matching row, not just this page.
      GetPagingLanguage = GetReadOnlyData(DLLanguages.GetAllLanguages()).Where(filterCondition).Skip(iSeed).Take(pageSize).ToList()

      recordCount = GetReadOnlyData(DLLanguages.GetAllLanguages()).Where(filterCondition).Count
    End If
  End Function

  Public Function GetLanguage() As List(Of BLLanguage)
    GetLanguage = GetReadOnlyData(DLLanguages.GetAllLanguages()).ToList()
  End Function

  ''' <summary>
  ''' Returns a deferred projection: nothing runs until ToList or Count, so the paging and filtering
  ''' applied by callers compose onto the same query.
  ''' </summary>
  Private Function GetReadOnlyData(ByVal iqCountry As IQueryable(Of Data.Language)) As IQueryable(Of BLLanguage)
    GetReadOnlyData = (From inv In iqCountry
                       Select New BLLanguage With {.dbID = inv.ID,
                                                   .dbCode = inv.Code,
                                                   .dbERPCode = inv.ERPCode,
                                                   .dbINTCode = inv.INTCode,
                                                   .dbDescription = inv.Description,
                                                   .dbIsDefault = inv.IsDefault,
                                                   .dbIsActive = inv.IsActive,
                                                   .dbCREATEDUSER = inv.CREATEDUSER,
                                                   .dbCREATIONDATE = inv.CREATIONDATE,
                                                   .dbMODIFIEDUSER = inv.MODIFIEDUSER,
                                                   .dbMODIFIEDDATE = inv.MODIFIEDDATE})
  End Function

  Public Function GetLanguage(LanguageId As Long) As BLLanguage
    ' Yields Nothing when DLLanguages.GetLanguages returns no row; if several rows come back, only
    ' the first is used.
    GetLanguage = (From inv In DLLanguages.GetLanguages(LanguageId)
                    Select New BLLanguage With {.dbID = inv.ID,
                                                .dbCode = inv.Code,
                                                .dbERPCode = inv.ERPCode,
                                                .dbINTCode = inv.INTCode,
                                                .dbDescription = inv.Description,
                                                .dbIsDefault = inv.IsDefault,
                                                .dbIsActive = inv.IsActive,
                                                .dbCREATEDUSER = inv.CREATEDUSER,
                                                .dbCREATIONDATE = inv.CREATIONDATE,
                                                .dbMODIFIEDUSER = inv.MODIFIEDUSER,
                                                .dbMODIFIEDDATE = inv.MODIFIEDDATE}).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Pure pass-through with no mapping to BLLanguage; the caller interprets the Integer result from
  ''' DLLanguages.
  ''' </summary>
  Public Function CheckDuplicationForLanguage(PICode As String, ERPCode As String, INTCode As String, LanguageId As Integer) As Integer
    Return DLLanguages.CheckDuplicationForLanguages(PICode, ERPCode, INTCode, LanguageId)
  End Function

End Class
