' Declares a fixed numbering of import fields for the inspection import class. It also declares a
' serializable ticket-printing business class whose only member shown here turns an optional
' decimal into display text.
Imports BralaVex
Imports IxteVex.Helper
Imports TELTATRA.Common.Extension
Imports System.Data.Linq.SqlClient
Imports TELTATRA.Common
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Drawing
Imports LORLARIA.WordReport

Partial Public Class InspectionImportPRIVATE
  Inherits BaseBusiness


#Region "Enums"
  ''' <summary>
  ''' Values run from 1 to 68 without gaps, so each member's number is also its position. Inserting
  ''' a member in the middle would shift every later number.
  ''' </summary>
  Private Enum ImportColumn
    FileName = 1
    TradingCompany = 2
    FileDate = 3
    ContactPerson = 4
    ContactTelephone = 5
    ContactEmail = 6
    ContactObservation = 7
    IssuerCompanyCode = 8
    CodeInspectorCompany = 9
    Title = 10
    NIF = 11
    Name = 12
    Address = 13
    DoorNo = 14
    DuplicateNo = 15
    Floor = 16
    Block = 17
    Location = 18
    PostalCode = 19
    County = 20
    Phone = 21
    Email = 22
    Observation = 23
    InvoiceTitle = 24
    InvoiceNIF = 25
    InvoiceName = 26
    InvoiceAddress = 27
    InvoiceDoorNo = 28
    InvoiceDuplicateNo = 29
    InvoiceFloor = 30
    InvoiceBlock = 31
    InvoiceLocation = 32
    InvoicePostalCode = 33
    InvoicePhone = 34
    InvoiceEmail = 35
    InvoiceObservation = 36
    InspectionRequestType = 37
    InstallationType = 38
    InspectionType = 39
    DistributorRequired = 40
    GasType = 41
    ScheduleDate = 42
    StartTime = 43
    EndTime = 44
    Distributor = 45
    ConsumerNo = 46
    SupplierNo = 47
    DistributorServiceNo = 48
    Price = 49
    InspectorName = 50
    CUIId = 51
    AssetNumber = 52
    ImportType = 53

    EntityName = 54
    EntityAddress = 55
    EntityDoorNbr = 56
    EntityLevelNbr = 57
    EntityPosition = 58
    EntityPostalCode = 59
    EntityLocality = 60
    EntityEmail = 61
    EntityTelephone = 62
    Latitude = 63
    Longitude = 64

    Brand = 65
    Model = 66

    'QuotationDocument
    UploadStatus = 67
    UploadDescription = 68
  End Enum

#End Region


End Class


<Serializable()>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class BLTicketPrinting
  Inherits BaseBusiness

  ''' <summary>
  ''' Formats the value with the current culture, with at least one integer digit and up to two
  ''' decimals, rounded and without trailing zeros. For example, 3.456 gives "3.46", 7.00 gives "7"
  ''' and 0.5 gives "0.5".
  ''' </summary>
  Private Function DecimalFromat(lValue As Decimal?) As String
    If lValue.HasValue Then
      DecimalFromat = String.Format("{0:#0.##}", lValue)
    Else
      ' A missing value yields an empty string rather than "0", so an absent amount prints as
      ' blank.
      DecimalFromat = String.Empty
    End If
  End Function


End Class
