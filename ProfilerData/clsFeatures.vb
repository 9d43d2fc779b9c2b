''' <summary>
''' A profile's feature flags, each named as its element in the export, and the other features'
''' text.
''' </summary>
Public Class clsFeatures
    ''' <summary>
    ''' FillFlags sets every Boolean property here by reflection, from the element of the same name
    ''' below Features, so each property's name must match its export element exactly; a Boolean
    ''' added here is read with no other change, and a missing element reads False.
    ''' </summary>
    Public Property FeatureSceneAccess As Boolean
    Public Property FeatureCommentary As Boolean
    Public Property FeatureTrailer As Boolean
    Public Property FeatureBonusTrailers As Boolean
    Public Property FeatureMakingOf As Boolean
    Public Property FeatureDeletedScenes As Boolean
    Public Property FeatureInterviews As Boolean
    Public Property FeatureOuttakes As Boolean
    Public Property FeatureStoryboardComparisons As Boolean
    Public Property FeaturePhotoGallery As Boolean
    Public Property FeatureProductionNotes As Boolean
    Public Property FeatureDVDROMContent As Boolean
    Public Property FeatureGame As Boolean
    Public Property FeatureMultiAngle As Boolean
    Public Property FeatureMusicVideos As Boolean
    Public Property FeatureTHXCertified As Boolean
    Public Property FeatureClosedCaptioned As Boolean
    Public Property FeatureDigitalCopy As Boolean
    Public Property FeaturePIP As Boolean
    Public Property FeatureBDLive As Boolean
    Public Property FeatureDBOX As Boolean
    Public Property FeatureCineChat As Boolean
    Public Property FeatureMovieIQ As Boolean
    Public Property FeaturePlayAll As Boolean
    ''' <summary>
    ''' Not a Boolean, so FillFlags skips it; clsProfile sets it from the OtherFeatures text.
    ''' </summary>
    Public Property OtherFeatures As String
End Class
