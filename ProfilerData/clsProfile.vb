''' <summary>
''' One profile of the export, read from its DVD element.
''' </summary>
Public Class clsProfile
    Public ReadOnly Property ID As String
    Public ReadOnly Property Title As String
    Public ReadOnly Property CollectionNumber As String
    Public ReadOnly Property ProductionYear As String
    ''' <summary>
    ''' The names of the set media flags, then the custom media text; never Nothing.
    ''' </summary>
    Public ReadOnly Property MediaTypes As New List(Of String)
    Public ReadOnly Property DistTrait As String
    Public ReadOnly Property OriginalTitle As String
    Public ReadOnly Property CountryOfOrigin As String
    Public ReadOnly Property CountryOfOrigin2 As String
    Public ReadOnly Property CountryOfOrigin3 As String
    Public ReadOnly Property Released As Date
    ''' <summary>
    ''' In minutes.
    ''' </summary>
    Public ReadOnly Property RunningTime As Integer
    Public ReadOnly Property Rating As String
    Public ReadOnly Property CaseType As String
    Public ReadOnly Property Regions As String()
    Public ReadOnly Property Genres As String()
    Public ReadOnly Property Studios As String()
    Public ReadOnly Property MediaCompanies As String()
    Public ReadOnly Property Subtitles As String()
    Public ReadOnly Property Audio As List(Of clsAudioTrack)
    Public ReadOnly Property Format As New clsFormat
    Public ReadOnly Property Features As New clsFeatures
    Public ReadOnly Property SRP As clsSRP
    Public ReadOnly Property Actors As List(Of clsActor)
    Public ReadOnly Property Credits As List(Of clsCredit)
    Public ReadOnly Property Overview As String
    Public ReadOnly Property EasterEggs As String
    Public ReadOnly Property Discs As List(Of clsDisc)
    Public ReadOnly Property PurchaseInfo As clsPurchaseInfo
    ''' <summary>
    ''' Film, Video, Audio and Extras, in that order.
    ''' </summary>
    Public ReadOnly Property Review As Integer()
    Public ReadOnly Property Notes As String

    Public ReadOnly Property NumberOfDiscs As Integer
        Get
            Return Discs.Count
        End Get
    End Property

    Friend Sub New(dvd As XElement)
        ' ProData keys its dictionary by this value, so a second profile with the same ID makes
        ' Dictionary.Add throw and ends the load with Error set.
        ID = GetText(dvd, "ID")
        Title = GetText(dvd, "Title")
        CollectionNumber = GetText(dvd, "CollectionNumber")
        ProductionYear = GetText(dvd, "ProductionYear")

        ' A missing MediaTypes element leaves media as Nothing; GetBool and GetText pass it
        ' through ?., so no entry is added. Flags true for DVD and BluRay with custom text VHS
        ' give DVD, Blu-ray, VHS.
        Dim media As XElement = dvd.Element("MediaTypes")
        If GetBool(media, "DVD") Then MediaTypes.Add("DVD")
        If GetBool(media, "HDDVD") Then MediaTypes.Add("HD DVD")
        If GetBool(media, "BluRay") Then MediaTypes.Add("Blu-ray")
        If GetBool(media, "UltraHD") Then MediaTypes.Add("Ultra HD")
        If GetText(media, "CustomMediaType") IsNot Nothing Then MediaTypes.Add(GetText(media, "CustomMediaType"))

        DistTrait = GetText(dvd, "DistTrait")
        OriginalTitle = GetText(dvd, "OriginalTitle")
        CountryOfOrigin = GetText(dvd, "CountryOfOrigin")
        CountryOfOrigin2 = GetText(dvd, "CountryOfOrigin2")
        CountryOfOrigin3 = GetText(dvd, "CountryOfOrigin3")
        ' Missing or empty text leaves Date's default value; any text not in yyyy-MM-dd form
        ' throws.
        Released = GetDate(dvd, "Released")
        ' A missing running time reads 0.
        RunningTime = ToInteger(GetText(dvd, "RunningTime"))
        Rating = GetText(dvd, "Rating")
        CaseType = GetText(dvd, "CaseType")
        ' These five arrays are Nothing when the container is missing or empty, unlike the
        ' ReadList lists, which are never Nothing.
        Regions = GetList(dvd, "Regions", "Region")
        Genres = GetList(dvd, "Genres", "Genre")
        Studios = GetList(dvd, "Studios", "Studio")
        MediaCompanies = GetList(dvd, "MediaCompanies", "MediaCompany")
        Subtitles = GetList(dvd, "Subtitles", "Subtitle")
        ' ?. turns a missing Audio element into Nothing, which ReadList maps to an empty list.
        Audio = ReadList(dvd.Element("Audio")?.Elements("AudioTrack"), Function(x) New clsAudioTrack(x))

        Dim fmt As XElement = dvd.Element("Format")
        Format.FormatAspectRatio = GetText(fmt, "FormatAspectRatio")
        Format.FormatVideoStandard = GetText(fmt, "FormatVideoStandard")
        ' FillFlags matches descendants by name, so the flags nested below Format are found; it
        ' skips the two String properties set above.
        FillFlags(Format, fmt)
        FillFlags(Features, dvd.Element("Features"))
        Features.OtherFeatures = GetText(dvd.Element("Features"), "OtherFeatures")

        ' SRP is always created; the currency comes from the SRP element's attribute and the
        ' amount from its text, both Nothing when SRP is missing.
        SRP = New clsSRP With {.DenominationType = GetAttr(dvd.Element("SRP"), "DenominationType"), .Value = GetText(dvd, "SRP")}
        ' Dividers stand among the people, in the file's order.
        Actors = ReadList(dvd.Element("Actors")?.Elements(), Function(x) New clsActor(x))
        Credits = ReadList(dvd.Element("Credits")?.Elements(), Function(x) New clsCredit(x))
        Overview = GetText(dvd, "Overview")
        EasterEggs = GetText(dvd, "EasterEggs")
        ' Only Disc children count, so NumberOfDiscs ignores other elements under Discs.
        Discs = ReadList(dvd.Element("Discs")?.Elements("Disc"), Function(x) New clsDisc(x))

        Dim purchase As XElement = dvd.Element("PurchaseInfo")
        ' A missing PurchaseInfo still yields an object, with place Nothing and date at Date's
        ' default.
        PurchaseInfo = New clsPurchaseInfo With {.PurchasePlace = GetText(purchase, "PurchasePlace"), .PurchaseDate = GetDate(purchase, "PurchaseDate")}

        Dim rv As XElement = dvd.Element("Review")
        ' Each name is read as an attribute of Review, in this order; a missing attribute or
        ' element reads 0, so Film 8, Video 7, Audio 6, Extras 5 gives 8, 7, 6, 5.
        Review = {"Film", "Video", "Audio", "Extras"}.Select(Function(a) ToInteger(GetAttr(rv, a))).ToArray()
        Notes = GetText(dvd, "Notes")
    End Sub

    ''' <summary>
    ''' An empty list when the container is missing.
    ''' </summary>
    Private Shared Function ReadList(Of T)(Items As IEnumerable(Of XElement), Read As Func(Of XElement, T)) As List(Of T)
        If Items Is Nothing Then Return New List(Of T)
        ' ToList runs Read once per element, in document order, so a throwing constructor stops
        ' the profile here.
        Return Items.Select(Read).ToList()
    End Function
End Class
