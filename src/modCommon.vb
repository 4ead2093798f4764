''' <summary>
''' Holds application-wide paths, the catalogue of queryable profile fields, and helpers the rest of
''' the program shares. Each eField pairs a property path on a profile with a display description
''' and a value type. The group arrays fix both the set of fields and their display order, and
''' AllFieldsLists chains them so FindFieldName can map a description back to a path. GetField takes
''' such a path and reads the value from a ProfilerData.clsProfile by reflection, turning arrays
''' into one joined string and absent values into the MyStrings.resMissing text. GetComparisonName
''' supplies display text for the comparison operators, FixVisibility re-asserts visibility across a
''' WPF visual tree, and every method hands its own failures to clsError.ShowError.
''' </summary>
Public Module modCommon

#Region "Member variables"
    Private RegKey As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Relative registry subkey path ending in a backslash; it names no hive, so the code that
    ''' opens it has to supply the root key.
    ''' </summary>
    Public Const PqRegistryKey As String = "Software\Example Author\ProfilerQuery\"
    ''' <summary>
    ''' Per-user roaming application data folder with the program's subfolder appended; the trailing
    ''' backslash lets file names be concatenated directly. It is evaluated once, when the module is
    ''' first initialised, and nothing here creates the folder.
    ''' </summary>
    Public g_AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Example Author\ProfilerQuery\"
#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Value kind of a field, stored in eField.Type. None is the zero value, so an eField created
    ''' with the structure's implicit default constructor reports None.
    ''' </summary>
    Public Enum eAllowedTypes
        None
        [String]
        [Integer]
        [Double]
        [Boolean]
        [DateTime]
    End Enum

    ''' <summary>
    ''' Operators a query condition can use; GetComparisonName turns each one into display text.
    ''' None is the zero value and has no display text of its own, so passing it ends in the Case
    ''' Else branch of GetComparisonName.
    ''' </summary>
    Public Enum eComparison
        None
        Equal
        NotEqual
        LessThan
        GreaterThan
        StartsWith
        EndsWith
        Contains
        DoesNotContain
        IsMissing
        IsNotMissing
    End Enum
#End Region

#Region "Structures"

    ''' <summary>
    ''' Describes one queryable field. Name is the path GetField resolves on a profile: either a
    ''' single property such as "Title" or "Group/Member" such as "SRP/Value". Desc is the text
    ''' shown to the user and the key FindFieldName matches on. As a Structure it is copied by value
    ''' whenever it is assigned or passed.
    ''' </summary>
    Public Structure eField
        Public Name As String
        Public Desc As String
        Public Type As eAllowedTypes

        Public Sub New(ByVal Namn As String, ByVal Descr As String, ByVal Typ As eAllowedTypes)
            Name = Namn
            Type = Typ
            Desc = Descr

            ' VB's = on strings treats Nothing and an empty string as equal, so a missing
            ' description and an empty one both fall back to the name.
            If Desc = String.Empty Then
                Desc = Name
            End If
        End Sub

        ''' <summary>
        ''' With the description equal to the name, FindFieldName can only find such a field by its
        ''' internal name.
        ''' </summary>
        Public Sub New(ByVal Namn As String, ByVal Typ As eAllowedTypes)
            ' Use same description as name
            Me.New(Namn, Namn, Typ)
        End Sub
    End Structure

#End Region

