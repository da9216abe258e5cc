' Sends a distributor notification email for a new schedule (agendamentor) and records it as an
' inspection communication. The function gathers the schedule, technician, logged-in user and
' distributor entity from the data context. It fills a list of template placeholders with
' establishment, timing and inspector details, and checks every comma-separated distributor
' address. Only then does it build the mail and save the communication record. A nested
' data-contract class carries service, project and removed-technician fields with sentinel
' defaults.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Linq.Expressions
Imports PI.Utilities.Date
Imports System.Text.RegularExpressions
Imports System.Globalization
Partial Public Class BLAgendamentor
    Inherits BaseBusiness

    ''' <summary>
    ''' Serializable data carrier. Only its properties take part in data-contract serialization, and
    ''' it has no behaviour of its own.
    ''' </summary>
    <DataContract()>
    Public Class BLRemoveTechnoName
        Inherits BaseBusiness

#Region "Public Constructors"

        Public Sub New()

        End Sub

#End Region ' Public Constructors

#Region "Public Properties"

        ''' <summary>
        ''' Integer members default to Integer.MaxValue rather than zero, and the schedule date
        ''' defaults to Nothing, so an unassigned id is distinguishable from a real zero.
        ''' </summary>
        <DataMember()> _
        Public Property dbServiceId As Integer = Integer.MaxValue
        <DataMember()> _
        Public Property dbServiceName As String
        <DataMember()> _
        Public Property dbRemovedTechnicoName As String
        <DataMember()> _
        Public Property dbProjectName As String
        <DataMember()> _
        Public Property dbProjectId As Integer = Integer.MaxValue
        <DataMember()> _
        Public Property dbSchedualeDate As Nullable(Of Date) = Nothing
        <DataMember()> _
        Public Property dbProjectObjectId As Integer = Integer.MaxValue
        <DataMember()> _
        Public Property dbAgendamentorStatusId As Integer = Integer.MaxValue

#End Region ' Public Properties

    End Class

