''' <summary>
''' One profile record, with the properties that the field lists of PqLib's modCommon name.
''' Lists are arrays that start empty; single group objects start as Nothing.
''' </summary>
Public Class clsProfile
    Public Property CollectionNumber As Integer
    Public Property CollectionType As String
    Public Property ID As String
    Public Property ID_Base As String
    Public Property ID_Type As String
    Public Property ID_LocalityDesc As String
    Public Property ID_VariantNum As Integer

    Public Property CaseType As String
    Public Property CaseSlipCover As Boolean
    ''' <summary>
    ''' ProfileTests expects an Equal criterion on CountryOfOrigin to pass for "Italy" when that
    ''' value sits only in CountryOfOrigin2, so changing the numbered country properties can affect
    ''' checks made by the first name.
    ''' </summary>
    Public Property CountryOfOrigin As String
    Public Property CountryOfOrigin2 As String
    Public Property CountryOfOrigin3 As String
    Public Property DistTrait As String
    Public Property EasterEggs As String
    ''' <summary>
    ''' ProfileTests expects GetField to join list values with a comma and a space, so {"Drama",
    ''' "Thriller"} reads as "Drama, Thriller"; assigning Nothing instead of an empty array here, or
    ''' to any other array property, makes the matching Number getter below throw.
    ''' </summary>
    Public Property Genres As String() = {}
    Public Property MediaCompanies As String() = {}
    Public Property MediaTypes As String() = {}
    ''' <summary>
    ''' Nothing until set; ProfileTests expects IsMissing to be true and IsNotMissing to be false
    ''' for an Overview that was never assigned.
    ''' </summary>
    Public Property Overview As String
    ''' <summary>
    ''' Zero until set; in ProfileTests a value of 1999 passes GreaterThan 1990 and fails
    ''' GreaterThan 2000.
    ''' </summary>
    Public Property ProductionYear As Integer
    Public Property Regions As String() = {}
    ''' <summary>
    ''' A Date cannot be Nothing, so a release date that was never set holds the type's default
    ''' value, and ProfileTests expects IsMissing to report that value as missing.
    ''' </summary>
    Public Property Released As Date
    Public Property RunningTime As Integer
    ''' <summary>
    ''' SRP and PurchasePrice share clsPrice and both start as Nothing; a path such as "SRP/Value"
    ''' reads through the object, and ProfileTests expects 19.5 back as its current-culture text.
    ''' </summary>
    Public Property SRP As clsPrice
    Public Property Studios As String() = {}

    Public Property Rating As String
    Public Property RatingAge As Integer
    Public Property RatingDetails As String
    Public Property RatingSystem As String

    Public Property Title As String
    Public Property OriginalTitle As String
    Public Property SortTitle As String

    ''' <summary>
    ''' While Features is Nothing, ProfileTests expects "Features/FeatureGame" to read as
    ''' MyStrings.resMissing, the same text as an unknown field name, rather than as False.
    ''' </summary>
    Public Property Features As clsFeatures
    Public Property Format As clsFormat

    Public Property Audio As clsAudio() = {}
    Public Property Subtitles As String() = {}
    ''' <summary>
    ''' Items are clsCastMember, which inherits the name fields of clsPerson, so a path like
    ''' "Actors/LastName" reaches LastName on each row; ProfileTests expects GetField to list at
    ''' most clsSettings.MaxCast rows and a criterion to pass when any one row matches.
    ''' </summary>
    Public Property Actors As clsCastMember() = {}
    ''' <summary>
    ''' Read like Actors but capped by clsSettings.MaxCrew: with crew Dunn and Eyre and MaxCrew 1,
    ''' ProfileTests expects only "Dunn".
    ''' </summary>
    Public Property Credits As clsCrewMember() = {}
    ''' <summary>
    ''' A single string kept apart from Credits; nothing in this class fills it from the crew rows.
    ''' </summary>
    Public Property Director As String
    Public Property Discs As clsDisc() = {}

    ''' <summary>
    ''' The box set flags and BoxSetParent are stored as given; nothing here keeps them in step with
    ''' BoxSetContents or NumberOfBoxsetChildren.
    ''' </summary>
    Public Property IsBoxSetParent As Boolean
    Public Property IsBoxSetChild As Boolean
    Public Property HasMissingBoxsetChildren As Boolean
    Public Property BoxSetParent As String
    Public Property BoxSetContents As String() = {}

    Public Property CountAs As Integer
    Public Property PurchaseInfo As clsPurchaseInfo
    Public Property PurchasePrice As clsPrice
    Public Property Notes As String
    Public Property ReviewMovie As Double
    Public Property ReviewVideo As Double
    Public Property ReviewAudio As Double
    Public Property ReviewExtras As Double
    ''' <summary>
    ''' Empty by default; ProfileTests expects DoesNotContain "x" to be true on a profile with no
    ''' tags.
    ''' </summary>
    Public Property Tags As String() = {}

    Public Property Locks As clsLocks
    Public Property Exclusions As clsExclusions

    Public Property Dividers As clsDivider() = {}
    Public Property LoanInfo As clsLoanInfo
    Public Property WatchedBy As clsWatchedBy() = {}
    Public Property FrontImageSize As Integer
    Public Property BackImageSize As Integer
    Public Property FrontEqualsBack As Boolean
    Public Property MediaBanners As clsMediaBanners

    ''' <summary>
    ''' Each count is read from the array's Length on every call rather than stored, so it always
    ''' follows the current array; it throws a NullReferenceException if that array property was set
    ''' to Nothing.
    ''' </summary>
    Public ReadOnly Property NumberOfAudiotracks As Integer
        Get
            Return Audio.Length
        End Get
    End Property

    Public ReadOnly Property NumberOfSubtitles As Integer
        Get
            Return Subtitles.Length
        End Get
    End Property

    ''' <summary>
    ''' The getter reads no setting, so it returns 3 for three actors whatever clsSettings.MaxCast
    ''' holds; ProfileTests expects GetField to render that count as "3".
    ''' </summary>
    Public ReadOnly Property NumberOfCast As Integer
        Get
            Return Actors.Length
        End Get
    End Property

    Public ReadOnly Property NumberOfCrew As Integer
        Get
            Return Credits.Length
        End Get
    End Property

    Public ReadOnly Property NumberOfDiscs As Integer
        Get
            Return Discs.Length
        End Get
    End Property

    Public ReadOnly Property NumberOfTags As Integer
        Get
            Return Tags.Length
        End Get
    End Property

    Public ReadOnly Property NumberOfBoxsetChildren As Integer
        Get
            Return BoxSetContents.Length
        End Get
    End Property
End Class

''' <summary>
''' A price, used for both the SRP and the purchase price.
''' </summary>
Public Class clsPrice
    ''' <summary>
    ''' Value, DenominationDesc and FormattedValue are independent; nothing here derives the
    ''' formatted text from the other two.
    ''' </summary>
    Public Property Value As Double
    Public Property DenominationDesc As String
    Public Property FormattedValue As String