#Region "Properties"

    Private dummy As New eField("Dummy", "Dummy", eAllowedTypes.String)

    ' Note: The order of the fields in each group is the order they are displayed in the left pane of the front page.
    Public ProfileIdFields() As eField = {New eField("CollectionNumber", MyStrings.fieldCollectionNumber, eAllowedTypes.Integer),
                                        New eField("CollectionType", MyStrings.fieldCollectionType, eAllowedTypes.String),
                                        New eField("ID", MyStrings.fieldID, eAllowedTypes.String),
                                        New eField("ID_Base", MyStrings.fieldID_Base, eAllowedTypes.String),
                                        New eField("ID_Type", MyStrings.fieldID_Type, eAllowedTypes.String),
                                        New eField("ID_LocalityDesc", MyStrings.fieldID_LocalityDesc, eAllowedTypes.String),
                                        New eField("ID_VariantNum", MyStrings.fieldID_VariantNum, eAllowedTypes.Integer)}

    ''' <summary>
    ''' Names containing a slash, such as "SRP/Value", are read by GetField in two steps: first the
    ''' SRP property of the profile, then the Value property of that object. Only the first two
    ''' segments of a name are used, so a path can have at most one level of grouping.
    ''' </summary>
    Public GeneralFields() As eField = {New eField("CaseType", MyStrings.fieldCaseType, eAllowedTypes.String),
                                        New eField("CaseSlipCover", MyStrings.fieldCaseSlipCover, eAllowedTypes.Boolean),
                                        New eField("CountryOfOrigin", MyStrings.fieldCountryOfOrigin, eAllowedTypes.String),
                                        New eField("DistTrait", MyStrings.fieldDistTrait, eAllowedTypes.String),
                                        New eField("EasterEggs", MyStrings.fieldEasterEggs, eAllowedTypes.String),
                                        New eField("Genres", MyStrings.fieldGenres, eAllowedTypes.String),
                                        New eField("MediaCompanies", MyStrings.fieldMediaCompanies, eAllowedTypes.String),
                                        New eField("MediaTypes", MyStrings.fieldMediaTypes, eAllowedTypes.String),
                                        New eField("Overview", MyStrings.fieldOverview, eAllowedTypes.String),
                                        New eField("ProductionYear", MyStrings.fieldProductionYear, eAllowedTypes.Integer),
                                        New eField("Regions", MyStrings.fieldRegions, eAllowedTypes.String),
                                        New eField("Released", MyStrings.fieldReleased, eAllowedTypes.DateTime),
                                        New eField("RunningTime", MyStrings.fieldRunningTime, eAllowedTypes.Integer),
                                        New eField("SRP/Value", MyStrings.fieldSRP_Value, eAllowedTypes.Double),
                                        New eField("SRP/DenominationDesc", MyStrings.fieldSRP_DenominationDesc, eAllowedTypes.String),
                                        New eField("SRP/FormattedValue", MyStrings.fieldSRP_FormattedValue, eAllowedTypes.String),
                                        New eField("Studios", MyStrings.fieldStudios, eAllowedTypes.String)}

    Public RatingFields() As eField = {New eField("Rating", MyStrings.fieldRating, eAllowedTypes.String),
                                       New eField("RatingAge", MyStrings.fieldRatingAge, eAllowedTypes.Integer),
                                       New eField("RatingDetails", MyStrings.fieldRatingDetails, eAllowedTypes.String),
                                       New eField("RatingSystem", MyStrings.fieldRatingSystem, eAllowedTypes.String)}

    Public TitleFields() As eField = {New eField("Title", MyStrings.fieldTitle, eAllowedTypes.String),
                                      New eField("OriginalTitle", MyStrings.fieldOriginalTitle, eAllowedTypes.String),
                                      New eField("SortTitle", MyStrings.fieldSortTitle, eAllowedTypes.String)}

    ''' <summary>
    ''' Every entry except the last is Boolean, yet GetField still returns the value's ToString
    ''' text, so a flag reads back as the Boolean's text form rather than as a Boolean.
    ''' </summary>
    Public FeatureFields() As eField = {New eField("Features/FeatureBDLive", MyStrings.fieldFeatures_FeatureBDLive, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureBonusTrailers", MyStrings.fieldFeatures_FeatureBonusTrailers, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureCineChat", MyStrings.fieldFeatures_FeatureCineChat, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureClosedCaptioned", MyStrings.fieldFeatures_FeatureClosedCaptioned, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureCommentary", MyStrings.fieldFeatures_FeatureCommentary, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureDBOX", MyStrings.fieldFeatures_FeatureDBOX, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureDeletedScenes", MyStrings.fieldFeatures_FeatureDeletedScenes, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureDigitalCopy", MyStrings.fieldFeatures_FeatureDigitalCopy, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureDVDROMContent", MyStrings.fieldFeatures_FeatureDVDROMContent, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureMakingOf", MyStrings.fieldFeatures_FeatureMakingOf, eAllowedTypes.Boolean),
                                        New eField("Features/FeaturePhotoGallery", MyStrings.fieldFeatures_FeaturePhotoGallery, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureGame", MyStrings.fieldFeatures_FeatureGame, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureInterviews", MyStrings.fieldFeatures_FeatureInterviews, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureMovieIQ", MyStrings.fieldFeatures_FeatureMovieIQ, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureMultiAngle", MyStrings.fieldFeatures_FeatureMultiAngle, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureMusicVideos", MyStrings.fieldFeatures_FeatureMusicVideos, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureOuttakes", MyStrings.fieldFeatures_FeatureOuttakes, eAllowedTypes.Boolean),
                                        New eField("Features/FeaturePIP", MyStrings.fieldFeatures_FeaturePIP, eAllowedTypes.Boolean),
                                        New eField("Features/FeaturePlayAll", MyStrings.fieldFeatures_FeaturePlayAll, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureProductionNotes", MyStrings.fieldFeatures_FeatureProductionNotes, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureSceneAccess", MyStrings.fieldFeatures_FeatureSceneAccess, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureStoryboardComparisons", MyStrings.fieldFeatures_FeatureStoryboardComparisons, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureTHXCertified", MyStrings.fieldFeatures_FeatureTHXCertified, eAllowedTypes.Boolean),
                                        New eField("Features/FeatureTrailer", MyStrings.fieldFeatures_FeatureTrailer, eAllowedTypes.Boolean),
                                        New eField("Features/OtherFeatures", MyStrings.fieldFeatures_OtherFeatures, eAllowedTypes.String)}

    ''' <summary>
    ''' FormatAspectRatio is the only Double in this group. Like every other value it reaches the
    ''' caller of GetField as ToString text, formatted by the current culture.
    ''' </summary>
    Public FormatFields() As eField = {New eField("Format/Dim2D", MyStrings.fieldFormat_Dim2D, eAllowedTypes.Boolean),
                                       New eField("Format/Dim3DAnaglyph", MyStrings.fieldFormat_Dim3DAnaglyph, eAllowedTypes.Boolean),
                                       New eField("Format/Dim3DBluRay", MyStrings.fieldFormat_Dim3DBluRay, eAllowedTypes.Boolean),
                                       New eField("Format/Format16X9", MyStrings.fieldFormat_Format16X9, eAllowedTypes.Boolean),
                                       New eField("Format/FormatAspectRatio", MyStrings.fieldFormat_FormatAspectRatio, eAllowedTypes.Double),
                                       New eField("Format/ClrBlackAndWhite", MyStrings.fieldFormat_ClrBlackAndWhite, eAllowedTypes.Boolean),
                                       New eField("Format/ClrColor", MyStrings.fieldFormat_ClrColor, eAllowedTypes.Boolean),
                                       New eField("Format/ClrColorized", MyStrings.fieldFormat_ClrColorized, eAllowedTypes.Boolean),
                                       New eField("Format/FormatDualSided", MyStrings.fieldFormat_FormatDualSided, eAllowedTypes.Boolean),
                                       New eField("Format/FormatDualLayered", MyStrings.fieldFormat_FormatDualLayered, eAllowedTypes.Boolean),
                                       New eField("Format/FormatFullFrame", MyStrings.fieldFormat_FormatFullFrame, eAllowedTypes.Boolean),
                                       New eField("Format/FormatLetterBox", MyStrings.fieldFormat_FormatLetterBox, eAllowedTypes.Boolean),
                                       New eField("Format/ClrMixed", MyStrings.fieldFormat_ClrMixed, eAllowedTypes.Boolean),
                                       New eField("Format/FormatPanAndScan", MyStrings.fieldFormat_FormatPanAndScan, eAllowedTypes.Boolean),
                                       New eField("Format/FormatVideoStandard", MyStrings.fieldFormat_FormatVideoStandard, eAllowedTypes.String)}

    Public AudioSubtitleFields() As eField = {New eField("Audio/AudioContent", MyStrings.fieldAudio_AudioContent, eAllowedTypes.String),
                                              New eField("Audio/AudioFormat", MyStrings.fieldAudio_AudioFormat, eAllowedTypes.String),
                                              New eField("Audio/AudioChannels", MyStrings.fieldAudio_AudioChannels, eAllowedTypes.String),
                                              New eField("NumberOfAudiotracks", MyStrings.fieldNumberOfAudiotracks, eAllowedTypes.Integer),
                                              New eField("NumberOfSubtitles", MyStrings.fieldNumberOfSubtitles, eAllowedTypes.Integer),
                                              New eField("Subtitles", MyStrings.fieldSubtitles, eAllowedTypes.String)}

    ''' <summary>
    ''' When the Actors property holds an array, GetField takes the named member from each element
    ''' in turn. It stops after clsSettings.MaxCast elements when that setting is above zero, then
    ''' joins the results. NumberOfCast has no slash and is read directly from the profile, so the
    ''' cast limit does not apply to it.
    ''' </summary>
    Public CastFields() As eField = {New eField("Actors/FirstName", MyStrings.fieldActors_FirstName, eAllowedTypes.String),
                                     New eField("Actors/MiddleName", MyStrings.fieldActors_MiddleName, eAllowedTypes.String),
                                     New eField("Actors/LastName", MyStrings.fieldActors_LastName, eAllowedTypes.String),
                                     New eField("Actors/FullName", MyStrings.fieldActors_FullName, eAllowedTypes.String),
                                     New eField("Actors/CreditedAs", MyStrings.fieldActors_CreditedAs, eAllowedTypes.String),
                                     New eField("Actors/BirthYear", MyStrings.fieldActors_BirthYear, eAllowedTypes.Integer),
                                     New eField("Actors/Role", MyStrings.fieldActors_Role, eAllowedTypes.String),
                                     New eField("Actors/Voice", MyStrings.fieldActors_Voice, eAllowedTypes.String),
                                     New eField("Actors/Uncredited", MyStrings.fieldActors_Uncredited, eAllowedTypes.String),
                                     New eField("Actors/Puppeteer", MyStrings.fieldActors_Puppeteer, eAllowedTypes.String),
                                     New eField("NumberOfCast", MyStrings.fieldNumberOfCast, eAllowedTypes.Integer)}

    ''' <summary>
    ''' Credits/ entries take the same per-element path as the cast, capped by clsSettings.MaxCrew
    ''' instead. Director and NumberOfCrew are top-level properties outside that cap. The
    ''' CreditSubtype entry takes its description from the fieldCredits_Role resource, so the text
    ''' the user sees and the property actually read differ in name.
    ''' </summary>
    Public CrewFields() As eField = {New eField("Credits/FirstName", MyStrings.fieldCredits_FirstName, eAllowedTypes.String),
                                     New eField("Credits/MiddleName", MyStrings.fieldCredits_MiddleName, eAllowedTypes.String),
                                     New eField("Credits/LastName", MyStrings.fieldCredits_LastName, eAllowedTypes.String),
                                     New eField("Credits/FullName", MyStrings.fieldCredits_FullName, eAllowedTypes.String),
                                     New eField("Credits/CreditedAs", MyStrings.fieldCredits_CreditedAs, eAllowedTypes.String),
                                     New eField("Credits/BirthYear", MyStrings.fieldCredits_BirthYear, eAllowedTypes.Integer),
                                     New eField("Credits/CreditSubtype", MyStrings.fieldCredits_Role, eAllowedTypes.String),
                                     New eField("Credits/CustomRole", MyStrings.fieldCredits_CustomeRole, eAllowedTypes.String),
                                     New eField("Director", MyStrings.fieldDirector, eAllowedTypes.String),
                                     New eField("NumberOfCrew", MyStrings.fieldNumberOfCrew, eAllowedTypes.Integer)}

    ''' <summary>
    ''' When Discs holds an array, every disc element contributes a value, because GetField caps
    ''' only Actors/ and Credits/ paths.
    ''' </summary>
    Public DiscFields() As eField = {New eField("Discs/DescriptionSideA", MyStrings.fieldDiscs_DescriptionSideA, eAllowedTypes.String),
                                     New eField("Discs/DescriptionSideB", MyStrings.fieldDiscs_DescriptionSideB, eAllowedTypes.String),
                                     New eField("Discs/DiscIdSideA", MyStrings.fieldDiscs_DiscIdSideA, eAllowedTypes.String),
                                     New eField("Discs/DiscIdSideB", MyStrings.fieldDiscs_DiscIdSideB, eAllowedTypes.String),
                                     New eField("Discs/LabelSideA", MyStrings.fieldDiscs_LabelSideA, eAllowedTypes.String),
                                     New eField("Discs/LabelSideB", MyStrings.fieldDiscs_LabelSideB, eAllowedTypes.String),
                                     New eField("Discs/DualLayeredSideA", MyStrings.fieldDiscs_DualLayeredSideA, eAllowedTypes.Boolean),
                                     New eField("Discs/DualLayeredSideB", MyStrings.fieldDiscs_DualLayeredSideB, eAllowedTypes.Boolean),
                                     New eField("Discs/DualSided", MyStrings.fieldDiscs_DualSided, eAllowedTypes.Boolean),
                                     New eField("Discs/Location", MyStrings.fieldDiscs_Location, eAllowedTypes.String),
                                     New eField("Discs/Slot", MyStrings.fieldDiscs_Slot, eAllowedTypes.String),
                                     New eField("NumberOfDiscs", MyStrings.fieldNumberOfDiscs, eAllowedTypes.Integer)}

    Public BoxSetFields() As eField = {New eField("IsBoxSetParent", MyStrings.fieldIsBoxSetParent, eAllowedTypes.Boolean),
                                       New eField("IsBoxSetChild", MyStrings.fieldIsBoxSetChild, eAllowedTypes.Boolean),
                                       New eField("HasMissingBoxsetChildren", MyStrings.fieldHasMissingBoxsetChildren, eAllowedTypes.Boolean),
                                       New eField("BoxSetParent", MyStrings.fieldBoxSetParent, eAllowedTypes.String),
                                       New eField("BoxSetContents", MyStrings.fieldBoxSetContents, eAllowedTypes.String),
                                       New eField("NumberOfBoxsetChildren", MyStrings.fieldNumberOfBoxsetChildren, eAllowedTypes.Integer)}

    ''' <summary>
    ''' Purchase data is spread over two separate groups, PurchaseInfo and PurchasePrice, each
    ''' resolved as its own property of the profile. Tags has no slash, so if the Tags property
    ''' itself is an array, GetField joins its elements through the one-level-down branch.
    ''' </summary>
    Public PersonalFields() As eField = {New eField("CountAs", MyStrings.fieldCountAs, eAllowedTypes.Integer),
                                         New eField("PurchaseInfo/GiftFrom", MyStrings.fieldPurchaseInfo_GiftFrom, eAllowedTypes.String),
                                         New eField("PurchasePrice/Value", MyStrings.fieldPurchasePrice_Value, eAllowedTypes.Double),
                                         New eField("PurchasePrice/DenominationDesc", MyStrings.fieldPurchasePrice_DenominationDesc, eAllowedTypes.String),
                                         New eField("PurchasePrice/FormattedValue", MyStrings.fieldPurchasePrice_FormattedValue, eAllowedTypes.String),
                                         New eField("PurchaseInfo/PurchasePlace", MyStrings.fieldPurchaseInfo_PurchasePlace, eAllowedTypes.String),
                                         New eField("PurchaseInfo/PurchasePlaceType", MyStrings.fieldPurchaseInfo_PurchasePlaceType, eAllowedTypes.String),
                                         New eField("PurchaseInfo/PurchasePlaceWebsite", MyStrings.fieldPurchaseInfo_PurchasePlaceWebsite, eAllowedTypes.String),
                                         New eField("PurchaseInfo/PurchaseDate", MyStrings.fieldPurchaseInfo_PurchaseDate, eAllowedTypes.DateTime),
                                         New eField("PurchaseInfo/ReceivedAsGift", MyStrings.fieldPurchaseInfo_ReceivedAsGift, eAllowedTypes.Boolean),
                                         New eField("Notes", MyStrings.fieldNotes, eAllowedTypes.String),
                                         New eField("NumberOfTags", MyStrings.fieldNumberOfTags, eAllowedTypes.Integer),
                                         New eField("ReviewMovie", MyStrings.fieldReviewMovie, eAllowedTypes.Double),
                                         New eField("ReviewVideo", MyStrings.fieldReviewVideo, eAllowedTypes.Double),
                                         New eField("ReviewAudio", MyStrings.fieldReviewAudio, eAllowedTypes.Double),
                                         New eField("ReviewExtras", MyStrings.fieldReviewExtras, eAllowedTypes.Double),
                                         New eField("Tags", MyStrings.fieldTags, eAllowedTypes.String)}

    ''' <summary>
    ''' All entries are Boolean members of the Locks property. When Locks is Nothing, GetField
    ''' returns the resMissing text for each of them rather than False.
    ''' </summary>
    Public LockFields() As eField = {New eField("Locks/Entire", MyStrings.fieldLocks_Entire, eAllowedTypes.Boolean),
                                     New eField("Locks/AudioTracks", MyStrings.fieldLocks_AudioTracks, eAllowedTypes.Boolean),
                                     New eField("Locks/CaseType", MyStrings.fieldLocks_CaseType, eAllowedTypes.Boolean),
                                     New eField("Locks/Cast", MyStrings.fieldLocks_Cast, eAllowedTypes.Boolean),
                                     New eField("Locks/Crew", MyStrings.fieldLocks_Crew, eAllowedTypes.Boolean),
                                     New eField("Locks/Covers", MyStrings.fieldLocks_Covers, eAllowedTypes.Boolean),
                                     New eField("Locks/DiscInformation", MyStrings.fieldLocks_DiscInformation, eAllowedTypes.Boolean),
                                     New eField("Locks/EasterEggs", MyStrings.fieldLocks_EasterEggs, eAllowedTypes.Boolean),
                                     New eField("Locks/Features", MyStrings.fieldLocks_Features, eAllowedTypes.Boolean),
                                     New eField("Locks/Genres", MyStrings.fieldLocks_Genres, eAllowedTypes.Boolean),
                                     New eField("Locks/MediaType", MyStrings.fieldLocks_MediaType, eAllowedTypes.Boolean),
                                     New eField("Locks/Overview", MyStrings.fieldLocks_Overview, eAllowedTypes.Boolean),
                                     New eField("Locks/ProductionYear", MyStrings.fieldLocks_ProductionYear, eAllowedTypes.Boolean),
                                     New eField("Locks/Regions", MyStrings.fieldLocks_Regions, eAllowedTypes.Boolean),
                                     New eField("Locks/RunningTime", MyStrings.fieldLocks_RunningTime, eAllowedTypes.Boolean),
                                     New eField("Locks/ReleaseDate", MyStrings.fieldLocks_ReleaseDate, eAllowedTypes.Boolean),
                                     New eField("Locks/Rating", MyStrings.fieldLocks_Rating, eAllowedTypes.Boolean),
                                     New eField("Locks/SRP", MyStrings.fieldLocks_SRP, eAllowedTypes.Boolean),
                                     New eField("Locks/Studios", MyStrings.fieldLocks_Studios, eAllowedTypes.Boolean),
                                     New eField("Locks/Subtitles", MyStrings.fieldLocks_Subtitles, eAllowedTypes.Boolean),
                                     New eField("Locks/Title", MyStrings.fieldLocks_Title, eAllowedTypes.Boolean),
                                     New eField("Locks/VideoFormats", MyStrings.fieldLocks_VideoFormats, eAllowedTypes.Boolean)}

    Public ExclusionFields() As eField = {New eField("Exclusions/iPhone", MyStrings.fieldExclusions_iPhone, eAllowedTypes.Boolean),
                                          New eField("Exclusions/Mobile", MyStrings.fieldExclusions_Mobile, eAllowedTypes.Boolean),
                                          New eField("Exclusions/MoviePick", MyStrings.fieldExclusions_MoviePick, eAllowedTypes.Boolean),
                                          New eField("Exclusions/DPOPrivate", MyStrings.fieldExclusions_DPOPrivate, eAllowedTypes.Boolean),
                                          New eField("Exclusions/DPOPublic", MyStrings.fieldExclusions_DPOPublic, eAllowedTypes.Boolean),
                                          New eField("Exclusions/RemoteConnections", MyStrings.fieldExclusions_RemoteConnections, eAllowedTypes.Boolean)}

    ''' <summary>
    ''' Mixes several property groups (Dividers, LoanInfo, WatchedBy, MediaBanners) with top-level
    ''' image fields. This group comes last in AllFieldsLists, so FindFieldName reaches it last.
    ''' </summary>
    Public OtherFields() As eField = {New eField("Dividers/Caption", MyStrings.fieldDividers_Caption, eAllowedTypes.String),
                                      New eField("Dividers/IsEpisode", MyStrings.fieldDividers_IsEpisode, eAllowedTypes.Boolean),
                                      New eField("Dividers/IsGroup", MyStrings.fieldDividers_IsGroup, eAllowedTypes.Boolean),
                                      New eField("LoanInfo/Loaned", MyStrings.fieldLoanInfo_Loaned, eAllowedTypes.Boolean),
                                      New eField("LoanInfo/Due", MyStrings.fieldLoanInfo_Due, eAllowedTypes.DateTime),
                                      New eField("LoanInfo/UserFullName", MyStrings.fieldLoanInfo_UserFullName, eAllowedTypes.String),
                                      New eField("WatchedBy/UserName", MyStrings.fieldWatchedBy_UserName, eAllowedTypes.String),
                                      New eField("WatchedBy/WatchDate", MyStrings.fieldWatchedBy_WatchDate, eAllowedTypes.DateTime),
                                      New eField("WatchedBy/FullWatched", MyStrings.fieldWatchedBy_FullWatched, eAllowedTypes.String),
                                      New eField("FrontImageSize", MyStrings.fieldFrontImageSize, eAllowedTypes.Integer),
                                      New eField("BackImageSize", MyStrings.fieldBackImageSize, eAllowedTypes.Integer),
                                      New eField("FrontEqualsBack", MyStrings.fieldFrontEqualsBack, eAllowedTypes.Boolean),
                                      New eField("MediaBanners/Front", MyStrings.fieldBannerFront, eAllowedTypes.String),
                                      New eField("MediaBanners/Back", MyStrings.fieldBannerBack, eAllowedTypes.String)}

    ''' <summary>
    ''' Jagged array of the groups above, in the order FindFieldName searches them. Module fields
    ''' are initialised in textual order, so this declaration must stay after every array it lists;
    ''' placed above them, it would capture Nothing for each. It holds references to the same
    ''' arrays, so changing an element of a group array is also visible through it.
    ''' </summary>
    Public AllFieldsLists()() As eField = {ProfileIdFields, GeneralFields, RatingFields, TitleFields, FeatureFields,
                                           FormatFields, AudioSubtitleFields, CastFields, CrewFields, DiscFields,
                                           BoxSetFields, PersonalFields, LockFields, ExclusionFields, OtherFields}
