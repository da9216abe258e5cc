' Carries one access level, made of an id, a description and a set of nullable Boolean permission
' flags, between the DLAccessLevel data layer and its callers. Reads go through GetData, which
' projects DormeVelAccessLevel rows into new instances and turns every NULL flag into False. The
' public readers then pick the operator that runs that query. Writes go the other way:
' SaveAccesslevels maps two lists into new entities for one batch call. InsertAccessLevel and
' UpdateAccessLevel first ask CheckDuplicationForAccessLevel about the description, and only then
' hand a mapped entity to the data layer. Deletes and logging are direct pass-throughs.
Imports BralaVex

''' <summary>
''' Only members marked DataMember are part of the serialized contract. A new flag needs that
''' attribute here, plus its entries in GetData and in both projections in SaveAccesslevels;
''' otherwise it is left out on whichever path lacks it.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class BLAccessLevel
    Inherits BaseBusiness

    ''' <summary>
    ''' Key of the access level. GetData fills it from the entity, and SaveAccesslevels copies it
    ''' unchanged into both new and updated entities. InsertAccessLevel and UpdateAccessLevel pass
    ''' it to the duplicate check together with the description. It is 0 until assigned.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbAccessLevelId As Integer '	=  AccessLevelId
    ''' <summary>
    ''' Free-text name of the level and the value the duplicate check compares. It has no
    ''' initializer, so it stays Nothing until set.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbDescription As String '	=  Description
    ''' <summary>
    ''' Every flag below is Boolean? with a False initializer, so an instance made with New starts
    ''' with each right denied rather than Nothing. DataContractSerializer builds objects without
    ''' running the constructor, so a flag absent from its payload stays Nothing. The save paths
    ''' read each flag through GetValueOrDefault(False), so such a Nothing is stored as False.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewEmpBasicDetails As Boolean? = False '	=  NewEmpBasicDetails
    ''' <summary>
    ''' Most flags come in New, Maintain and View groups per area. The code treats every flag
    ''' independently, so nothing here turns View on when New or Maintain is set, or the reverse.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainEmpBasicDetails As Boolean? = False '	=  MaintainEmpBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewEmpBasicDetails As Boolean? = False '	=  ViewEmpBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewEmpOtherDetails As Boolean? = False '	=  NewEmpOtherDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainEmpOtherDetails As Boolean? = False '	=  MaintainEmpOtherDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewEmpOtherDetails As Boolean? = False '	=  ViewEmpOtherDetails
    ''' <summary>
    ''' MaintainGeneratPwd and MaintainChangePwd have no New or View partner. Like every other flag,
    ''' each one is copied one-to-one in every mapping, with no link to the others.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainGeneratPwd As Boolean? = False '	=  MaintainGeneratPwd
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainChangePwd As Boolean? = False '	=  MaintainChangePwd
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewAccessLevel As Boolean? = False '	=  NewAccessLevel
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainAccessLevel As Boolean? = False '	=  MaintainAccessLevel
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewAccessLevel As Boolean? = False '	=  ViewAccessLevel
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewInternalTables As Boolean? = False '	=  NewInternalTables
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainInternalTables As Boolean? = False '	=  MaintainInternalTables
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewInternalTables As Boolean? = False '	=  ViewInternalTables
    ''' <summary>
    ''' Setup carries only Maintain and View flags, and the mappings copy exactly these two.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainSetup As Boolean? = False '	=  MaintainSetup
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewSetup As Boolean? = False '	=  ViewSetup
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewCenDeAgenda As Boolean? = False '	=  NewCenDeAgenda
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainCenDeAgenda As Boolean? = False '	=  MaintainCenDeAgenda
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewCenDeAgenda As Boolean? = False '	=  ViewCenDeAgenda
    ''' <summary>
    ''' ViewAllTechnico and, further down, dbViewClientProjects stand alone, with no New or Maintain
    ''' counterpart in this class or in the entity mappings.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewAllTechnico As Boolean? = False '	=  ViewAllTechnico
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewClientBasicDetails As Boolean? = False '	=  NewClientBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainClientBasicDetails As Boolean? = False '	=  MaintainClientBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewClientBasicDetails As Boolean? = False '	=  ViewClientBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewClientAddress As Boolean? = False '	=  NewClientAddress
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainClientAddress As Boolean? = False '	=  MaintainClientAddress
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewClientAddress As Boolean? = False '	=  ViewClientAddress
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewClientFollowups As Boolean? = False '	=  NewClientFollowups
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainClientFollowups As Boolean? = False '	=  MaintainClientFollowups
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewClientFollowups As Boolean? = False '	=  ViewClientFollowups
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewClientProjects As Boolean? = False '	=  ViewClientProjects
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewSrvConfig As Boolean? = False '	=  NewSrvConfig
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainSrvConfig As Boolean? = False '	=  MaintainSrvConfig
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewSrvConfig As Boolean? = False '	=  ViewSrvConfig
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewIMInbox As Boolean? = False '	=  NewIMInbox
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainIMInbox As Boolean? = False '	=  MaintainIMInbox
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewIMInbox As Boolean? = False '	=  ViewIMInbox
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewIMSendMsgs As Boolean? = False '	=  NewIMSendMsgs
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainIMSendMsgs As Boolean? = False '	=  MaintainIMSendMsgs
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewIMSendMsgs As Boolean? = False '	=  ViewIMSendMsgs
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewIMSentMsgs As Boolean? = False '	=  NewIMSentMsgs
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainIMSentMsgs As Boolean? = False '	=  MaintainIMSentMsgs
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewImSentMsgs As Boolean? = False '	=  ViewImSentMsgs
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewPDSBasicDetails As Boolean? = False '	=  NewPDSBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainPDSBasicDetails As Boolean? = False '	=  MaintainPDSBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewPDSBasicDetails As Boolean? = False '	=  ViewPDSBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewPDSAttachments As Boolean? = False '	=  NewPDSAttachments
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainPDSAttachments As Boolean? = False '	=  MaintainPDSAttachments
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewPDSAttachments As Boolean? = False '	=  ViewPDSAttachments
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewProjGeneralDetails As Boolean? = False '	=  NewProjGeneralDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainProjGeneralDetails As Boolean? = False '	=  MaintainProjGeneralDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewProjGeneralDetails As Boolean? = False '	=  ViewProjGeneralDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewProjObjects As Boolean? = False '	=  NewProjObjects
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainProjObjects As Boolean? = False '	=  MaintainProjObjects
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewProjObjects As Boolean? = False '	=  ViewProjObjects
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewProjDocuments As Boolean? = False '	=  NewProjDocuments
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainProjDocuments As Boolean? = False '	=  MaintainProjDocuments
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewProjDocuments As Boolean? = False '	=  ViewProjDocuments
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewProjRelBasicDetails As Boolean? = False '	=  NewProjRelBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainProjRelBasicDetails As Boolean? = False '	=  MaintainProjRelBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewProjRelBasicDetails As Boolean? = False '	=  ViewProjRelBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewProjRelSubReports As Boolean? = False '	=  NewProjRelSubReports
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainProjRelSubReports As Boolean? = False '	=  MaintainProjRelSubReports
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewProjRelSubReports As Boolean? = False '	=  ViewProjRelSubReports
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewProjFollowups As Boolean? = False '	=  NewProjFollowups
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainProjFollowups As Boolean? = False '	=  MaintainProjFollowups
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewProjFollowups As Boolean? = False '	=  ViewProjFollowups
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewProjServices As Boolean? = False '	=  NewProjServices
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainProjServices As Boolean? = False '	=  MaintainProjServices
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewProjServices As Boolean? = False '	=  ViewProjServices
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewProjSummary As Boolean? = False '	=  NewProjSummary
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainProjSummary As Boolean? = False '	=  MaintainProjSummary
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewProjSummary As Boolean? = False '	=  ViewProjSummary
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewRelRTBasicDetails As Boolean? = False '	=  NewRelRTBasicDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainRelRTBasicDetails As Boolean? = False '	=  MaintainRelRTBasicDetails
    ''' <summary>
    ''' This spelling, like dbviewProjMessage below, matches the entity member it maps to.
    ''' DataMember without a Name serializes under the property name, so renaming either one changes
    ''' the serialized member name and means editing GetData and both SaveAccesslevels projections.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewRelRTBasciDetails As Boolean? = False '	=  ViewRelRTBasciDetails
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewRelRTVersions As Boolean? = False '	=  NewRelRTVersions
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainRelRTVersions As Boolean? = False '	=  MaintainRelRTVersions
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewRelRTVersions As Boolean? = False '	=  ViewRelRTVersions
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewRelRelMapping As Boolean? = False '	=  NewRelRelMapping
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainRelRelMapping As Boolean? = False '	=  MaintainRelRelMapping
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewRelRelMapping As Boolean? = False '	=  ViewRelRelMapping
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbNewRelRelApproval As Boolean? = False '	=  NewRelRelApproval
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbMaintainRelRelApproval As Boolean? = False '	=  MaintainRelRelApproval
    <System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbViewRelRelApproval As Boolean? = False '	=  ViewRelRelApproval
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbNewProjMessage As Boolean? = False '	=  NewProjMessage
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbMaintainProjMessage As Boolean? = False '	=  MaintainProjMessage
    ''' <summary>
    ''' The lower-case start matches the entity's viewProjMessage member used in each mapping.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property dbviewProjMessage As Boolean? = False '	=  viewProjMessage
    ''' <summary>
    ''' From here on the flags are written on one line with their attribute, but they are handled
    ''' exactly like those above, including the False initializer and an entry in every mapping.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>Public Property dbNewProjServiceStatus As Boolean? = False
    <System.Runtime.Serialization.DataMemberAttribute()>Public Property dbMaintainProjServiceStatus As Boolean? = False
    <System.Runtime.Serialization.DataMemberAttribute()>Public Property dbViewProjServiceStatus As Boolean? = False
    ''' <summary>
    ''' The ProjHistory flags close the list. They also sit last in GetData and in both
    ''' SaveAccesslevels projections, so keeping the same order in all four places makes a missing
    ''' entry easy to spot.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>Public Property dbNewProjHistory As Boolean? = False
    <System.Runtime.Serialization.DataMemberAttribute()> Public Property dbMaintainProjHistory As Boolean? = False
    <System.Runtime.Serialization.DataMemberAttribute()> Public Property dbViewProjHistory As Boolean? = False

