''' <summary>
''' Loads exports through ProData.Load, as the start step does, and checks what the other steps read.
''' </summary>
Public Class ProDataTests

    Private Shared ReadOnly ExportFile As String = Path.Combine(AppContext.BaseDirectory, "export.xml")

    ''' <summary>
    ''' Starts Load and completes when RunWorkerCompleted is raised.
    ''' </summary>
    Private Shared Function LoadAsync(Data As ProData, FileName As String) As Task(Of RunWorkerCompletedEventArgs)
        ' The export names windows-1252, which .NET 10 reads only through the code pages provider.
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Dim done As New TaskCompletionSource(Of RunWorkerCompletedEventArgs)
        AddHandler Data.RunWorkerCompleted, Sub(sender, e) done.SetResult(e)
        Data.Load(FileName, "")
        Return done.Task.WaitAsync(TimeSpan.FromSeconds(30))
    End Function

    <Fact>
    Public Async Function Load_FillsEveryProfileSectionBySection() As Task
        Dim data As New ProData
        Dim completed As RunWorkerCompletedEventArgs = Await LoadAsync(data, ExportFile)

        Assert.Null(completed.Error)
        Assert.Equal({"100", "200"}, data.TitleList.Select(Function(t) t.ID))
        Assert.Equal({"Amélie", "Alien"}, data.TitleList.Select(Function(t) t.Title))
        Assert.Equal({"100", "200"}, data.ProfilerDictionary.Keys)

        Dim p As clsProfile = data.ProfilerDictionary("100")
        ' Title, selector line, edition and media types.
        Assert.Equal({"Amélie", "12", "2001", "Special Edition"}, {p.Title, p.CollectionNumber, p.ProductionYear, p.DistTrait})
        Assert.Equal({"DVD", "Blu-ray", "VHS"}, p.MediaTypes)
        ' Produced, release, running time, rating, case and the lists.
        Assert.Equal("Le Fabuleux Destin d'Amélie Poulain", p.OriginalTitle)
        Assert.Equal({"France", "Germany", Nothing}, {p.CountryOfOrigin, p.CountryOfOrigin2, p.CountryOfOrigin3})
        Assert.Equal(New Date(2002, 7, 15), p.Released)
        Assert.Equal(122, p.RunningTime)
        Assert.Equal({"R", "Keep Case"}, {p.Rating, p.CaseType})
        Assert.Equal({"1", "2"}, p.Regions)
        Assert.Equal({"Comedy", "Romance"}, p.Genres)
        Assert.Equal({"Claudie Ossard"}, p.Studios)
        Assert.Equal({"Miramax"}, p.MediaCompanies)
        Assert.Equal({"English"}, p.Subtitles)
        Dim track As clsAudioTrack = Assert.Single(p.Audio)
        Assert.Equal({"French", "Dolby Digital", "5.1"}, {track.AudioContent, track.AudioFormat, track.AudioChannels})
        ' Video formats, with the color and dimension flags nested in Format.
        Assert.Equal({"2.35", "PAL"}, {p.Format.FormatAspectRatio, p.Format.FormatVideoStandard})
        Assert.Equal({True, True, True, False, True, False}, {p.Format.FormatLetterBox, p.Format.Format16X9, p.Format.ClrColor, p.Format.ClrMixed, p.Format.Dim3DAnaglyph, p.Format.Dim2D})
        Assert.Equal({True, False, True, False}, {p.Features.FeatureSceneAccess, p.Features.FeatureCommentary, p.Features.FeatureTrailer, p.Features.FeatureGame})
        Assert.Equal("Booklet", p.Features.OtherFeatures)
        Assert.Equal({"USD", "19.98"}, {p.SRP.DenominationType, p.SRP.Value})
        ' Cast and crew people.
        Dim actor As clsActor = p.Actors(1)
        Assert.Equal({"Audrey", Nothing, "Tautou", Nothing, "Amélie"}, {actor.FirstName, actor.MiddleName, actor.LastName, actor.CreditedAs, actor.Role})
        Assert.Equal("M. Kassovitz", p.Actors(3).CreditedAs)
        Dim credit As clsCredit = p.Credits(1)
        Assert.Equal({"Jean-Pierre", "Jeunet", "Director"}, {credit.FirstName, credit.LastName, credit.CreditSubtype})
        ' Overview keeps its markup as text; the cleaning is the display's.
        Assert.Equal({"<b>Amélie</b> changes lives.", "Menu egg", "Signed"}, {p.Overview, p.EasterEggs, p.Notes})
        ' Disc info: a missing side B has no ID.
        Assert.Equal(2, p.NumberOfDiscs)
        Assert.Equal({"Movie", "A1", "Extras", "B1"}, {p.Discs(0).DescriptionSideA, p.Discs(0).DiscIdSideA, p.Discs(0).DescriptionSideB, p.Discs(0).DiscIdSideB})
        Assert.Equal({True, False}, {p.Discs(0).DualLayeredSideA, p.Discs(0).DualLayeredSideB})
        Assert.Null(p.Discs(1).DiscIdSideB)
        Assert.Equal({"Shop", "2003-01-31"}, {p.PurchaseInfo.PurchasePlace, p.PurchaseInfo.PurchaseDate.ToString("yyyy-MM-dd")})
        Assert.Equal({8, 7, 6, 5}, p.Review)
    End Function

    <Fact>
    Public Async Function Load_UnsetPartsReadAsNothingOrEmptyLists() As Task
        Dim data As New ProData
        Await LoadAsync(data, ExportFile)
        Dim p As clsProfile = data.ProfilerDictionary("200")

        ' Empty text elements and missing elements.
        Assert.Null(p.DistTrait)
        Assert.Null(p.OriginalTitle)
        Assert.Null(p.CaseType)
        Assert.Equal(Date.MinValue, p.Released)
        ' Lists that the callers skip when Nothing.
        Assert.Null(p.Regions)
        Assert.Null(p.Genres)
        Assert.Null(p.Studios)
        Assert.Null(p.MediaCompanies)
        Assert.Null(p.Subtitles)
        ' Lists that the callers loop with no check.
        Assert.Empty(p.Audio)
        Assert.Empty(p.Actors)
        Assert.Empty(p.Credits)
        Assert.Empty(p.Discs)
        Assert.Equal(0, p.NumberOfDiscs)
        ' Media types hold the set flags only; parts missing from the export read as unset.
        Assert.Equal({"Ultra HD"}, p.MediaTypes)
        Assert.False(p.Format.Dim2D)
        Assert.Null(p.SRP.Value)
        Assert.Null(p.PurchaseInfo.PurchasePlace)
        Assert.Equal(0, p.Review(0))
    End Function

    <Fact>
    Public Async Function Load_MapsDividersToTheKindsCastAndCrewSwitchOn() As Task
        Dim data As New ProData
        Await LoadAsync(data, ExportFile)
        Dim p As clsProfile = data.ProfilerDictionary("100")

        Assert.Equal({clsActor.eDividerType.episode, clsActor.eDividerType.actor, clsActor.eDividerType.group, clsActor.eDividerType.actor, clsActor.eDividerType.person},
                     p.Actors.Select(Function(a) a.DividerType))
        Assert.Equal({"Episode 1", "Café"}, {p.Actors(0).FullName, p.Actors(2).FullName})
        Assert.Equal({clsCredit.eDividerType.episode, clsCredit.eDividerType.person, clsCredit.eDividerType.group, clsCredit.eDividerType.endDiv},
                     p.Credits.Select(Function(c) c.DividerType))
        Assert.Equal("Episode 1", p.Credits(0).FullName)
    End Function

    <Fact>
    Public Async Function Load_FileThatIsNotXmlCompletesWithErrorAndNoProfiles() As Task
        Dim notXml As String = Path.GetTempFileName()
        File.WriteAllText(notXml, "not an export")
        Dim data As New ProData
        Dim completed As RunWorkerCompletedEventArgs = Await LoadAsync(data, notXml)
        File.Delete(notXml)

        Assert.NotNull(completed.Error)
        Assert.Empty(data.ProfilerDictionary)
        Assert.Empty(data.TitleList)
    End Function
End Class