End Class

''' <summary>
''' Every flag is False on a new instance, which is a different state from Features itself being
''' Nothing on the profile.
''' </summary>
Public Class clsFeatures
    Public Property FeatureBDLive As Boolean
    Public Property FeatureBonusTrailers As Boolean
    Public Property FeatureCineChat As Boolean
    Public Property FeatureClosedCaptioned As Boolean
    Public Property FeatureCommentary As Boolean
    Public Property FeatureDBOX As Boolean
    Public Property FeatureDeletedScenes As Boolean
    Public Property FeatureDigitalCopy As Boolean
    Public Property FeatureDVDROMContent As Boolean
    Public Property FeatureMakingOf As Boolean
    Public Property FeaturePhotoGallery As Boolean
    Public Property FeatureGame As Boolean
    Public Property FeatureInterviews As Boolean
    Public Property FeatureMovieIQ As Boolean
    Public Property FeatureMultiAngle As Boolean
    Public Property FeatureMusicVideos As Boolean
    Public Property FeatureOuttakes As Boolean
    Public Property FeaturePIP As Boolean
    Public Property FeaturePlayAll As Boolean
    Public Property FeatureProductionNotes As Boolean
    Public Property FeatureSceneAccess As Boolean
    Public Property FeatureStoryboardComparisons As Boolean
    Public Property FeatureTHXCertified As Boolean
    Public Property FeatureTrailer As Boolean
    Public Property OtherFeatures As String
End Class