#End Region

#Region "Methods"

    ''' <summary>
    ''' Reverse lookup from display text (eField.Desc) to path (eField.Name), searching groups in
    ''' AllFieldsLists order. The comparison is whole-text string equality, so a description that
    ''' differs in any character finds nothing, and String.Empty is returned.
    ''' </summary>
    Public Function FindFieldName(ByVal Desc As String) As String
        ' Starting empty makes String.Empty the result when nothing matches. The same value
        ' doubles as the "found" flag tested in the ElseIf.
        FindFieldName = String.Empty
        Try
            ' Exit For leaves only the inner loop, so after a match the outer loop still enters
            ' each remaining group.
            For Each FieldList() As eField In AllFieldsLists
                For Each uField As eField In FieldList
                    If uField.Desc = Desc Then
                        FindFieldName = uField.Name
                        Exit For
                    ElseIf FindFieldName <> String.Empty Then
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            ' A failure is reported to the user, and the function returns the name found so far,
            ' or String.Empty.
            clsError.ShowError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the field at path ObjectName from a profile by reflection and renders it as text. A
    ''' name without a slash is a property of the profile. "Group/Member" reads Group first, then
    ''' Member on its value, or on each element when Group is an array. Arrays become a joined list,
    ''' an absent value becomes MyStrings.resMissing, and anything else becomes its ToString text.
    ''' Example: "SRP/Value" reads Profile.SRP, then that object's Value, and returns the number as
    ''' text.
    ''' </summary>
    Public Function GetField(ByVal Profile As ProfilerData.clsProfile, ByVal ObjectName As String) As String
        GetField = String.Empty
        ' oInfo starts as the profile itself, so a name without a slash is read directly from it;
        ' the slash branch replaces it with the group's value.
        Dim oInfo As Object = Profile
        Dim iName As String = ObjectName
        Dim Value As Object

        Dim MyCol As New List(Of String)
        Try
            If ObjectName.Contains("/") Then
                Dim MainGroup As String = ObjectName.Split("/"c)(0)

                ' Only the first two segments count: "A/B/C" would read member B of group A.
                iName = ObjectName.Split("/"c)(1)
                ' GetProperty returns Nothing for a group name the profile lacks. Calling GetValue
                ' on that raises NullReferenceException, which the handler below turns into the
                ' missing-value text.
                oInfo = Profile.GetType.GetProperty(MainGroup).GetValue(Profile, Nothing)
            End If

            ' IsArray is False for Nothing, so a group whose value is Nothing falls to the Else
            ' branch. There oInfo.GetType raises NullReferenceException, and the result becomes
            ' resMissing.
            If IsArray(oInfo) Then
                ' Get each element individually
                Dim iMaxCnt As Integer = 0
                ' Do we have a limit?
                If ObjectName.StartsWith("Actors/") AndAlso clsSettings.MaxCast > 0 Then
                    iMaxCnt = clsSettings.MaxCast
                End If
                If ObjectName.StartsWith("Credits/") AndAlso clsSettings.MaxCrew > 0 Then
                    iMaxCnt = clsSettings.MaxCrew
                End If

                ' iCnt counts the elements taken, for the cap. iContentCnt counts those whose text
                ' is non-empty after trimming, to tell an all-blank array from one with content.
                Dim iCnt As Integer = 0
                Dim iContentCnt As Integer = 0
                For Each oElement In CType(oInfo, Array)
                    iCnt += 1
                    ' Each element is read through its own runtime type, so mixed element types
                    ' work as long as each has a property named iName. An element lacking that
                    ' property, or holding Nothing in it, raises NullReferenceException here or on
                    ' the next line. The whole field then reads as resMissing instead of the
                    ' element being skipped.
                    Value = oElement.GetType.GetProperty(iName).GetValue(oElement, Nothing)
                    Dim ValStr As String = Value.ToString.Trim
                    If ValStr <> String.Empty Then
                        iContentCnt += 1
                    End If

                    ' Blank values are still added, which keeps positions aligned: in single-line
                    ' mode the values "x", "" and "y" join to "x, , y".
                    MyCol.Add(ValStr)
                    ' iCnt is at least 1 here, so with iMaxCnt = 0 this never matches and every
                    ' element is taken. With MaxCast = 3 and five actors, the loop stops after the
                    ' third.
                    If iCnt = iMaxCnt Then
                        ' Reached max
                        Exit For
                    End If
                Next

                ' An empty array, or one whose values are all blank, yields String.Empty here
                ' rather than resMissing, so callers can tell an empty list from an absent value.
                If iContentCnt > 0 Then
                    ' The setting is read on every call, so changing it affects the next value
                    ' read.
                    If clsSettings.MultiValueMultiLine Then
                        ' Join each entry and delineate with CrLf
                        GetField = String.Join(vbCrLf, MyCol)
                    Else
                        GetField = String.Join(", ", MyCol)
                    End If
                Else
                    ' No content
                    GetField = String.Empty
                End If
            Else
                ' Reached for a name without a slash, where oInfo is the profile, and for a group
                ' whose value is a single object. The member is looked up on oInfo's runtime type.
                Value = oInfo.GetType.GetProperty(iName).GetValue(oInfo, Nothing)

                ' A member that is itself an array gets the same blank handling and joining as
                ' above, but with no count limit.
                If IsArray(Value) Then
                    ' One level down array
                    Dim iContentCnt As Integer = 0
                    ' Elements are converted with their own ToString; a Nothing element raises
                    ' NullReferenceException and turns the whole result into resMissing.
                    For Each oElement In CType(Value, Array)
                        Dim ValStr As String = oElement.ToString.Trim
                        If ValStr <> String.Empty Then
                            iContentCnt += 1
                        End If
                        MyCol.Add(ValStr)
                    Next

                    If iContentCnt > 0 Then
                        If clsSettings.MultiValueMultiLine Then
                            ' Join each entry and delineate with CrLf
                            GetField = String.Join(vbCrLf, MyCol)
                        Else
                            GetField = String.Join(", ", MyCol)
                        End If
                    Else
                        ' No content
                        GetField = String.Empty
                    End If
                ElseIf Value Is Nothing Then
                    ' A property that exists but holds Nothing is reported with the same
                    ' missing-value text as one that cannot be found at all.
                    GetField = MyStrings.resMissing
                Else
                    ' Non-array values use their default ToString, so numbers and dates come out
                    ' in the current culture's format.
                    GetField = Value.ToString
                End If
            End If
        Catch ex As NullReferenceException
            ' Every null dereference in the lookup ends here, whether it comes from an unknown
            ' group or member name or from a Nothing group, element or value. Each is treated as
            ' absent data rather than as an error.
            GetField = MyStrings.resMissing
        Catch ex As Exception
            ' Any other failure is shown to the user, and String.Empty is returned, because each
            ' branch assigns its result only after the steps that can throw.
            clsError.ShowError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Walks the WPF visual tree below p_Parent depth-first and, for each descendant UIElement that
    ''' is Visible, sets it to Hidden and straight back. The final value is unchanged, but each
    ''' assignment goes through the dependency property system, which invalidates the element's
    ''' layout and rendering so it is drawn again. Hidden or Collapsed elements keep their state,
    ''' and p_Parent itself is not toggled. WPF elements can only be touched from their owning
    ''' thread, so the call must come from that thread.
    ''' </summary>
    Public Sub FixVisibility(ByVal p_Parent As Object)
        ' This procedure is needed since the tooltip (and by inheritance its parent), seems to blank when the printing is done.
        Try
            ' Anything that is not a UIElement, Nothing included, is ignored; this ends the
            ' recursion at such nodes.
            Dim l_parent = TryCast(p_Parent, Windows.UIElement)
            If l_parent IsNot Nothing Then
                ' Loop through children
                For pos = 0 To Windows.Media.VisualTreeHelper.GetChildrenCount(l_parent) - 1
                    ' GetChild returns a DependencyObject; a child that is not a UIElement is
                    ' skipped together with its whole subtree.
                    Dim l_windowElement As Windows.UIElement = TryCast(Windows.Media.VisualTreeHelper.GetChild(l_parent, pos), Windows.UIElement)
                    If l_windowElement IsNot Nothing Then
                        ' Make sure it is visible
                        If l_windowElement.Visibility = Windows.Visibility.Visible Then
                            ' Both assignments run back to back, so only the two change
                            ' notifications matter, not the brief Hidden state.
                            l_windowElement.Visibility = Windows.Visibility.Hidden
                            l_windowElement.Visibility = Windows.Visibility.Visible
                        End If
                        ' Recursion happens for every UIElement child, visible or not, so visible
                        ' elements nested inside a hidden one are still toggled. The recursion is
                        ' as deep as the tree.
                        FixVisibility(l_windowElement)
                    End If
                Next
            End If
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a comparison to its display string from MyStrings. eComparison.None, and any integer
    ''' cast to eComparison outside the defined values, reaches Case Else. The exception thrown
    ''' there is caught in this same function and shown through clsError.ShowError, and String.Empty
    ''' is returned.
    ''' </summary>
    Public Function GetComparisonName(ByVal Comp As eComparison) As String
        GetComparisonName = String.Empty
        Try
            Select Case Comp
                Case eComparison.Equal : GetComparisonName = MyStrings.compEqual
                Case eComparison.NotEqual : GetComparisonName = MyStrings.compNotEqual
                Case eComparison.LessThan : GetComparisonName = MyStrings.compLess
                Case eComparison.GreaterThan : GetComparisonName = MyStrings.compGreater
                Case eComparison.StartsWith : GetComparisonName = MyStrings.compStarts
                Case eComparison.EndsWith : GetComparisonName = MyStrings.compEnds
                Case eComparison.Contains : GetComparisonName = MyStrings.compContains
                Case eComparison.DoesNotContain : GetComparisonName = MyStrings.compContainsNot
                Case eComparison.IsMissing : GetComparisonName = MyStrings.compMissing
                Case eComparison.IsNotMissing : GetComparisonName = MyStrings.compNotMissing
                Case Else
                    ' Thrown only to reach the handler below, so callers never receive it and see
                    ' just the empty result.
                    Throw New Exception("Unexpected comparison enum")
            End Select
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Function

#End Region

End Module