#Region "Methods"

#Region "Retrieve"
    ''' <summary>
    ''' Gets All data model
    ''' </summary>
    Public Shared Function GetAllAccessLevels() As List(Of BLAccessLevel)
        ' ToList runs the composed query at once, so the caller gets a materialized list rather
        ' than a deferred query. An empty table gives an empty list, not Nothing.
        Return GetData(DLAccessLevel.GetAllAccessLevels()).ToList
    End Function

    ''' <summary>
    ''' Takes the id as Int64 and returns a list rather than a single object. Every row
    ''' DLAccessLevel.GetAccessLevel yields for the id is mapped, so an id with no row gives an
    ''' empty list.
    ''' </summary>
    Public Shared Function GetAccessLevel(AccessLevelid As Int64) As List(Of BLAccessLevel)
        Return GetData(DLAccessLevel.GetAccessLevel(AccessLevelid)).ToList
    End Function

    ''' <summary>
    ''' Builds the projection only. As an IQueryable it is not executed here, and each public caller
    ''' chooses the operator that runs it: ToList for the list readers, FirstOrDefault for
    ''' GetAccessLevelData.
    ''' </summary>
    Private Shared Function GetData(query As IQueryable(Of DormeVelAccessLevel)) As IQueryable(Of BLAccessLevel)
        ' Each entity flag is read with GetValueOrDefault(False), so a NULL column arrives as
        ' False. For example, a row with NewEmpBasicDetails NULL and ViewEmpBasicDetails True
        ' yields dbNewEmpBasicDetails = False and dbViewEmpBasicDetails = True. Id and Description
        ' are copied as they are, so a NULL description stays Nothing.
        Dim data = From a In query
                   Select New BLAccessLevel With {
                   .dbAccessLevelId = a.AccessLevelId,
                   .dbDescription = a.Description,
                   .dbNewEmpBasicDetails = a.NewEmpBasicDetails.GetValueOrDefault(False),
                   .dbMaintainEmpBasicDetails = a.MaintainEmpBasicDetails.GetValueOrDefault(False),
                   .dbViewEmpBasicDetails = a.ViewEmpBasicDetails.GetValueOrDefault(False),
                   .dbNewEmpOtherDetails = a.NewEmpOtherDetails.GetValueOrDefault(False),
                   .dbMaintainEmpOtherDetails = a.MaintainEmpOtherDetails.GetValueOrDefault(False),
                   .dbViewEmpOtherDetails = a.ViewEmpOtherDetails.GetValueOrDefault(False),
                   .dbMaintainGeneratPwd = a.MaintainGeneratPwd.GetValueOrDefault(False),
                   .dbMaintainChangePwd = a.MaintainChangePwd.GetValueOrDefault(False),
                   .dbNewAccessLevel = a.NewAccessLevel.GetValueOrDefault(False),
                   .dbMaintainAccessLevel = a.MaintainAccessLevel.GetValueOrDefault(False),
                   .dbViewAccessLevel = a.ViewAccessLevel.GetValueOrDefault(False),
                   .dbNewInternalTables = a.NewInternalTables.GetValueOrDefault(False),
                   .dbMaintainInternalTables = a.MaintainInternalTables.GetValueOrDefault(False),
                   .dbViewInternalTables = a.ViewInternalTables.GetValueOrDefault(False),
                   .dbMaintainSetup = a.MaintainSetup.GetValueOrDefault(False),
                   .dbViewSetup = a.ViewSetup.GetValueOrDefault(False),
                   .dbNewCenDeAgenda = a.NewCenDeAgenda.GetValueOrDefault(False),
                   .dbMaintainCenDeAgenda = a.MaintainCenDeAgenda.GetValueOrDefault(False),
                   .dbViewCenDeAgenda = a.ViewCenDeAgenda.GetValueOrDefault(False),
                   .dbViewAllTechnico = a.ViewAllTechnico.GetValueOrDefault(False),
                   .dbNewClientBasicDetails = a.NewClientBasicDetails.GetValueOrDefault(False),
                   .dbMaintainClientBasicDetails = a.MaintainClientBasicDetails.GetValueOrDefault(False),
                   .dbViewClientBasicDetails = a.ViewClientBasicDetails.GetValueOrDefault(False),
                   .dbNewClientAddress = a.NewClientAddress.GetValueOrDefault(False),
                   .dbMaintainClientAddress = a.MaintainClientAddress.GetValueOrDefault(False),
                   .dbViewClientAddress = a.ViewClientAddress.GetValueOrDefault(False),
                   .dbNewClientFollowups = a.NewClientFollowups.GetValueOrDefault(False),
                   .dbMaintainClientFollowups = a.MaintainClientFollowups.GetValueOrDefault(False),
                   .dbViewClientFollowups = a.ViewClientFollowups.GetValueOrDefault(False),
                   .dbViewClientProjects = a.ViewClientProjects.GetValueOrDefault(False),
                   .dbNewSrvConfig = a.NewSrvConfig.GetValueOrDefault(False),
                   .dbMaintainSrvConfig = a.MaintainSrvConfig.GetValueOrDefault(False),
                   .dbViewSrvConfig = a.ViewSrvConfig.GetValueOrDefault(False),
                   .dbNewIMInbox = a.NewIMInbox.GetValueOrDefault(False),
                   .dbMaintainIMInbox = a.MaintainIMInbox.GetValueOrDefault(False),
                   .dbViewIMInbox = a.ViewIMInbox.GetValueOrDefault(False),
                   .dbNewIMSendMsgs = a.NewIMSendMsgs.GetValueOrDefault(False),
                   .dbMaintainIMSendMsgs = a.MaintainIMSendMsgs.GetValueOrDefault(False),
                   .dbViewIMSendMsgs = a.ViewIMSendMsgs.GetValueOrDefault(False),
                   .dbNewIMSentMsgs = a.NewIMSentMsgs.GetValueOrDefault(False),
                   .dbMaintainIMSentMsgs = a.MaintainIMSentMsgs.GetValueOrDefault(False),
                   .dbViewImSentMsgs = a.ViewImSentMsgs.GetValueOrDefault(False),
                   .dbNewPDSBasicDetails = a.NewPDSBasicDetails.GetValueOrDefault(False),
                   .dbMaintainPDSBasicDetails = a.MaintainPDSBasicDetails.GetValueOrDefault(False),
                   .dbViewPDSBasicDetails = a.ViewPDSBasicDetails.GetValueOrDefault(False),
                   .dbNewPDSAttachments = a.NewPDSAttachments.GetValueOrDefault(False),
                   .dbMaintainPDSAttachments = a.MaintainPDSAttachments.GetValueOrDefault(False),
                   .dbViewPDSAttachments = a.ViewPDSAttachments.GetValueOrDefault(False),
                   .dbNewProjGeneralDetails = a.NewProjGeneralDetails.GetValueOrDefault(False),
                   .dbMaintainProjGeneralDetails = a.MaintainProjGeneralDetails.GetValueOrDefault(False),
                   .dbViewProjGeneralDetails = a.ViewProjGeneralDetails.GetValueOrDefault(False),
                   .dbNewProjObjects = a.NewProjObjects.GetValueOrDefault(False),
                   .dbMaintainProjObjects = a.MaintainProjObjects.GetValueOrDefault(False),
                   .dbViewProjObjects = a.ViewProjObjects.GetValueOrDefault(False),
                   .dbNewProjDocuments = a.NewProjDocuments.GetValueOrDefault(False),
                   .dbMaintainProjDocuments = a.MaintainProjDocuments.GetValueOrDefault(False),
                   .dbViewProjDocuments = a.ViewProjDocuments.GetValueOrDefault(False),
                   .dbNewProjRelBasicDetails = a.NewProjRelBasicDetails.GetValueOrDefault(False),
                   .dbMaintainProjRelBasicDetails = a.MaintainProjRelBasicDetails.GetValueOrDefault(False),
                   .dbViewProjRelBasicDetails = a.ViewProjRelBasicDetails.GetValueOrDefault(False),
                   .dbNewProjRelSubReports = a.NewProjRelSubReports.GetValueOrDefault(False),
                   .dbMaintainProjRelSubReports = a.MaintainProjRelSubReports.GetValueOrDefault(False),
                   .dbViewProjRelSubReports = a.ViewProjRelSubReports.GetValueOrDefault(False),
                   .dbNewProjFollowups = a.NewProjFollowups.GetValueOrDefault(False),
                   .dbMaintainProjFollowups = a.MaintainProjFollowups.GetValueOrDefault(False),
                   .dbViewProjFollowups = a.ViewProjFollowups.GetValueOrDefault(False),
                   .dbNewProjServices = a.NewProjServices.GetValueOrDefault(False),
                   .dbMaintainProjServices = a.MaintainProjServices.GetValueOrDefault(False),
                   .dbViewProjServices = a.ViewProjServices.GetValueOrDefault(False),
                   .dbNewProjSummary = a.NewProjSummary.GetValueOrDefault(False),
                   .dbMaintainProjSummary = a.MaintainProjSummary.GetValueOrDefault(False),
                   .dbViewProjSummary = a.ViewProjSummary.GetValueOrDefault(False),
                   .dbNewRelRTBasicDetails = a.NewRelRTBasicDetails.GetValueOrDefault(False),
                   .dbMaintainRelRTBasicDetails = a.MaintainRelRTBasicDetails.GetValueOrDefault(False),
                   .dbViewRelRTBasciDetails = a.ViewRelRTBasciDetails.GetValueOrDefault(False),
                   .dbNewRelRTVersions = a.NewRelRTVersions.GetValueOrDefault(False),
                   .dbMaintainRelRTVersions = a.MaintainRelRTVersions.GetValueOrDefault(False),
                   .dbViewRelRTVersions = a.ViewRelRTVersions.GetValueOrDefault(False),
                   .dbNewRelRelMapping = a.NewRelRelMapping.GetValueOrDefault(False),
                   .dbMaintainRelRelMapping = a.MaintainRelRelMapping.GetValueOrDefault(False),
                   .dbViewRelRelMapping = a.ViewRelRelMapping.GetValueOrDefault(False),
                   .dbNewRelRelApproval = a.NewRelRelApproval.GetValueOrDefault(False),
                   .dbMaintainRelRelApproval = a.MaintainRelRelApproval.GetValueOrDefault(False),
                   .dbViewRelRelApproval = a.ViewRelRelApproval.GetValueOrDefault(False),
                   .dbNewProjMessage = a.NewProjMessage.GetValueOrDefault(False),
                   .dbMaintainProjMessage = a.MaintainProjMessage.GetValueOrDefault(False),
                   .dbviewProjMessage = a.viewProjMessage.GetValueOrDefault(False),
                   .dbNewProjServiceStatus = a.NewProjServiceStatus.GetValueOrDefault(False),
                   .dbMaintainProjServiceStatus = a.MaintainProjServiceStatus.GetValueOrDefault(False),
                   .dbViewProjServiceStatus = a.ViewProjServiceStatus.GetValueOrDefault(False),
                   .dbNewProjHistory = a.NewProjHistory.GetValueOrDefault(False),
                   .dbMaintainProjHistory = a.MaintainProjHistory.GetValueOrDefault(False),
                   .dbViewProjHistory = a.ViewProjHistory.GetValueOrDefault(False)
               }
        ' Returned unexecuted. Enumeration happens in the caller, so an error from the data source
        ' surfaces there, not inside this method.
        Return data
    End Function

    ''' <summary>
    ''' enterpriseId defaults to 0 when omitted. Both ids pass to the data layer as given, and this
    ''' class attaches no meaning of its own to an enterpriseId of 0.
    ''' </summary>
    Public Shared Function GetAccessLevelData(employeeID As Int32, Optional enterpriseId As Integer = 0) As BLAccessLevel
        ' FirstOrDefault returns Nothing when the employee has no matching row, so callers must
        ' check for Nothing before reading any flag. When there are several rows it keeps
        ' whichever comes first, since no ordering is applied here.
        Return GetData(DLAccessLevel.GetAccessLevelData(employeeID, enterpriseId)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Shared and returning String, unlike the instance DeleteAccessLevel further down, which takes
    ''' an Integer and returns Int64. Each forwards to its own data-layer method and returns that
    ''' method's result unchanged.
    ''' </summary>
    Public Shared Function DeleteAccessLevels(AccessLevelId As Int64) As String
        Return DLAccessLevel.DeleteAccessLevels(AccessLevelId)
    End Function

    ''' <summary>
    ''' Declared without an As clause, so the result is Object. On success it is whatever
    ''' DLAccessLevel.SaveAccesslevel returns; on any exception it is the Boolean False.
    ''' </summary>
    Public Function SaveAccesslevels(ByVal lstNewAccesslevels As List(Of BLAccessLevel), ByVal lstUpdatedAccesslevles As List(Of BLAccessLevel))
        ' Both target lists start empty, so a side with no items still reaches the data layer as
        ' an empty list rather than Nothing.
        Dim newExcesstools As New List(Of DormeVelAccessLevel)
        Dim newUpdatedexcesstools As New List(Of DormeVelAccessLevel)
        ' The Try covers both projections as well as the save. A Nothing list (whose Count
        ' throws), a Nothing element inside a list, or a failure in the data layer all end in the
        ' Catch below.
        Try

            ' Skipping the projection for an empty list gives the same result as running it: an
            ' empty list.
            If lstNewAccesslevels.Count > 0 Then
                ' Each flag is read with GetValueOrDefault(False), so a Nothing in the business
                ' object is stored as False; for example, dbNewEmpBasicDetails = Nothing becomes
                ' NewEmpBasicDetails = False. AccessLevelId and Description are copied unchanged,
                ' so the id of a new item reaches the data layer exactly as the caller set it.
                newExcesstools = (From sm In lstNewAccesslevels
                 Select New DormeVelAccessLevel With {
                .AccessLevelId = sm.dbAccessLevelId,
                .Description = sm.dbDescription,
                .NewEmpBasicDetails = sm.dbNewEmpBasicDetails.GetValueOrDefault(False),
                .MaintainEmpBasicDetails = sm.dbMaintainEmpBasicDetails.GetValueOrDefault(False),
                .ViewEmpBasicDetails = sm.dbViewEmpBasicDetails.GetValueOrDefault(False),
                .NewEmpOtherDetails = sm.dbNewEmpOtherDetails.GetValueOrDefault(False),
                .MaintainEmpOtherDetails = sm.dbMaintainEmpOtherDetails.GetValueOrDefault(False),
                .ViewEmpOtherDetails = sm.dbViewEmpOtherDetails.GetValueOrDefault(False),
                .MaintainGeneratPwd = sm.dbMaintainGeneratPwd.GetValueOrDefault(False),
                .MaintainChangePwd = sm.dbMaintainChangePwd.GetValueOrDefault(False),
                .NewAccessLevel = sm.dbNewAccessLevel.GetValueOrDefault(False),
                .MaintainAccessLevel = sm.dbMaintainAccessLevel.GetValueOrDefault(False),
                .ViewAccessLevel = sm.dbViewAccessLevel.GetValueOrDefault(False),
                .NewInternalTables = sm.dbNewInternalTables.GetValueOrDefault(False),
                .MaintainInternalTables = sm.dbMaintainInternalTables.GetValueOrDefault(False),
                .ViewInternalTables = sm.dbViewInternalTables.GetValueOrDefault(False),
                .MaintainSetup = sm.dbMaintainSetup.GetValueOrDefault(False),
                .ViewSetup = sm.dbViewSetup.GetValueOrDefault(False),
                .NewCenDeAgenda = sm.dbNewCenDeAgenda.GetValueOrDefault(False),
                .MaintainCenDeAgenda = sm.dbMaintainCenDeAgenda.GetValueOrDefault(False),
                .ViewCenDeAgenda = sm.dbViewCenDeAgenda.GetValueOrDefault(False),
                .ViewAllTechnico = sm.dbViewAllTechnico.GetValueOrDefault(False),
                .NewClientBasicDetails = sm.dbNewClientBasicDetails.GetValueOrDefault(False),
                .MaintainClientBasicDetails = sm.dbMaintainClientBasicDetails.GetValueOrDefault(False),
                .ViewClientBasicDetails = sm.dbViewClientBasicDetails.GetValueOrDefault(False),
                .NewClientAddress = sm.dbNewClientAddress.GetValueOrDefault(False),
                .MaintainClientAddress = sm.dbMaintainClientAddress.GetValueOrDefault(False),
                .ViewClientAddress = sm.dbViewClientAddress.GetValueOrDefault(False),
                .NewClientFollowups = sm.dbNewClientFollowups.GetValueOrDefault(False),
                .MaintainClientFollowups = sm.dbMaintainClientFollowups.GetValueOrDefault(False),
                .ViewClientFollowups = sm.dbViewClientFollowups.GetValueOrDefault(False),
                .ViewClientProjects = sm.dbViewClientProjects.GetValueOrDefault(False),
                .NewSrvConfig = sm.dbNewSrvConfig.GetValueOrDefault(False),
                .MaintainSrvConfig = sm.dbMaintainSrvConfig.GetValueOrDefault(False),
                .ViewSrvConfig = sm.dbViewSrvConfig.GetValueOrDefault(False),
                .NewIMInbox = sm.dbNewIMInbox.GetValueOrDefault(False),
                .MaintainIMInbox = sm.dbMaintainIMInbox.GetValueOrDefault(False),
                .ViewIMInbox = sm.dbViewIMInbox.GetValueOrDefault(False),
                .NewIMSendMsgs = sm.dbNewIMSendMsgs.GetValueOrDefault(False),
                .MaintainIMSendMsgs = sm.dbMaintainIMSendMsgs.GetValueOrDefault(False),
                .ViewIMSendMsgs = sm.dbViewIMSendMsgs.GetValueOrDefault(False),
                .NewIMSentMsgs = sm.dbNewIMSentMsgs.GetValueOrDefault(False),
                .MaintainIMSentMsgs = sm.dbMaintainIMSentMsgs.GetValueOrDefault(False),
                .ViewImSentMsgs = sm.dbViewImSentMsgs.GetValueOrDefault(False),
                 .NewPDSBasicDetails = sm.dbNewPDSBasicDetails.GetValueOrDefault(False),
                 .MaintainPDSBasicDetails = sm.dbMaintainPDSBasicDetails.GetValueOrDefault(False),
                 .ViewPDSBasicDetails = sm.dbViewPDSBasicDetails.GetValueOrDefault(False),
                .NewPDSAttachments = sm.dbNewPDSAttachments.GetValueOrDefault(False),
                .MaintainPDSAttachments = sm.dbMaintainPDSAttachments.GetValueOrDefault(False),
                .ViewPDSAttachments = sm.dbViewPDSAttachments.GetValueOrDefault(False),
                .NewProjGeneralDetails = sm.dbNewProjGeneralDetails.GetValueOrDefault(False),
                .MaintainProjGeneralDetails = sm.dbMaintainProjGeneralDetails.GetValueOrDefault(False),
                .ViewProjGeneralDetails = sm.dbViewProjGeneralDetails.GetValueOrDefault(False),
                .NewProjObjects = sm.dbNewProjObjects.GetValueOrDefault(False),
                .MaintainProjObjects = sm.dbMaintainProjObjects.GetValueOrDefault(False),
                .ViewProjObjects = sm.dbViewProjObjects.GetValueOrDefault(False),
                .NewProjDocuments = sm.dbNewProjDocuments.GetValueOrDefault(False),
                .MaintainProjDocuments = sm.dbMaintainProjDocuments.GetValueOrDefault(False),
                .ViewProjDocuments = sm.dbViewProjDocuments.GetValueOrDefault(False),
                .NewProjRelBasicDetails = sm.dbNewProjRelBasicDetails.GetValueOrDefault(False),
                .MaintainProjRelBasicDetails = sm.dbMaintainProjRelBasicDetails.GetValueOrDefault(False),
                .ViewProjRelBasicDetails = sm.dbViewProjRelBasicDetails.GetValueOrDefault(False),
                .NewProjRelSubReports = sm.dbNewProjRelSubReports.GetValueOrDefault(False),
                .MaintainProjRelSubReports = sm.dbMaintainProjRelSubReports.GetValueOrDefault(False),
                .ViewProjRelSubReports = sm.dbViewProjRelSubReports.GetValueOrDefault(False),
                .NewProjFollowups = sm.dbNewProjFollowups.GetValueOrDefault(False),
                .MaintainProjFollowups = sm.dbMaintainProjFollowups.GetValueOrDefault(False),
                .ViewProjFollowups = sm.dbViewProjFollowups.GetValueOrDefault(False),
                .NewProjServices = sm.dbNewProjServices.GetValueOrDefault(False),
                .MaintainProjServices = sm.dbMaintainProjServices.GetValueOrDefault(False),
                .ViewProjServices = sm.dbViewProjServices.GetValueOrDefault(False),
                .NewProjSummary = sm.dbNewProjSummary.GetValueOrDefault(False),
                .MaintainProjSummary = sm.dbMaintainProjSummary.GetValueOrDefault(False),
                .ViewProjSummary = sm.dbViewProjSummary.GetValueOrDefault(False),
                .NewRelRTBasicDetails = sm.dbNewRelRTBasicDetails.GetValueOrDefault(False),
                .MaintainRelRTBasicDetails = sm.dbMaintainRelRTBasicDetails.GetValueOrDefault(False),
                .ViewRelRTBasciDetails = sm.dbViewRelRTBasciDetails.GetValueOrDefault(False),
                .NewRelRTVersions = sm.dbNewRelRTVersions.GetValueOrDefault(False),
                .MaintainRelRTVersions = sm.dbMaintainRelRTVersions.GetValueOrDefault(False),
                .ViewRelRTVersions = sm.dbViewRelRTVersions.GetValueOrDefault(False),
                .NewRelRelMapping = sm.dbNewRelRelMapping.GetValueOrDefault(False),
                .MaintainRelRelMapping = sm.dbMaintainRelRelMapping.GetValueOrDefault(False),
                .ViewRelRelMapping = sm.dbViewRelRelMapping.GetValueOrDefault(False),
                .NewRelRelApproval = sm.dbNewRelRelApproval.GetValueOrDefault(False),
                .MaintainRelRelApproval = sm.dbMaintainRelRelApproval.GetValueOrDefault(False),
                .ViewRelRelApproval = sm.dbViewRelRelApproval.GetValueOrDefault(False),
                .NewProjMessage = sm.dbNewProjMessage.GetValueOrDefault(False),
                .MaintainProjMessage = sm.dbMaintainProjMessage.GetValueOrDefault(False),
                .viewProjMessage = sm.dbviewProjMessage.GetValueOrDefault(False),
                .NewProjServiceStatus = sm.dbNewProjServiceStatus.GetValueOrDefault(False),
                .MaintainProjServiceStatus = sm.dbMaintainProjServiceStatus.GetValueOrDefault(False),
                .ViewProjServiceStatus = sm.dbViewProjServiceStatus.GetValueOrDefault(False),
                .NewProjHistory = sm.dbNewProjHistory.GetValueOrDefault(False),
                .MaintainProjHistory = sm.dbMaintainProjHistory.GetValueOrDefault(False),
                .ViewProjHistory = sm.dbViewProjHistory.GetValueOrDefault(False)
                                 }).ToList()

            End If
            ' Uses the same projection as for new items, kept identical field for field. A flag
            ' added to one block but not the other would be saved on only one of the two paths.
            If lstUpdatedAccesslevles.Count > 0 Then
                ' ToList runs the projection here, inside the Try, so an exception thrown while
                ' mapping is caught rather than surfacing later inside the data layer.
                newUpdatedexcesstools = (From sm In lstUpdatedAccesslevles
                 Select New DormeVelAccessLevel With {
                .AccessLevelId = sm.dbAccessLevelId,
                .Description = sm.dbDescription,
                .NewEmpBasicDetails = sm.dbNewEmpBasicDetails.GetValueOrDefault(False),
                .MaintainEmpBasicDetails = sm.dbMaintainEmpBasicDetails.GetValueOrDefault(False),
                .ViewEmpBasicDetails = sm.dbViewEmpBasicDetails.GetValueOrDefault(False),
                .NewEmpOtherDetails = sm.dbNewEmpOtherDetails.GetValueOrDefault(False),
                .MaintainEmpOtherDetails = sm.dbMaintainEmpOtherDetails.GetValueOrDefault(False),
                .ViewEmpOtherDetails = sm.dbViewEmpOtherDetails.GetValueOrDefault(False),
                .MaintainGeneratPwd = sm.dbMaintainGeneratPwd.GetValueOrDefault(False),
                .MaintainChangePwd = sm.dbMaintainChangePwd.GetValueOrDefault(False),
                .NewAccessLevel = sm.dbNewAccessLevel.GetValueOrDefault(False),
                .MaintainAccessLevel = sm.dbMaintainAccessLevel.GetValueOrDefault(False),
                .ViewAccessLevel = sm.dbViewAccessLevel.GetValueOrDefault(False),
                .NewInternalTables = sm.dbNewInternalTables.GetValueOrDefault(False),
                .MaintainInternalTables = sm.dbMaintainInternalTables.GetValueOrDefault(False),
                .ViewInternalTables = sm.dbViewInternalTables.GetValueOrDefault(False),
                .MaintainSetup = sm.dbMaintainSetup.GetValueOrDefault(False),
                .ViewSetup = sm.dbViewSetup.GetValueOrDefault(False),
                .NewCenDeAgenda = sm.dbNewCenDeAgenda.GetValueOrDefault(False),
                .MaintainCenDeAgenda = sm.dbMaintainCenDeAgenda.GetValueOrDefault(False),
                .ViewCenDeAgenda = sm.dbViewCenDeAgenda.GetValueOrDefault(False),
                .ViewAllTechnico = sm.dbViewAllTechnico.GetValueOrDefault(False),
                .NewClientBasicDetails = sm.dbNewClientBasicDetails.GetValueOrDefault(False),
                .MaintainClientBasicDetails = sm.dbMaintainClientBasicDetails.GetValueOrDefault(False),
                .ViewClientBasicDetails = sm.dbViewClientBasicDetails.GetValueOrDefault(False),
                .NewClientAddress = sm.dbNewClientAddress.GetValueOrDefault(False),
                .MaintainClientAddress = sm.dbMaintainClientAddress.GetValueOrDefault(False),
                .ViewClientAddress = sm.dbViewClientAddress.GetValueOrDefault(False),
                .NewClientFollowups = sm.dbNewClientFollowups.GetValueOrDefault(False),
                .MaintainClientFollowups = sm.dbMaintainClientFollowups.GetValueOrDefault(False),
                .ViewClientFollowups = sm.dbViewClientFollowups.GetValueOrDefault(False),
                .ViewClientProjects = sm.dbViewClientProjects.GetValueOrDefault(False),
                .NewSrvConfig = sm.dbNewSrvConfig.GetValueOrDefault(False),
                .MaintainSrvConfig = sm.dbMaintainSrvConfig.GetValueOrDefault(False),
                .ViewSrvConfig = sm.dbViewSrvConfig.GetValueOrDefault(False),
                .NewIMInbox = sm.dbNewIMInbox.GetValueOrDefault(False),
                .MaintainIMInbox = sm.dbMaintainIMInbox.GetValueOrDefault(False),
                .ViewIMInbox = sm.dbViewIMInbox.GetValueOrDefault(False),
                .NewIMSendMsgs = sm.dbNewIMSendMsgs.GetValueOrDefault(False),
                .MaintainIMSendMsgs = sm.dbMaintainIMSendMsgs.GetValueOrDefault(False),
                .ViewIMSendMsgs = sm.dbViewIMSendMsgs.GetValueOrDefault(False),
                .NewIMSentMsgs = sm.dbNewIMSentMsgs.GetValueOrDefault(False),
                .MaintainIMSentMsgs = sm.dbMaintainIMSentMsgs.GetValueOrDefault(False),
                .ViewImSentMsgs = sm.dbViewImSentMsgs.GetValueOrDefault(False),
                 .NewPDSBasicDetails = sm.dbNewPDSBasicDetails.GetValueOrDefault(False),
                 .MaintainPDSBasicDetails = sm.dbMaintainPDSBasicDetails.GetValueOrDefault(False),
                 .ViewPDSBasicDetails = sm.dbViewPDSBasicDetails.GetValueOrDefault(False),
                .NewPDSAttachments = sm.dbNewPDSAttachments.GetValueOrDefault(False),
                .MaintainPDSAttachments = sm.dbMaintainPDSAttachments.GetValueOrDefault(False),
                .ViewPDSAttachments = sm.dbViewPDSAttachments.GetValueOrDefault(False),
                .NewProjGeneralDetails = sm.dbNewProjGeneralDetails.GetValueOrDefault(False),
                .MaintainProjGeneralDetails = sm.dbMaintainProjGeneralDetails.GetValueOrDefault(False),
                .ViewProjGeneralDetails = sm.dbViewProjGeneralDetails.GetValueOrDefault(False),
                .NewProjObjects = sm.dbNewProjObjects.GetValueOrDefault(False),
                .MaintainProjObjects = sm.dbMaintainProjObjects.GetValueOrDefault(False),
                .ViewProjObjects = sm.dbViewProjObjects.GetValueOrDefault(False),
                .NewProjDocuments = sm.dbNewProjDocuments.GetValueOrDefault(False),
                .MaintainProjDocuments = sm.dbMaintainProjDocuments.GetValueOrDefault(False),
                .ViewProjDocuments = sm.dbViewProjDocuments.GetValueOrDefault(False),
                .NewProjRelBasicDetails = sm.dbNewProjRelBasicDetails.GetValueOrDefault(False),
                .MaintainProjRelBasicDetails = sm.dbMaintainProjRelBasicDetails.GetValueOrDefault(False),
                .ViewProjRelBasicDetails = sm.dbViewProjRelBasicDetails.GetValueOrDefault(False),
                .NewProjRelSubReports = sm.dbNewProjRelSubReports.GetValueOrDefault(False),
                .MaintainProjRelSubReports = sm.dbMaintainProjRelSubReports.GetValueOrDefault(False),
                .ViewProjRelSubReports = sm.dbViewProjRelSubReports.GetValueOrDefault(False),
                .NewProjFollowups = sm.dbNewProjFollowups.GetValueOrDefault(False),
                .MaintainProjFollowups = sm.dbMaintainProjFollowups.GetValueOrDefault(False),
                .ViewProjFollowups = sm.dbViewProjFollowups.GetValueOrDefault(False),
                .NewProjServices = sm.dbNewProjServices.GetValueOrDefault(False),
                .MaintainProjServices = sm.dbMaintainProjServices.GetValueOrDefault(False),
                .ViewProjServices = sm.dbViewProjServices.GetValueOrDefault(False),
                .NewProjSummary = sm.dbNewProjSummary.GetValueOrDefault(False),
                .MaintainProjSummary = sm.dbMaintainProjSummary.GetValueOrDefault(False),
                .ViewProjSummary = sm.dbViewProjSummary.GetValueOrDefault(False),
                .NewRelRTBasicDetails = sm.dbNewRelRTBasicDetails.GetValueOrDefault(False),
                .MaintainRelRTBasicDetails = sm.dbMaintainRelRTBasicDetails.GetValueOrDefault(False),
                .ViewRelRTBasciDetails = sm.dbViewRelRTBasciDetails.GetValueOrDefault(False),
                .NewRelRTVersions = sm.dbNewRelRTVersions.GetValueOrDefault(False),
                .MaintainRelRTVersions = sm.dbMaintainRelRTVersions.GetValueOrDefault(False),
                .ViewRelRTVersions = sm.dbViewRelRTVersions.GetValueOrDefault(False),
                .NewRelRelMapping = sm.dbNewRelRelMapping.GetValueOrDefault(False),
                .MaintainRelRelMapping = sm.dbMaintainRelRelMapping.GetValueOrDefault(False),
                .ViewRelRelMapping = sm.dbViewRelRelMapping.GetValueOrDefault(False),
                .NewRelRelApproval = sm.dbNewRelRelApproval.GetValueOrDefault(False),
                .MaintainRelRelApproval = sm.dbMaintainRelRelApproval.GetValueOrDefault(False),
                .ViewRelRelApproval = sm.dbViewRelRelApproval.GetValueOrDefault(False),
                .NewProjMessage = sm.dbNewProjMessage.GetValueOrDefault(False),
                .MaintainProjMessage = sm.dbMaintainProjMessage.GetValueOrDefault(False),
                .viewProjMessage = sm.dbviewProjMessage.GetValueOrDefault(False),
                .NewProjServiceStatus = sm.dbNewProjServiceStatus.GetValueOrDefault(False),
                .MaintainProjServiceStatus = sm.dbMaintainProjServiceStatus.GetValueOrDefault(False),
                .ViewProjServiceStatus = sm.dbViewProjServiceStatus.GetValueOrDefault(False),
                .NewProjHistory = sm.dbNewProjHistory.GetValueOrDefault(False),
                .MaintainProjHistory = sm.dbMaintainProjHistory.GetValueOrDefault(False),
                .ViewProjHistory = sm.dbViewProjHistory.GetValueOrDefault(False)
                                 }).ToList()

            End If
            ' New and updated entities go to the data layer in one call, in that argument order.
            ' Separating inserts from updates is left to DLAccessLevel.SaveAccesslevel.
            Return DLAccessLevel.SaveAccesslevel(newExcesstools, newUpdatedexcesstools)
        Catch ex As Exception
            ' The exception is discarded, so the only signal a caller gets is False in place of
            ' the data layer's result.
            Return False
        End Try
    End Function