''' <summary>
''' The colour and format flags are separate Booleans; nothing here makes ClrColor,
''' ClrBlackAndWhite, ClrColorized and ClrMixed exclusive of one another.
''' </summary>
Public Class clsFormat
    Public Property Dim2D As Boolean
    Public Property Dim3DAnaglyph As Boolean
    Public Property Dim3DBluRay As Boolean
    Public Property Format16X9 As Boolean
    Public Property FormatAspectRatio As Double
    Public Property ClrBlackAndWhite As Boolean
    Public Property ClrColor As Boolean
    Public Property ClrColorized As Boolean
    Public Property FormatDualSided As Boolean
    Public Property FormatDualLayered As Boolean
    Public Property FormatFullFrame As Boolean
    Public Property FormatLetterBox As Boolean
    Public Property ClrMixed As Boolean
    Public Property FormatPanAndScan As Boolean
    Public Property FormatVideoStandard As String
End Class

Public Class clsAudio
    Public Property AudioContent As String
    Public Property AudioFormat As String
    Public Property AudioChannels As String
End Class

''' <summary>
''' What cast and crew members share.
''' </summary>
Public Class clsPerson
    Public Property FirstName As String
    Public Property MiddleName As String
    Public Property LastName As String
    ''' <summary>
    ''' FullName is stored, not built from the parts: Program's Actor helper fills it by joining
    ''' first and last name, while the Person helper in ProfileTests leaves it Nothing.
    ''' </summary>
    Public Property FullName As String
    Public Property CreditedAs As String
    Public Property BirthYear As Integer
End Class

Public Class clsCastMember
    Inherits clsPerson
    Public Property Role As String
    Public Property Voice As String
    Public Property Uncredited As String
    Public Property Puppeteer As String
End Class

Public Class clsCrewMember
    Inherits clsPerson
    Public Property CreditSubtype As String
    Public Property CustomRole As String
End Class

''' <summary>
''' Each side has its own description, ID, label and layer flag; DualSided is stored on its own and
''' is not derived from the side B values.
''' </summary>
Public Class clsDisc
    Public Property DescriptionSideA As String
    Public Property DescriptionSideB As String
    Public Property DiscIdSideA As String
    Public Property DiscIdSideB As String
    Public Property LabelSideA As String
    Public Property LabelSideB As String
    Public Property DualLayeredSideA As Boolean
    Public Property DualLayeredSideB As Boolean
    Public Property DualSided As Boolean
    Public Property Location As String
    Public Property Slot As String
End Class

Public Class clsPurchaseInfo
    Public Property GiftFrom As String
    Public Property PurchasePlace As String
    Public Property PurchasePlaceType As String
    Public Property PurchasePlaceWebsite As String
    Public Property PurchaseDate As Date
    Public Property ReceivedAsGift As Boolean
End Class

Public Class clsLocks
    Public Property Entire As Boolean
    Public Property AudioTracks As Boolean
    Public Property CaseType As Boolean
    Public Property Cast As Boolean
    Public Property Crew As Boolean
    Public Property Covers As Boolean
    Public Property DiscInformation As Boolean
    Public Property EasterEggs As Boolean
    Public Property Features As Boolean
    Public Property Genres As Boolean
    Public Property MediaType As Boolean
    Public Property Overview As Boolean
    Public Property ProductionYear As Boolean
    Public Property Regions As Boolean
    Public Property RunningTime As Boolean
    Public Property ReleaseDate As Boolean
    Public Property Rating As Boolean
    Public Property SRP As Boolean
    Public Property Studios As Boolean
    Public Property Subtitles As Boolean
    Public Property Title As Boolean
    Public Property VideoFormats As Boolean
End Class

Public Class clsExclusions
    Public Property iPhone As Boolean
    Public Property Mobile As Boolean
    Public Property MoviePick As Boolean
    Public Property DPOPrivate As Boolean
    Public Property DPOPublic As Boolean
    Public Property RemoteConnections As Boolean
End Class

Public Class clsDivider
    Public Property Caption As String
    Public Property IsEpisode As Boolean
    Public Property IsGroup As Boolean
End Class

Public Class clsLoanInfo
    Public Property Loaned As Boolean
    Public Property Due As Date
    Public Property UserFullName As String
End Class

Public Class clsWatchedBy
    Public Property UserName As String
    Public Property WatchDate As Date
    Public Property FullWatched As String
End Class

Public Class clsMediaBanners
    Public Property Front As String
    Public Property Back As String
End Class