#Region "Distributor Reminder "

    ''' <summary>
    ''' Description: Distributor Mapping
    ''' </summary>
    Private Shared Function DistributorNewScheduleMappingViaSANS(ByVal pAgendamentorsId As Integer, _
                                             ByVal pTechnicoId As Integer, _
                                             ByVal pLoginUserid As Integer, ByVal templateCode As String, ByVal pDistributorEntityid As Integer) As Boolean

        ' Returns False when the distributor has no usable email or any of its addresses fails
        ' validation, and True once the mail is built and the communication saved. Exceptions are
        ' rethrown to the caller.
        Try
            'Send Delegate acceptance message to the Entity 
            Dim objBrareVio As New BrareVio
            Dim objmailbody As New System.Text.StringBuilder

            Dim objagendamentor As New BLAgendamentor
            Dim objEmailBusiness As EmailBusiness = New EmailBusiness
            Dim objtempagendamentors As IQueryable(Of DormeVelAgendamentor)

            Dim FromEmail As String = String.Empty
            Dim objTechnicodetail, objloginuserdetail As DormeVelEmployeeBasic
            Dim ToEmail As String = String.Empty
            Dim ToTechnicoEmail As String = String.Empty
            Dim TechnicoName As String = String.Empty
            Dim LoginUserName As String = String.Empty
            Dim Address As String = String.Empty
            Dim Establishmentaddress As String = String.Empty
            Dim EntityName As String = String.Empty
            Dim EntityPhone As String = String.Empty
            Dim EntityEMail As String = String.Empty
            Dim NIF As String = String.Empty
            Dim objStringBuilder As Text.StringBuilder = New Text.StringBuilder
            Dim Phoneoftheuser As String = String.Empty
            Dim Emailoftheuser As String = String.Empty
            Dim AppointmentDate As String = String.Empty
            Dim AssetNumber As String = String.Empty
            Dim objDelagatemail As List(Of EmailDataSource) = New List(Of EmailDataSource)
            Dim objEmailDS As EmailDataSource
            Dim TimingsFrom As DateTime
            Dim TimingsTo As DateTime
            Dim scheduleDate As DateTime
            Dim objagendamentortiming As List(Of BLAgendamentorTimings) = New List(Of BLAgendamentorTimings)()

            ' Deferred query filtered to the one schedule id. It is enumerated again by
            ' FirstOrDefault below and by Count further down.
            objtempagendamentors = DLAgendamentor.GetAllAgendamentors.Where(Function(a) a.AgendamentorId = pAgendamentorsId)

            ' Projects the schedule and its related employee, project object and project rows into
            ' a BLAgendamentor. The result is Nothing when the id matches no row.
            objagendamentor = objtempagendamentors.Select(Function(a) New BLAgendamentor With {.dbScheduleDate = a.ScheduleDate, _
                                                .dbEmployeeName = a.DormeVelEmployeeBasic.EmployeeName, _
                                                           .dbAddress = a.DormeVelProjectObject.Address, _
                                         .dbProjectName = a.DormeVelProjectBasic.ProjectCode, _
                                           .dbTechnicoId = pTechnicoId, _
                                         .dbProjectId = a.DormeVelProjectBasic.ProjectId, .dbEstablishmentId = a.DormeVelProjectObject.EstablishmentID, _
                                         .dbClientId = a.DormeVelProjectBasic.ClientId, _
                                                           .dbPrice = a.Price}).FirstOrDefault()

            ' Technician record, used only for the inspector name placeholder; Nothing when the id
            ' is unknown.
            objTechnicodetail = objBrareVio.DormeVelEmployeeBasics.Where(Function(b) b.EmployeeId = pTechnicoId).FirstOrDefault()

            If pTechnicoId <> pLoginUserid Then
                objloginuserdetail = objBrareVio.DormeVelEmployeeBasics.Where(Function(b) b.EmployeeId = pLoginUserid).FirstOrDefault()
            Else
                objloginuserdetail = objBrareVio.DormeVelEmployeeBasics.Where(Function(b) b.EmployeeId = pLoginUserid).FirstOrDefault()
            End If
            ' A zero or negative distributor id skips the lookup and leaves EntityEMail empty.
            ' FirstOrDefault can also yield Nothing when the entity does not exist.
            If pDistributorEntityid > 0 Then
                EntityEMail = objBrareVio.PI_Entities.Where(Function(CLE) CLE.ID = pDistributorEntityid).Select(Function(CLE) CLE.Email).FirstOrDefault()
            End If

            ' Called with the entity email and the sender address before the emptiness check
            ' below, so its effect on both variables is in place for everything that follows.
            GetSenderGroup(pDistributorEntityid, "EN", EntityEMail, FromEmail)

            ' In Visual Basic, string comparison treats Nothing as equal to an empty string, so a
            ' missing entity or a Nothing email both take the Else branch and return False.
            If EntityEMail <> String.Empty Then
                ' Schedule data is only read when the projection found a row. Otherwise the
                ' establishment placeholders stay empty but the mail is still built.
                If (objagendamentor IsNot Nothing) AndAlso objtempagendamentors.Count > 0 Then
                    Dim ProjectName As String = objagendamentor.dbProjectName
                    AppointmentDate = objagendamentor.dbScheduleDate.Value
                    Dim projectId As Integer = objagendamentor.dbProjectId

                    ' The client id is used directly as the condition. For a numeric id, zero
                    ' skips the client lookup and leaves ToEmail empty.
                    If (objagendamentor.dbClientId) Then
                        Dim objclient As BLClients = New BLClients()
                        objclient = objclient.GetClient(objagendamentor.dbClientId).FirstOrDefault()
                        ' The visible recipient list comes from the email business layer keyed by
                        ' the schedule id. The distributor addresses are passed to
                        ' buildMailContent separately.
                        ToEmail = objEmailBusiness.GetFromEmailId(pAgendamentorsId, 0, 0)

                        If objclient IsNot Nothing Then
                            Dim ClientName As String = objclient.dbClientName
                        End If
                    End If

                    ' Loads the establishment to fill the entity name, phone, NIF, email, asset
                    ' number and address placeholders.
                    If (objagendamentor.dbEstablishmentId) Then
                        Dim objEstablishmentBo As BLEstablishment = New BLEstablishment
                        Dim objcontacttel As BLContacts = New BLContacts
                        Dim objEstablishmentDetails As BLEstablishment

                        objEstablishmentDetails = objEstablishmentBo.GetEstablishment(objagendamentor.dbEstablishmentId).FirstOrDefault
                        If objEstablishmentDetails IsNot Nothing Then
                            AssetNumber = objEstablishmentDetails.dbAssetNumber
                            EntityName = objEstablishmentDetails.dbNameofEstablishment
                            EntityPhone = objEstablishmentDetails.dbTelephone
                            NIF = objEstablishmentDetails.dbNIF
                            Emailoftheuser = objEstablishmentDetails.dbEMail
                            ' The address is joined from the non-Nothing parts with bare commas.
                            ' For example, Addresses "Rua A", DoorNo "12", Floor Nothing, Block
                            ' Nothing, PostalCode "1000" and Location "Lisboa" give "Rua
                            ' A,12,1000,Lisboa". Empty strings are not Nothing, so they still add
                            ' a comma.
                            objStringBuilder.Append(objEstablishmentDetails.dbAddresses)
                            If (Not objEstablishmentDetails.dbDoorNo Is Nothing) Then
                                objStringBuilder.Append(",")
                                objStringBuilder.Append(objEstablishmentDetails.dbDoorNo)
                            End If
                            If (Not objEstablishmentDetails.dbFloor Is Nothing) Then
                                objStringBuilder.Append(",")
                                objStringBuilder.Append(objEstablishmentDetails.dbFloor)
                            End If
                            If (Not objEstablishmentDetails.dbBlock Is Nothing) Then
                                objStringBuilder.Append(",")
                                objStringBuilder.Append(objEstablishmentDetails.dbBlock)
                            End If
                            If (Not objEstablishmentDetails.dbPostalCode Is Nothing) Then
                                objStringBuilder.Append(",")
                                objStringBuilder.Append(objEstablishmentDetails.dbPostalCode)
                            End If
                            If (Not objEstablishmentDetails.dbLocation Is Nothing) Then
                                objStringBuilder.Append(",")
                                objStringBuilder.Append(objEstablishmentDetails.dbLocation)
                            End If
                        End If
                    End If
                End If

                If (Not objTechnicodetail Is Nothing) Then
                    TechnicoName = objTechnicodetail.EmployeeName
                End If

                If (Not objloginuserdetail Is Nothing) Then
                    If pTechnicoId <> pLoginUserid Then
                        If Not String.IsNullOrEmpty(FromEmail) Then
                            FromEmail = objloginuserdetail.EmailId + "," + FromEmail
                        Else
                            FromEmail = objloginuserdetail.EmailId
                        End If
                    End If

                    LoginUserName = objloginuserdetail.EmployeeName
                End If
                objagendamentortiming = BLAgendamentorTimings.GetAgendamentorTimingsReport(pAgendamentorsId)
                If objagendamentortiming.Count > 0 Then
                    ' Each row overwrites the three values, so only the last timing row returned
                    ' ends up in the mail. With no rows, all three remain DateTime's default
                    ' value.
                    For Each objReportTime As BLAgendamentorTimings In objagendamentortiming
                        TimingsFrom = Convert.ToDateTime(objReportTime.dbStartTime)
                        TimingsTo = Convert.ToDateTime(objReportTime.dbEndTime)
                        scheduleDate = Convert.ToDateTime(objReportTime.dbScheduleDate)
                    Next
                End If

                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$Data_ Nameoftheday$"
                ' Formats the date, a hyphen, then the weekday name in the culture named by the
                ' CultureSetting app setting. The weekday name is therefore localised, while the
                ' date pattern is fixed as day/month/year.
                objEmailDS.FieldValue = scheduleDate.ToString("dd/MM/yyyy") + "-" + scheduleDate.ToString("dddd", CultureInfo.CreateSpecificCulture(System.Configuration.ConfigurationManager.AppSettings("CultureSetting")))

                objDelagatemail.Add(objEmailDS)
                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$TimeFrom _TimeTo$"
                ' Gives a 24-hour range such as "09:00 - 10:30".
                objEmailDS.FieldValue = TimingsFrom.ToString("HH:mm") + " - " + TimingsTo.ToString("HH:mm")
                objDelagatemail.Add(objEmailDS)

                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$EntityName$"
                objEmailDS.FieldValue = EntityName
                objDelagatemail.Add(objEmailDS)

                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$Entityaddress$"
                objEmailDS.FieldValue = objStringBuilder.ToString()
                objDelagatemail.Add(objEmailDS)

                ' The user name placeholder is filled with the establishment name, the same value
                ' as $EntityName$.
                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$Nameoftheuser$"
                objEmailDS.FieldValue = EntityName
                objDelagatemail.Add(objEmailDS)

                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$Phoneoftheuser$"
                objEmailDS.FieldValue = EntityPhone
                objDelagatemail.Add(objEmailDS)

                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$Emailoftheuser$"
                objEmailDS.FieldValue = Emailoftheuser
                objDelagatemail.Add(objEmailDS)

                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$NIF$"
                objEmailDS.FieldValue = NIF
                objDelagatemail.Add(objEmailDS)

                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$InspectorName$"
                objEmailDS.FieldValue = TechnicoName
                objDelagatemail.Add(objEmailDS)

                objEmailDS = New EmailDataSource
                objEmailDS.FieldName = "$AssetNumber$"
                objEmailDS.FieldValue = AssetNumber
                objDelagatemail.Add(objEmailDS)

                Dim ToEmailDelegateValid As Boolean = True
                For Each emailAddress As String In EntityEMail.Split(",")
                    ToEmailDelegateValid = ToEmailDelegateValid And IsEmailAddressValid(emailAddress.Trim())
                Next

                If (ToEmailDelegateValid) Then
                    Dim objcommunication As New BLInspectionCommunication
                    Dim communicationId As Integer

                    ' buildMailContent is called on the last EmailDataSource created, with the
                    ' full placeholder list. The integer it returns identifies the communication
                    ' that is saved on the next line.
                    communicationId = objEmailDS.buildMailContent(templateCode, objDelagatemail, ToEmail, EntityEMail, FromEmail, AssetNumber, pAgendamentorsId, "", Nothing, "", 0L, "", "")
                    ' Links the sent mail to the schedule as a distributor-schedule notification
                    ' raised by the logged-in user.
                    objcommunication.SaveInspectionCommunicationFromOthers(pLoginUserid, pAgendamentorsId, "", Nothing, "D", "", communicationId, "", "L", Nothing, BLInspectionCommunication.NotificationFrom.BO_DISTRIBUTOR_SCHEDULE.ToString(), "E", 1, "")
                Else
                    ' A validation failure is only traced and reported as False. Nothing is sent
                    ' and no communication is saved.
                    WELMERIA.Utilities.Logger.TraceLog("Distributor EmailId : Distributor email id Invalid " & Convert.ToString(pDistributorEntityid), "")
                    Return False
                End If

                Return True
            Else
                ' Reached when the entity email is empty or Nothing, including when the
                ' distributor id was not positive.
                WELMERIA.Utilities.Logger.TraceLog("Distributor EmailId : Distributor email id is missing Distributor Id " & Convert.ToString(pDistributorEntityid), "")
                Return False
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

    End Function

    ''' <summary>
    ''' Checks whether an email addresses is in valid format or not.
    ''' </summary>
    Private Shared Function IsEmailAddressValid(email As String) As Boolean
        Dim rgx As Regex = New System.Text.RegularExpressions.Regex("^[\w!#$%&'*+\-/=?\^_`{|}~]+(\.[\w!#$%&'*+\-/=?\^_`{|}~]+)*@((([\-\w]+\.)+[a-zA-Z]{2,})|(([0-9]{1,3}\.){3}[0-9]{1,3}))\z")
        ' Match with both anchors means the whole string must fit the pattern. Leading or trailing
        ' spaces fail, which is why callers trim first.
        Return rgx.Match(email).Success
    End Function

#End Region

End Class
