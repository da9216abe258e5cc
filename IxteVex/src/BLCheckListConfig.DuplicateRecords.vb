' Copies a chosen set of checklist configuration nodes, and everything under them, back into the
' same checklist, and reports whether a checklist is missing questions from its parent template.
' GenerateDuplicateRecords loads the selected nodes and hands them to
' SaveChecklistConfigurationItem. That method walks the tree depth first and calls
' InsertChecklistConfiqurationNode for each node. Each insert also copies the node's alert image
' and pre-attached image files and its observations. After every copy exists, the links between
' nodes are processed in a fixed order of calls.
Imports BralaVex
Imports PI.Connector
Imports PI.Logging
Imports System.Web
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing
Imports PI.WordReport
Imports PI.Utilities
Imports PI.TranslationLayer
Imports System.Web.HttpContext
Imports System.Data.Linq.SqlClient
Imports System.Configuration
Imports System.Data.SqlClient

Partial Public Class BLCheckListConfig
    Inherits BaseBusiness

    ''' <summary>
    ''' Inserts one copy of a node and returns the new row ID. Links to other nodes are cleared, and
    ''' the old parent, MoveTo and ID are kept in the tmpExisting fields, because the other nodes of
    ''' the copy do not have their new IDs yet.
    ''' </summary>
    Private Function InsertChecklistConfiqurationNode(ByVal pData As BLCheckListConfig, ByVal pIntNewChecklistID As Long, ByVal pNewParentId As Long, ByVal isDuplicateBookMark As Boolean) As Long
        Dim BlChecklistConfigData As New PI_ChecklistConfiguration
        BlChecklistConfigData = Me.MapToDataLayer(pData, BlChecklistConfigData)

        ' Bookmark names are copied only when asked for; otherwise the copy gets an empty
        ' bookmark.
        If isDuplicateBookMark = False Then
            BlChecklistConfigData.BookMarkName = ""
        End If
        BlChecklistConfigData.MoveTo = pData.dbMoveTo
        BlChecklistConfigData.tmpExistingParentId = pData.dbParentId
        BlChecklistConfigData.tmpExistingMoveToID = pData.dbMoveTo
        BlChecklistConfigData.tmpExistingServConfiqId = pData.dbID
        BlChecklistConfigData.HasChild = pData.dbHasChild
        BlChecklistConfigData.ServiceTypeID_DormeVelMastServiceType = pIntNewChecklistID
        BlChecklistConfigData.CreatorUserId = pData.dbCreatorUserId
        ' A parent of 0 keeps the mapped parent. The root call passes 0, so top-level copies sit
        ' under the same parent as their originals, while deeper copies point at their newly
        ' inserted parent.
        If Not IsNothing(pNewParentId) AndAlso pNewParentId > 0 Then
            BlChecklistConfigData.ParentId = pNewParentId
        End If

        ' Nodes of type "A" are always saved without children, whatever the source says.
        If pData.dbType = "A" Then
            BlChecklistConfigData.HasChild = False
        End If

        ' Positive, negative and default-answer links still hold IDs from the source nodes, so
        ' they are cleared here and rebuilt only after the whole copy exists.
        BlChecklistConfigData.ID_PI_ChecklistConfiguration_Positive = Nothing
        BlChecklistConfigData.ID_PI_ChecklistConfiguration_Negative = Nothing
        BlChecklistConfigData.ID_PI_ChecklistConfiguration_DefaultAnswer = Nothing
        BlChecklistConfigData.ModifiedDate = Nothing
        BlChecklistConfigData.ModifierUserId = Nothing
        BlChecklistConfigData.UniqueCode = pData.dbUniqueCode
        BlChecklistConfigData.TemplateUniqueCode = pData.dbTemplateUniqueCode
        BlChecklistConfigData.IsForceAttachment = pData.dbIsForceAttachment
        BlChecklistConfigData.IsForceTask = pData.dbIsForceTask
        BlChecklistConfigData.IsUndeletable = pData.dbIsUndeletable
        BlChecklistConfigData.CorrectiveActions = pData.dbCorrectiveActions
        BlChecklistConfigData.ID_PI_ChecklistKPI = pData.dbID_PI_ChecklistKPI
        BlChecklistConfigData.TaskType = pData.dbTaskType
        BlChecklistConfigData.Clause = pData.dbClause
        ' The alert image is copied to a new file, so the copy does not share a file with the
        ' original; on failure the URL becomes empty.
        If Not String.IsNullOrEmpty(pData.dbAlert_image_Url) Then
            BlChecklistConfigData.Alert_Image_Url = SaveAlterImage(pData.dbAlert_image_Url)
        End If

        ' The insert must come first, because the pre-attached image file name is built from the
        ' new ID and is then saved with a second update.
        Dim NewParentID As Long = DLCheckListConfig.InsertChecklistConfiguration(BlChecklistConfigData, False)


        If Not String.IsNullOrEmpty(pData.dbPre_AttachedImage) Then
            BlChecklistConfigData.ID = NewParentID
            BlChecklistConfigData.Pre_AttachedImage = SavePreAttachedImage(pData.dbPre_AttachedImage, NewParentID)
            DLCheckListConfig.UpdateChecklistConfigPreAttachedImage(BlChecklistConfigData)
        End If
        ' Observations are moved from the source node's ID to the new ID once the new row exists.
        Me.StoreMultipleObservationForNewServiceConfiquraionNode(pData.dbID, NewParentID)
        Return NewParentID
    End Function

    ''' <summary>
    ''' Copies a pre-attached image to a name built from the node ID and returns that bare file
    ''' name. It returns an empty string if the name leaves the image folder or if any file step
    ''' throws.
    ''' </summary>
    Private Function SavePreAttachedImage(imageName As String, ID As Integer) As String
        Dim ImageFileLocation As String = String.Empty
        Dim SourcePath As String = ConfigurationManager.AppSettings("DocumentFileLocation") & "Images\CheckList\PreAttachedImage\"
        Dim dir As New IO.DirectoryInfo(SourcePath)
        Dim SourceFilename As String = Nothing
        Dim NewFilename As String = Nothing
        Try
            If dir.Exists = False Then dir.Create()
            SourceFilename = SourcePath & imageName
            Dim BaseFullPath As String = System.IO.Path.GetFullPath(SourcePath)
            If Not BaseFullPath.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                BaseFullPath &= System.IO.Path.DirectorySeparatorChar
            End If
            ' The combined path is resolved and must stay inside the base folder, so a name such
            ' as "..\x.png" is refused.
            If Not System.IO.Path.GetFullPath(SourceFilename).StartsWith(BaseFullPath, StringComparison.OrdinalIgnoreCase) Then
                Return ImageFileLocation
            End If
            ' For example, ID 42 and "photo.png" give "42_PreImage.png". An older file with that
            ' name is replaced.
            NewFilename = SourcePath & ID & "_PreImage" & System.IO.Path.GetExtension(SourceFilename)
            If System.IO.File.Exists(NewFilename) Then
                System.IO.File.Delete(NewFilename)
            End If
            System.IO.File.Copy(SourceFilename, NewFilename)
            ImageFileLocation = ID & "_PreImage" + System.IO.Path.GetExtension(SourceFilename)
        Catch ex As Exception

        End Try
        Return ImageFileLocation
    End Function

    ''' <summary>
    ''' Takes the file name from the URL's local path, copies that file from the alert image folder
    ''' to a GUID name, and re-saves it as JPEG. Returns the URL of the new file, or an empty string
    ''' if any step throws.
    ''' </summary>
    Private Function SaveAlterImage(imagePath) As String
        Dim imagename As String = Nothing
        Dim NewFilename As String = Nothing
        Dim ImageFileLocation As String = ConfigurationManager.AppSettings("DocumentFileLocation") & "Images\AlterImages\"
        Dim dir As New IO.DirectoryInfo(ImageFileLocation)
        Dim source As Drawing.Image
        Dim ImagenewFileReference As String = String.Empty
        Try
            If dir.Exists = False Then dir.Create()
            Dim Photo_ImageUrl As New Uri(imagePath)
            imagename = System.IO.Path.GetFileName(Photo_ImageUrl.LocalPath)
            Dim SourcePath As String = ImageFileLocation & imagename
            ' A new GUID name keeps copies of the same source from overwriting each other. The
            ' original extension is kept even though the content is re-encoded.
            NewFilename = ImageFileLocation & System.Guid.NewGuid.ToString & System.IO.Path.GetExtension(Photo_ImageUrl.LocalPath)
            If System.IO.File.Exists(NewFilename) Then
                System.IO.File.Delete(NewFilename)
            End If
            System.IO.File.Copy(SourcePath, NewFilename)
            source = Drawing.Image.FromFile(NewFilename)
            Dim bit As New Drawing.Bitmap(source)
            ' The loaded image is drawn into a separate bitmap and then disposed, which releases
            ' its hold on the file so it can be deleted and rewritten under the same name.
            source.Dispose()
            If System.IO.File.Exists(NewFilename) Then
                System.IO.File.Delete(System.IO.Path.Combine(NewFilename))
            End If
            ' Quality 75 is passed for the JPEG re-encode, using the bitmap's own size.
            Call ImageProcess.SaveJpeg(NewFilename, bit, bit.Width, bit.Height, 75)
            bit.Dispose()

            Dim reportObj As New BLReportGeneration
            ImagenewFileReference = reportObj.GetFileURL(NewFilename)
        Catch ex As Exception

        End Try

        Return ImagenewFileReference
    End Function

    ''' <summary>
    ''' Depth-first copy. Each node is inserted, then its children are read from the source
    ''' checklist by the node's original ID and copied under the new ID, so a node is always
    ''' inserted before its children.
    ''' </summary>
    Private Sub SaveChecklistConfigurationItem(ByVal pBLChecklistConfigList As List(Of BLCheckListConfig), _
                                                ByVal pSourceChecklistID As Long, ByVal pNewChecklistID As Long, _
                                                ByVal pNewParentID As Long, ByVal isDuplicateBookMark As Boolean, Optional ByVal isParentTemplate As Boolean = False)

        Dim parentFullPath As String = String.Empty
        Dim lBlChecklistConfig As New BLCheckListConfig
        For Each item In pBLChecklistConfigList
            If Not isParentTemplate Then
                ' Copies are deletable unless the source is a parent template.
                item.dbIsUndeletable = False
            End If
            Dim newParentID = Me.InsertChecklistConfiqurationNode(item, pNewChecklistID, pNewParentID, isDuplicateBookMark)

            Dim childToAdd = New List(Of BLCheckListConfig)
            ' Children come from the source checklist, not the target. Entries with ID -1 are
            ' dropped before recursing.
            childToAdd = Me.GetChecklistConfiquration(pSourceChecklistID, item.dbID).Where(Function(a) a.dbID <> -1).ToList
            If childToAdd.Count > 0 Then Me.SaveChecklistConfigurationItem(childToAdd, pSourceChecklistID, pNewChecklistID, newParentID, isDuplicateBookMark, isParentTemplate)
        Next

    End Sub

    Public Function GetChecklistConfiquration(ByVal pCheckListId As Long, ByVal pCheckListConfigurationId As Integer) As List(Of BLCheckListConfig)
        Return Getdata(DLCheckListConfig.GetChecklistConfiguration(pCheckListId, pCheckListConfigurationId), Nothing)
    End Function

    ''' <summary>
    ''' The data layer takes the configuration ID first and the checklist ID second, the reverse of
    ''' this method's parameters.
    ''' </summary>
    Public Function GetChecklistConfiqurationsByID(pCheckListId As Long, pCheckListConfigurationId As Integer) As List(Of BLCheckListConfig)
        Return Getdata(DLCheckListConfig.GetConfigurationDetailsByid(pCheckListConfigurationId, pCheckListId), Nothing)
    End Function

    ''' <summary>
    ''' Source and target checklist are the same, so the copies land beside the originals. Returns
    ''' True even when nothing was selected. Returns False on any exception, and any rows already
    ''' inserted stay in place.
    ''' </summary>
    Public Function GenerateDuplicateRecords(ByVal p_SelectedID As Long, ByVal pChecklistID As Integer, ByVal isDuplicateBookMark As Boolean) As Boolean
        Try

            Dim BLCheckListConfigList As New List(Of BLCheckListConfig)
            BLCheckListConfigList = Me.GetConfiqurationList(pChecklistID, p_SelectedID)

            If BLCheckListConfigList.Count > 0 Then
                Me.SaveChecklistConfigurationItem(BLCheckListConfigList, pChecklistID, pChecklistID, 0, isDuplicateBookMark, False)
                ' These three steps run only after every node has been inserted, because they work
                ' on the whole checklist, whose copies had their MoveTo parent links and answer
                ' links cleared during the insert.
                DLCheckListConfig.MapMoveToProcess(pChecklistID, Nothing)
                ApplyDefaultAnswers(pChecklistID, pChecklistID, Nothing)
                ApplyCriticalCombination(pChecklistID, pChecklistID, Nothing)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns the checklist's service type, flagged when its parent is a template that has
    ''' questions the checklist lacks. In every other case it returns a new object with ID 0, no
    ''' update and an empty description.
    ''' </summary>
    Function IsUpdateAvailableTemplateChecklist(checklistId As Long) As BLServiceTypes
        Dim checklistServiceType As BLServiceTypes = New BLServiceTypes()
        Using db = New BrareVio
            Dim QuestionTemplate As New List(Of Integer)
            Dim QuestionChecklist As New List(Of Integer)
            Dim UpdateList As New List(Of Integer)
            checklistServiceType = BLServiceTypes.GetServiceType(checklistId).FirstOrDefault
            If (checklistServiceType IsNot Nothing) AndAlso checklistServiceType.dbServiceTypeId > 0 Then
                ' When no parent row is found, FirstOrDefault yields the default value, which
                ' takes the non-template branch.
                Dim IsParentTemplate = (From a In db.DormeVelMastserviceTypes
                                        Where a.ServiceTypeId = checklistServiceType.dbParentId
                                        Select a.IsTemplate).FirstOrDefault
                If IsParentTemplate Then
                    Dim ParentDescription = (From a In db.DormeVelMastserviceTypes
                                             Where a.ServiceTypeId = checklistServiceType.dbParentId AndAlso a.IsTemplate = True
                                             Select a.ServiceType).FirstOrDefault

                    ' Template and checklist questions with no TemplateUniqueCode are both
                    ' left out. Example: template {5, 7, null} becomes {5, 7}, checklist {5}
                    ' gives Except {7}, so an update is reported.
                    QuestionTemplate = (From a In db.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = checklistServiceType.dbParentId AndAlso a.TemplateUniqueCode IsNot Nothing).Select(Function(a) a.TemplateUniqueCode.GetValueOrDefault(0)).ToList
                    QuestionChecklist = (From a In db.PI_ChecklistConfigurations Where a.ServiceTypeID_DormeVelMastServiceType = checklistId AndAlso a.TemplateUniqueCode IsNot Nothing).Select(Function(a) a.TemplateUniqueCode.GetValueOrDefault(0)).ToList
                    ' Except compares distinct codes, and only template codes missing from the
                    ' checklist count. Extra codes in the checklist do not raise the flag.
                    UpdateList = QuestionTemplate.Except(QuestionChecklist).ToList
                    checklistServiceType.IsUpdateTemplateAvailable = If(UpdateList.Count > 0, True, False)
                    checklistServiceType.dbParentDescription = ParentDescription
                Else
                    checklistServiceType = New BLServiceTypes
                    checklistServiceType.dbServiceTypeId = 0
                    checklistServiceType.IsUpdateTemplateAvailable = False
                    checklistServiceType.dbParentDescription = String.Empty
                End If
            Else
                checklistServiceType = New BLServiceTypes
                checklistServiceType.dbServiceTypeId = 0
                checklistServiceType.IsUpdateTemplateAvailable = False
                checklistServiceType.dbParentDescription = String.Empty
            End If
        End Using

        Return checklistServiceType
    End Function
End Class