#End Region


    ''' <summary>
    ''' Returns a list of BLAccessLevel for use in dropdowns
    ''' </summary>
    Public Shared Function GetAccessLevelsForDropDown() As List(Of BLAccessLevel)
        ' Queries the same source as GetAllAccessLevels but copies only Id and Description. Every
        ' flag keeps its False initializer, so these objects do not reflect the stored
        ' permissions.
        Return (From a In DLAccessLevel.GetAllAccessLevels()
               Select New BLAccessLevel With {
                   .dbAccessLevelId = a.AccessLevelId,
                   .dbDescription = a.Description
               }).ToList

    End Function
#Region "Add and Update AccessLevel"
    ''' <summary>
    ''' Returns the data layer's result for the insert and reports the outcome through messageKey:
    ''' "Added" when the description check passes, "Duplication" otherwise.
    ''' </summary>
    Public Function InsertAccessLevel(ByVal pEntity As BLAccessLevel, ByRef messageKey As String) As Int64

        Dim dataObject As New DormeVelAccessLevel
        ' The current id goes to the check together with the description. For an object built with
        ' New and no id set, that id is 0.
        Dim ExistingDescription As Integer = CheckDuplicationForAccessLevel(pEntity.dbDescription, pEntity.dbAccessLevelId)
        ' Only a result of exactly 0 counts as no clash. Any other value, negative included, takes
        ' the Duplication branch.
        If ExistingDescription = 0 Then
            ' Copies pEntity into the new entity before the insert. This call is the only thing
            ' that fills dataObject.
            MapToLinqEntity(pEntity, dataObject)
            ' Set before the data-layer call runs. This method has no Try, so an exception from
            ' the insert propagates to the caller.
            messageKey = "Added"
            Return DLAccessLevel.InsertAccessLevel(dataObject)
        Else
            ' No Return runs on this branch, so the function yields the Int64 default, 0, and
            ' nothing is written. messageKey, not the number, tells this case apart.
            messageKey = "Duplication"
        End If
    End Function

    ''' <summary>
    ''' Follows the same steps as InsertAccessLevel with the same duplicate check, but sends the
    ''' mapped entity to DLAccessLevel.UpdateAccessLevel and sets messageKey to "Updated".
    ''' </summary>
    Public Function UpdateAccessLevel(ByVal pEntity As BLAccessLevel, ByRef messageKey As String) As Int64
        Dim dataObject As New DormeVelAccessLevel
        Dim existingacclevl As Integer = CheckDuplicationForAccessLevel(pEntity.dbDescription, pEntity.dbAccessLevelId)
        ' The same rule as on insert applies: only 0 lets the update go ahead.
        If existingacclevl = 0 Then
            MapToLinqEntity(pEntity, dataObject)
            messageKey = "Updated"
            Return DLAccessLevel.UpdateAccessLevel(dataObject)
        Else
            ' As on insert, this branch has no Return, so the result is 0 and no update is sent to
            ' the data layer.
            messageKey = "Duplication"
        End If
    End Function
#End Region

#Region "Delete"

    ''' <summary>
    ''' Forwards the id and returns the data layer's Int64 result, with no check of its own and no
    ''' duplicate or existence test beforehand.
    ''' </summary>
    Public Function DeleteAccessLevel(ByVal pId As Integer) As Int64

        Return DLAccessLevel.DeleteAccessLevel(pId)

    End Function
#End Region

    ''' <summary>
    ''' Private wrapper over the data-layer check. Callers in this class treat a return of 0 as free
    ''' to write and anything else as a clash.
    ''' </summary>
    Private Shared Function CheckDuplicationForAccessLevel(ByVal strDescription As String, AccessLevelId As Int64) As Integer
        Return DLAccessLevel.CheckDuplicationForAccessLevel(strDescription, AccessLevelId)
    End Function

    ''' <summary>
    ''' Public, so other code can log through the same data-layer writer. The message is passed
    ''' through without any change.
    ''' </summary>
    Public Shared Sub WriteLog(StrMessage As String)
        DLAccessLevel.WriteLog(StrMessage)
    End Sub

#End Region

End Class
