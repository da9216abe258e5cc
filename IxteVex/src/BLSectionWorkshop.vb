Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports BralaVex

''' <summary>
''' Stores an employee's section against the company info record of a client address, so the section
''' is tied to that company record rather than to the address.
''' </summary>
<DataContract()>
Public Class BLSectionWorkshop
    Inherits BaseBusiness
#Region "SaveOrUpdate"
    ''' <summary>
    ''' The address must already have company info. Without it, a localized message is thrown under
    ''' the key msg_ChooseCompanyAndSection, with English fallback text.
    ''' </summary>
    Public Function SaveOrUpdateSectionWorkshop(EmployeeId As Integer, clientAddressId As Integer, sectionValue As String, sectionDescription As String) As Long
        Try
            Dim objDB As New BrareVio
            Dim objSectionWorkShop As New BralaVex.PI_MivoMex_EmployeeSection
            Dim objMivoMexCompanyInfo As New BralaVex.PI_MivoMex_CompanyInfo
            Dim objCarCompanyInfoDB = New DLEmployeeSection
            Dim objDl As DLICarCompanyInfo
            objDl = New DLICarCompanyInfo()
            Dim objMivoMexCompanySectionWorkshopDB = New PI_MivoMex_EmployeeSection
            ' The company info row found for the address supplies the key that the section row
            ' points to; Nothing means no such row exists yet.
            objMivoMexCompanyInfo = objDl.GetDataByClientAddress(clientAddressId)
            If (objMivoMexCompanyInfo Is Nothing) Then
                Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_ChooseCompanyAndSection", "Please save company and section in Morada"), "SaveOrUpdateSectionWorkshop")
            End If
            objSectionWorkShop.ID_PI_MivoMex_CompanyInfo = objMivoMexCompanyInfo.ID
            objSectionWorkShop.EmployeeId_DormeVelEmployeeBasics = EmployeeId
            ' Sent with ID 0; the data layer decides between insert and update.
            objSectionWorkShop.ID = 0
            ' The section value and description are stored as given, with no check for empty text.
            objSectionWorkShop.SectionId = sectionValue
            objSectionWorkShop.Section_Description = sectionDescription
            ' The returned Long is whatever the data layer reports for the save.
            SaveOrUpdateSectionWorkshop = DLEmployeeSection.SaveOrUpdateSectionWorkshop(objSectionWorkShop)
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' Faults that already carry a container, such as the missing-company message, pass
            ' through unwrapped.
            Throw ex
        Catch ex As Exception
            ' Any other failure is wrapped with this method's name before it reaches the caller.
            Throw ExceptionContainer.PIException(ex, "SaveOrUpdateSectionWorkshop")
        End Try
    End Function
#End Region
End Class
