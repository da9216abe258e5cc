Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' Serializable defect image record holding its own id, the owning defect's id and an image name,
''' with methods that read, insert and delete image rows through DLDefectsImages.
''' </summary>
<DataContract()> _
Public Class BLDefectsImages
    Inherits BaseBusiness
    'constructor
    Public Sub New()
        MyBase.new()

        ' Both ids start at Int64.MaxValue and the name starts empty, so an object that was never
        ' filled from data reads MaxValue for both ids, not 0.
        _dbID = Int64.MaxValue
        _dbID_PI_Defects = Int64.MaxValue
        _dbImageName = String.Empty

    End Sub

    'private members

    Private _dbID As Int64
    Private _dbID_PI_Defects As Int64
    Private _dbImageName As String

    'public properties
    <DataMember()> _
    Public Property dbID() As Int64
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int64)
            _dbID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbID_PI_Defects() As Int64
        Get
            Return _dbID_PI_Defects
        End Get
        Set(ByVal value As Int64)
            _dbID_PI_Defects = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbImageName() As String
        Get
            Return _dbImageName
        End Get
        Set(ByVal value As String)
            _dbImageName = value
        End Set
    End Property

    Public Function GetDefectsImagesPagingData(ByVal DefectsId As Long) As List(Of BLDefectsImages)

        ' DLDefectsImages.GetDefectsImage supplies the query for the given defect id; GetData
        ' projects it and ToList runs it.
        Return GetData(DLDefectsImages.GetDefectsImage(DefectsId)).ToList()

    End Function

    Private Shared Function GetData(ByVal pQuery As IQueryable(Of PI_DefectsImage)) As IQueryable(Of BLDefectsImages)
        ' The projection sets all three properties, so none of the constructor defaults survive in
        ' returned items.
        Return pQuery.Select(Function(a) New BLDefectsImages() With {.dbID = a.ID,
                                               .dbID_PI_Defects = a.ID_PI_Defects,
                                               .dbImageName = a.ImageName
                                              })
    End Function

    Public Function InsertDefectsImages(ByVal entityDefectsImgs As BLDefectsImages) As Long

        Dim DefectImgs As New PI_DefectsImage

        ' The new PI_DefectsImage is passed with the source object to MapToLinqEntity before
        ' insertion; the returned Long is the data layer's result.
        MapToLinqEntity(entityDefectsImgs, DefectImgs)

        Return DLDefectsImages.InsertDefectsImages(DefectImgs)

    End Function

    ''' <summary>
    ''' pDefectId is 0 when omitted; both ids go to DLDefectsImages.DeleteDefectImage unchanged and
    ''' its result is returned.
    ''' </summary>
    Public Function DeleteDefectsImages(ByVal pDefectImgId As Long, Optional ByVal pDefectId As Long = 0) As Long

        Return DLDefectsImages.DeleteDefectImage(pDefectImgId, pDefectId)


    End Function

End Class
