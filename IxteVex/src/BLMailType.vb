''' <summary>
''' Holds the MailTypes enum, which numbers six inspection and invoice mail kinds from 1 to 6.
''' </summary>
Public Class BLMailType
    Inherits BaseBusiness

    Public Enum MailTypes
        InspectionScheduled = 1
        ScheduledChanged = 2
        InspectionCompleted = 3
        InspectionResult = 4
        InspectionValidity = 5
        InvoiceReceipt = 6
    End Enum
End Class
