' Builds a side-by-side comparison of two disc profiles. g_ProfileOne fills the left list and
' g_ProfileTwo fills the right list of one ucSectionDisplay per eSections value. Compare walks the
' enum in order and points the shared field m_sd at a fresh section. AnySectionInitiation then
' routes to an Initiate method, which writes a header and items into m_sd through AddLeft,
' AddRight, AddData, AddActor or AddCrew, and CompareSections marks items that have no text match
' on the other side. When g_DiffOnly is set, sections whose two lists match are left out of
' spMain. Long text items subscribe to the private HandleResize event, which Compare raises after
' each section and the SizeChanged handler raises again.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports ProfilerData

Public Class ucProfileDisplay
    ''' <summary>
    ''' Raised only from btnBack_Click, so whatever handles it decides what going back does.
    ''' </summary>
    Public Event BackClicked()
    Private Const WidthOffset As Integer = 180
    ''' <summary>
    ''' The section being filled right now. SetSection, the Add helpers and every Initiate method
    ''' write into it, so they only make sense after Compare assigns it for the current pass. After
    ''' Compare finishes, it still refers to the Notes section.
    ''' </summary>
    Private m_sd As ucSectionDisplay
    ''' <summary>
    ''' Holds the ucTextWrap.ParentResized handlers added by the Initiate methods for long text.
    ''' AddLeft, AddRight and AddData never subscribe, and Compare resets the hidden backing field
    ''' HandleResizeEvent.
    ''' </summary>
    Private Event HandleResize()

    ''' <summary>
    ''' Member order is display order, because Compare loops from Title to Notes by underlying
    ''' value. A member added after Notes is skipped unless that bound moves, and any new member
    ''' needs a Case in AnySectionInitiation or its section only shows an error. The member name
    ''' becomes the txtSection text that CompareSections checks for Title.
    ''' </summary>
    Public Enum eSections
        Title
        OriginalTitle
        Edition
        MediaTypes
        Regions
        Rating
        Produced
        DVDRelease
        RunningTime
        SRP
        CaseType
        Genres
        Studios
        MediaCompanies
        Features
        VideoFormats
        Subtitles
        AudioTracks
        Overview
        EasterEggs
        DiscInfo
        Crew
        Cast
        Purchased
        Review
        Notes
    End Enum

    ''' <summary>
    ''' Rebuilds all 26 sections from scratch on every call, reading the global profiles as they are
    ''' at that moment.
    ''' </summary>
    Friend Sub Compare()
        ' Compare profiles one and two.
        Try
            ' Clear display, and release the wraps of the last comparison from HandleResize.
            spMain.Children.Clear()
            ' Without this reset, each new Compare would stack handlers on top of the old ones.
            ' SizeChanged would then keep calling ParentResized on wraps no longer shown and keep
            ' them referenced.
            HandleResizeEvent = Nothing

            ' The bounds make i an eSections, so i.ToString yields the member name, such as
            ' MediaTypes, not the spaced label that SetSection shows.
            For i = eSections.Title To eSections.Notes
                ' Each pass gets a new control, and the Initiate methods reached below find it
                ' only through m_sd, so this assignment must precede AnySectionInitiation.
                m_sd = New ucSectionDisplay
                m_sd.txtSection.Text = i.ToString
                m_sd.lstLeft.Items.Clear()
                m_sd.lstRight.Items.Clear()

                AnySectionInitiation(i)
                DockPanel.SetDock(m_sd, Dock.Top)

                ' And evaluates both operands, so CompareSections marks backgrounds even when
                ' g_DiffOnly is off. A section is skipped only when diff-only is on and its lists
                ' match; Title always reports False, so it is always added.
                If g_DiffOnly And CompareSections(m_sd) Then
                Else
                    spMain.Children.Add(m_sd)
                End If
                ' Each raise reaches every wrap registered so far, including wraps of earlier and
                ' skipped sections. The OriginalTitle wraps, for example, receive 25 calls during
                ' one Compare.
                RaiseEvent HandleResize()
            Next

            ' Put scroll bar at top.
            svMain.ScrollToHome()

        Catch ex As Exception
            ' An exception reaching here ends the loop, so the remaining sections are not built,
            ' although the ones already added stay.
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when every left item's Text occurs somewhere in the right list and every right
    ''' item's Text occurs in the left list, ignoring position and count. Left A,B against right B,A
    ''' gives True, with all four items passed to SetBackground(False) because each match sits at
    ''' another index. Left A,A against right A is also True. Two empty lists give True, so that
    ''' section hides in diff-only mode.
    ''' </summary>
    Private Function CompareSections(sd As ucSectionDisplay) As Boolean
        Dim equiv As Boolean = True
        Try
            ' Keys on the enum name written by Compare, not the SetSection label. Returning False
            ' keeps Title visible and leaves its items unmarked.
            If sd.txtSection.Text = "Title" Then Return False

            Dim leftMatchFound As Boolean
            Dim rightMatchFound As Boolean

            ' Items come back as Object from the ItemCollection, so Text and SetBackground are
            ' late-bound. Every ucTextWrap or ucName added to either list must expose both
            ' members, or the call throws and lands in ShowError.
            For lft As Integer = 0 To sd.lstLeft.Items.Count - 1
                leftMatchFound = False
                ' A nested linear search, so a section costs left count times right count string
                ' comparisons.
                For rgt As Integer = 0 To sd.lstRight.Items.Count - 1
                    Dim lftName As String = sd.lstLeft.Items(lft).Text
                    Dim rgtName As String = sd.lstRight.Items(rgt).Text
                    ' Plain equality on the item text: any difference, even a trailing space,
                    ' counts as a mismatch.
                    If lftName = rgtName Then

                        ' Unmark an item whose match sits at another position.
                        If lft <> rgt Then
                            sd.lstLeft.Items(lft).SetBackground(False)
                        End If

                        leftMatchFound = True
                        ' Stops at the first equal item. With duplicates, only that first match's
                        ' index decides whether SetBackground(False) runs; left A at index 1
                        ' against right A,A matches index 0 and gets the call.
                        Exit For
                    End If
                Next
                ' An item matched at the same index gets no SetBackground call at all, so it keeps
                ' the background it was created with.
                If Not leftMatchFound Then
                    sd.lstLeft.Items(lft).SetBackground(True)
                    equiv = False
                End If
            Next

            ' The mirror pass is needed because the left pass alone would let left A against right
            ' A,B read as equivalent.
            For rgt As Integer = 0 To sd.lstRight.Items.Count - 1
                rightMatchFound = False
                For lft As Integer = 0 To sd.lstLeft.Items.Count - 1
                    Dim lftName As String = sd.lstLeft.Items(lft).Text
                    Dim rgtName As String = sd.lstRight.Items(rgt).Text
                    If lftName = rgtName Then

                        ' Unmark an item whose match sits at another position.
                        If lft <> rgt Then
                            sd.lstRight.Items(rgt).SetBackground(False)
                        End If

                        rightMatchFound = True
                        Exit For
                    End If
                Next
                If Not rightMatchFound Then
                    sd.lstRight.Items(rgt).SetBackground(True)
                    equiv = False
                End If
            Next

        Catch ex As Exception
            ' After an exception, the result is whatever equiv held at that moment, which may
            ' still be True.
            clsError.ShowError(ex)
        End Try
        Return equiv
    End Function
    ''' <summary>
    ''' Case order here has no effect; display order comes from the loop in Compare. The Case Else
    ''' throw is caught right below, so an unmapped member shows an error and keeps a section with a
    ''' name but empty lists.
    ''' </summary>
    Private Sub AnySectionInitiation(s As eSections)
        Try
            Select Case s
                Case eSections.MediaTypes : InitiateMediaTypes()
                Case eSections.Title : InitiateTitle()
                Case eSections.OriginalTitle : InitiateOriginalTitle()
                Case eSections.Edition : InitiateEdition()
                Case eSections.Regions : InitiateRegions()
                Case eSections.Rating : InitiateRating()
                Case eSections.Produced : InitiateProduced()
                Case eSections.DVDRelease : InitiateDVDRelease()
                Case eSections.RunningTime : InitiateRunningTime()
                Case eSections.SRP : InitiateSRP()
                Case eSections.CaseType : InitiateCaseType()
                Case eSections.Genres : InitiateGenres()
                Case eSections.Studios : InitiateStudios()
                Case eSections.MediaCompanies : InitiateMediaCompanies()
                Case eSections.Features : InitiateFeatures()
                Case eSections.VideoFormats : InitiateVideoFormats()
                Case eSections.Subtitles : InitiateSubtitles()
                Case eSections.AudioTracks : InitiateAudioTracks()
                Case eSections.Overview : InitiateOverview()
                Case eSections.EasterEggs : InitiateEasterEggs()
                Case eSections.DiscInfo : InitiateDiscInfo()
                Case eSections.Crew : InitiateCrew()
                Case eSections.Cast : InitiateCast()
                Case eSections.Purchased : InitiatePurchase()
                Case eSections.Review : InitiateReview()
                Case eSections.Notes : InitiateNotes()
                Case Else
                    Throw New ApplicationException(String.Format("Unexpected section: {0}", s.ToString))
            End Select

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each track becomes one line of content, format and channels joined by single spaces. Because
    ''' whole lines are matched, two tracks differing in any one part show as unmatched on both
    ''' sides.
    ''' </summary>
    Private Sub InitiateAudioTracks()
        Try
            SetSection("Audio Tracks")
            For Each nd As clsAudioTrack In g_ProfileOne.Audio
                AddLeft(String.Format("{0} {1} {2}", nd.AudioContent, nd.AudioFormat, nd.AudioChannels))
            Next
            For Each nd As clsAudioTrack In g_ProfileTwo.Audio
                AddRight(String.Format("{0} {1} {2}", nd.AudioContent, nd.AudioFormat, nd.AudioChannels))
            Next

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' One item per side, so this section matches only when both case type strings are equal.
    ''' </summary>
    Private Sub InitiateCaseType()
        Try
            SetSection("Case Type")
            AddLeft(g_ProfileOne.CaseType)
            AddRight(g_ProfileTwo.CaseType)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Actor entries become ucName items through AddActor. Group and episode dividers show FullName
    ''' with a prefix, and person dividers show a fixed underscore line. Those lines are compared as
    ''' text like any other item, so identical lines on both sides always match.
    ''' </summary>
    Private Sub InitiateCast()
        Try
            SetSection("Cast")
            For Each nd As clsActor In g_ProfileOne.Actors
                Select Case nd.DividerType
                    ' The trailing 1 or 2 chooses the column inside AddActor.
                    Case clsActor.eDividerType.actor : AddActor(nd.FirstName, nd.MiddleName, nd.LastName, nd.CreditedAs, nd.Role, 1)
                    Case clsActor.eDividerType.group : AddLeft(String.Format("Group: {0}", nd.FullName))
                    Case clsActor.eDividerType.episode : AddLeft(String.Format("Episode: {0}", nd.FullName))
                    Case clsActor.eDividerType.person : AddLeft("___________________")
                End Select
            Next
            For Each nd As clsActor In g_ProfileTwo.Actors
                Select Case nd.DividerType
                    Case clsActor.eDividerType.actor : AddActor(nd.FirstName, nd.MiddleName, nd.LastName, nd.CreditedAs, nd.Role, 2)
                    Case clsActor.eDividerType.group : AddRight(String.Format("Group: {0}", nd.FullName))
                    Case clsActor.eDividerType.episode : AddRight(String.Format("Episode: {0}", nd.FullName))
                    Case clsActor.eDividerType.person : AddRight("___________________")
                End Select
            Next

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a ucName rather than a ucTextWrap and adds it straight to m_sd; col 1 means the left
    ''' list and any other value the right. A role of "  Hero " becomes "as Hero". A Nothing role
    ''' compares equal to String.Empty in Visual Basic, so it takes the empty branch.
    ''' </summary>
    Private Sub AddActor(First As String, Middle As String, Last As String, Credited As String, Desc As String, col As Integer)
        Try
            Dim oName As New ucName(First, Middle, Last, Credited)
            If Desc <> String.Empty Then
                oName.Desc = "as " + Desc.Trim
            Else
                oName.Desc = String.Empty
            End If
            If col = 1 Then m_sd.lstLeft.Items.Add(oName) Else m_sd.lstRight.Items.Add(oName)
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only person and episode dividers produce items, so credits of any other divider type take no
    ''' part in the comparison.
    ''' </summary>
    Private Sub InitiateCrew()
        Try
            SetSection("Crew")
            For Each nd As clsCredit In g_ProfileOne.Credits
                Select Case nd.DividerType
                    Case clsCredit.eDividerType.person : AddCrew(nd.FirstName, nd.MiddleName, nd.LastName, nd.CreditedAs, nd.CreditSubtype, 1)
                    Case clsCredit.eDividerType.episode : AddLeft(String.Format("Episode: {0}", nd.FullName))
                End Select
            Next
            For Each nd As clsCredit In g_ProfileTwo.Credits
                Select Case nd.DividerType
                    Case clsCredit.eDividerType.person : AddCrew(nd.FirstName, nd.MiddleName, nd.LastName, nd.CreditedAs, nd.CreditSubtype, 2)
                    Case clsCredit.eDividerType.episode : AddRight(String.Format("Episode: {0}", nd.FullName))
                End Select
            Next

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike AddActor, the subtype is copied untouched, with no trim or prefix. When the subtype
    ''' is empty or Nothing, Desc keeps whatever ucName set.
    ''' </summary>
    Private Sub AddCrew(First As String, Middle As String, Last As String, Credited As String, Desc As String, col As Integer)
        Try
            Dim oName As New ucName(First, Middle, Last, Credited)
            If Desc <> String.Empty Then
                oName.Desc = Desc
            End If
            If col = 1 Then m_sd.lstLeft.Items.Add(oName) Else m_sd.lstRight.Items.Add(oName)
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each disc yields up to two lines, one per side whose ID is not empty. Nothing counts as
    ''' empty in these comparisons, so a single-sided disc usually gives one line.
    ''' </summary>
    Private Sub InitiateDiscInfo()
        Try
            SetSection("Disc Info")
            For Each nd As clsDisc In g_ProfileOne.Discs
                If nd.DiscIdSideA <> String.Empty Then
                    AddLeft(FormatDisc(nd, "A"))
                End If
                If nd.DiscIdSideB <> String.Empty Then
                    AddLeft(FormatDisc(nd, "B"))
                End If
            Next
            For Each nd As clsDisc In g_ProfileTwo.Discs
                If nd.DiscIdSideA <> String.Empty Then
                    AddRight(FormatDisc(nd, "A"))
                End If
                If nd.DiscIdSideB <> String.Empty Then
                    AddRight(FormatDisc(nd, "B"))
                End If
            Next

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any Side value other than A formats side B. A side A described as Movie with ID X1, not
    ''' dual-layered, gives "Side A: Movie [X1] SL"; a True DualLayered flag for that side gives DL
    ''' instead.
    ''' </summary>
    Private Function FormatDisc(disc As clsDisc, Side As String) As String
        ' Return a nicely formatted string for each side of the disk.
        Dim s As String = String.Empty
        Try
            If Side = "A" Then
                s = String.Format("Side A: {0} [{1}]", disc.DescriptionSideA, disc.DiscIdSideA)
                If disc.DualLayeredSideA Then s = s + " DL" Else s = s + " SL"
            Else
                s = String.Format("Side B: {0} [{1}]", disc.DescriptionSideB, disc.DiscIdSideB)
                If disc.DualLayeredSideB Then s = s + " DL" Else s = s + " SL"
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
        Return s
    End Function
    ''' <summary>
    ''' ToShortDateString follows the current culture's short date pattern. Both columns use it, so
    ''' equal dates still match.
    ''' </summary>
    Private Sub InitiateDVDRelease()
        Try
            SetSection("DVD Release")
            AddLeft(g_ProfileOne.Released.ToShortDateString)
            AddRight(g_ProfileTwo.Released.ToShortDateString)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Free text goes into a single wrap per side that subscribes to HandleResize. The whole text
    ''' is one item, so a change anywhere in it marks both sides as unmatched.
    ''' </summary>
    Private Sub InitiateEasterEggs()
        Try
            SetSection("Easter Eggs")
            Dim tw As New ucTextWrap
            tw.Text = g_ProfileOne.EasterEggs
            AddHandler HandleResize, AddressOf tw.ParentResized
            m_sd.lstLeft.Items.Add(tw)

            Dim tw1 As New ucTextWrap
            tw1.Text = g_ProfileTwo.EasterEggs
            AddHandler HandleResize, AddressOf tw1.ParentResized
            m_sd.lstRight.Items.Add(tw1)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shows DistTrait as the edition text, in the same resizable one-wrap-per-side form as the
    ''' easter eggs.
    ''' </summary>
    Private Sub InitiateEdition()
        Try
            SetSection("Edition")

            Dim tw As New ucTextWrap
            tw.Text = g_ProfileOne.DistTrait
            AddHandler HandleResize, AddressOf tw.ParentResized
            m_sd.lstLeft.Items.Add(tw)

            Dim tw1 As New ucTextWrap
            tw1.Text = g_ProfileTwo.DistTrait
            AddHandler HandleResize, AddressOf tw1.ParentResized
            m_sd.lstRight.Items.Add(tw1)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each column gets its own list from DisplayFeatures, so the feature sets are matched by
    ''' label.
    ''' </summary>
    Private Sub InitiateFeatures()
        Try
            SetSection("Features")

            DisplayFeatures(g_ProfileOne, m_sd.lstLeft)
            DisplayFeatures(g_ProfileTwo, m_sd.lstRight)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one item per set flag, in a fixed order, using the literal labels here. Both columns
    ''' draw on the same literals, so the comparison in effect compares the flags.
    ''' </summary>
    Private Sub DisplayFeatures(Profile As clsProfile, lb As ListBox)
        Try
            If Profile.Features.FeatureBDLive Then AddData(lb, "BD Live")
            If Profile.Features.FeatureBonusTrailers Then AddData(lb, "Bonus Trailers")
            If Profile.Features.FeatureCineChat Then AddData(lb, "Cine Chat")
            If Profile.Features.FeatureClosedCaptioned Then AddData(lb, "Closed Captioned")
            If Profile.Features.FeatureCommentary Then AddData(lb, "Commentary")
            If Profile.Features.FeatureDBOX Then AddData(lb, "DBOX")
            If Profile.Features.FeatureDeletedScenes Then AddData(lb, "Deleted Scenes")
            If Profile.Features.FeatureDigitalCopy Then AddData(lb, "Digital Copy")
            If Profile.Features.FeatureDVDROMContent Then AddData(lb, "DVD ROM Content")
            If Profile.Features.FeatureGame Then AddData(lb, "Game")
            If Profile.Features.FeatureInterviews Then AddData(lb, "Interviews")
            If Profile.Features.FeatureMakingOf Then AddData(lb, "Making Of")
            If Profile.Features.FeatureMovieIQ Then AddData(lb, "MovieIQ")
            If Profile.Features.FeatureMultiAngle Then AddData(lb, "MultiAngle")
            If Profile.Features.FeatureMusicVideos Then AddData(lb, "Music Videos")
            If Profile.Features.FeatureOuttakes Then AddData(lb, "Outtakes")
            If Profile.Features.FeaturePhotoGallery Then AddData(lb, "Photo Gallery")
            If Profile.Features.FeaturePIP Then AddData(lb, "Picture in Picture")
            If Profile.Features.FeaturePlayAll Then AddData(lb, "Play All")
            If Profile.Features.FeatureProductionNotes Then AddData(lb, "Production Notes")
            If Profile.Features.FeatureSceneAccess Then AddData(lb, "Scene Access")
            If Profile.Features.FeatureStoryboardComparisons Then AddData(lb, "Storyboard Comaprisons")
            If Profile.Features.FeatureTHXCertified Then AddData(lb, "THX Certified")
            If Profile.Features.FeatureTrailer Then AddData(lb, "Feature Trailers")
            ' The test reads Profile, but the text comes from the global profile chosen by which
            ' list lb is. InitiateFeatures pairs g_ProfileOne with lstLeft and g_ProfileTwo with
            ' lstRight, so the two agree there.
            If Profile.Features.OtherFeatures <> String.Empty Then
                If lb Is m_sd.lstLeft Then
                    Dim tw As New ucTextWrap
                    tw.Text = g_ProfileOne.Features.OtherFeatures
                    AddHandler HandleResize, AddressOf tw.ParentResized
                    lb.Items.Add(tw)
                Else
                    Dim tw As New ucTextWrap
                    tw.Text = g_ProfileTwo.Features.OtherFeatures
                    AddHandler HandleResize, AddressOf tw.ParentResized
                    lb.Items.Add(tw)
                End If
            End If
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A Nothing list adds no items, leaving that column empty so every item on the other side is
    ''' marked unmatched.
    ''' </summary>
    Private Sub InitiateGenres()
        Try
            SetSection("Genres")

            If g_ProfileOne.Genres IsNot Nothing Then
                For Each x In g_ProfileOne.Genres
                    AddLeft(x)
                Next
            End If
            If g_ProfileTwo.Genres IsNot Nothing Then
                For Each x In g_ProfileTwo.Genres
                    AddRight(x)
                Next
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same Nothing-tolerant pattern as InitiateGenres.
    ''' </summary>
    Private Sub InitiateMediaCompanies()
        Try
            SetSection("Media Companies")

            If g_ProfileOne.MediaCompanies IsNot Nothing Then
                For Each x In g_ProfileOne.MediaCompanies
                    AddLeft(x)
                Next
            End If
            If g_ProfileTwo.MediaCompanies IsNot Nothing Then
                For Each x In g_ProfileTwo.MediaCompanies
                    AddRight(x)
                Next
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each media type string is one item; FormatRuntime looks only at the first of these entries.
    ''' </summary>
    Private Sub InitiateMediaTypes()
        Try
            SetSection("Media Types")

            For Each x In g_ProfileOne.MediaTypes
                AddLeft(x)
            Next
            For Each x In g_ProfileTwo.MediaTypes
                AddRight(x)
            Next

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Last section in enum order, so m_sd still points here once Compare returns.
    ''' </summary>
    Private Sub InitiateNotes()
        Try
            SetSection("Notes")

            Dim tw As New ucTextWrap
            tw.Text = g_ProfileOne.Notes
            AddHandler HandleResize, AddressOf tw.ParentResized
            m_sd.lstLeft.Items.Add(tw)

            Dim tw1 As New ucTextWrap
            tw1.Text = g_ProfileTwo.Notes
            AddHandler HandleResize, AddressOf tw1.ParentResized
            m_sd.lstRight.Items.Add(tw1)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The label passed here changes only the spMiddle header, not the txtSection text used by
    ''' CompareSections.
    ''' </summary>
    Private Sub InitiateOriginalTitle()
        Try
            SetSection("OriginalTitle")

            Dim tw As New ucTextWrap
            tw.Text = g_ProfileOne.OriginalTitle
            AddHandler HandleResize, AddressOf tw.ParentResized
            m_sd.lstLeft.Items.Add(tw)

            Dim tw1 As New ucTextWrap
            tw1.Text = g_ProfileTwo.OriginalTitle
            AddHandler HandleResize, AddressOf tw1.ParentResized
            m_sd.lstRight.Items.Add(tw1)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The only wrapped text sent through CleanText first, so the listed bold and italic tags do
    ''' not affect matching.
    ''' </summary>
    Private Sub InitiateOverview()
        Try
            SetSection("Overview")

            Dim tw As New ucTextWrap
            tw.Text = CleanText(g_ProfileOne.Overview)
            AddHandler HandleResize, AddressOf tw.ParentResized
            m_sd.lstLeft.Items.Add(tw)

            Dim tw1 As New ucTextWrap
            tw1.Text = CleanText(g_ProfileTwo.Overview)
            AddHandler HandleResize, AddressOf tw1.ParentResized
            m_sd.lstRight.Items.Add(tw1)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Removes only the exact tags &lt;b&gt;, &lt;/b&gt;, &lt;i&gt; and &lt;/i&gt;. String.Replace
    ''' is ordinal and case-sensitive, so "&lt;B&gt;x&lt;/B&gt; &lt;i&gt;y&lt;/i&gt;" becomes
    ''' "&lt;B&gt;x&lt;/B&gt; y". Nothing yields an empty string, as does an exception handled by
    ''' ShowError.
    ''' </summary>
    Private Function CleanText(Text As String) As String
        Try
            If Text IsNot Nothing Then
                Return Text.Replace("<b>", "").Replace("</b>", "").Replace("<i>", "").Replace("</i>", "")
            End If
            Return String.Empty

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
        Return String.Empty
    End Function
    ''' <summary>
    ''' Each column starts with a Year line, then lists up to three countries. Only Nothing is
    ''' skipped, so an empty country string still adds a blank item.
    ''' </summary>
    Private Sub InitiateProduced()
        Try
            SetSection("Produced")
            AddLeft(String.Format("Year: {0}", g_ProfileOne.ProductionYear))
            AddRight(String.Format("Year: {0}", g_ProfileTwo.ProductionYear))

            If g_ProfileOne.CountryOfOrigin IsNot Nothing Then
                AddLeft(g_ProfileOne.CountryOfOrigin)
            End If
            If g_ProfileOne.CountryOfOrigin2 IsNot Nothing Then
                AddLeft(g_ProfileOne.CountryOfOrigin2)
            End If
            If g_ProfileOne.CountryOfOrigin3 IsNot Nothing Then
                AddLeft(g_ProfileOne.CountryOfOrigin3)
            End If

            If g_ProfileTwo.CountryOfOrigin IsNot Nothing Then
                AddRight(g_ProfileTwo.CountryOfOrigin)
            End If
            If g_ProfileTwo.CountryOfOrigin2 IsNot Nothing Then
                AddRight(g_ProfileTwo.CountryOfOrigin2)
            End If
            If g_ProfileTwo.CountryOfOrigin3 IsNot Nothing Then
                AddRight(g_ProfileTwo.CountryOfOrigin3)
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' No Try here: GetPurchaseData, SetSection and AddLeft/AddRight each catch their own
    ''' exceptions, and anything else reaches the handler in AnySectionInitiation.
    ''' </summary>
    Private Sub InitiatePurchase()
        SetSection("Purchased")
        AddLeft(GetPurchaseData(g_ProfileOne))
        AddRight(GetPurchaseData(g_ProfileTwo))
    End Sub
    ''' <summary>
    ''' Appends the date, then "From place", each followed by a space; a place of Shop alone gives
    ''' "From Shop ". Dates not later than the cutoff parsed below are left out, including the
    ''' default Date value. With neither part, the result is empty, yet the caller still adds it as
    ''' an item.
    ''' </summary>
    Private Function GetPurchaseData(Profile As clsProfile) As String
        Dim sb As New System.Text.StringBuilder
        Try
            With Profile.PurchaseInfo
                If .PurchaseDate > Date.Parse("1900-01-01") Then
                    sb.Append(.PurchaseDate.ToShortDateString & " ")
                End If
                If .PurchasePlace <> String.Empty Then
                    sb.Append(String.Format("From {0} ", .PurchasePlace))
                End If
            End With

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
        Return sb.ToString
    End Function
    Private Sub InitiateRating()
        Try
            SetSection("Rating")

            AddLeft(g_ProfileOne.Rating)
            AddRight(g_ProfileTwo.Rating)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' One joined line per side, so region lists match only when they join to the same text in the
    ''' same order.
    ''' </summary>
    Private Sub InitiateRegions()
        Try
            SetSection("Regions")

            AddLeft(GetRegion(g_ProfileOne))
            AddRight(GetRegion(g_ProfileTwo))

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Regions A and B give "A, B". An empty list also gives an empty string. Only a Nothing list
    ''' with at least one disc gives the region-free text; a Nothing list with zero discs gives an
    ''' empty string.
    ''' </summary>
    Private Function GetRegion(Profile As clsProfile) As String
        Dim s As String = String.Empty
        Try
            If Profile.Regions IsNot Nothing Then
                s = String.Join(", ", Profile.Regions)
            Else
                If Profile.NumberOfDiscs > 0 Then
                    s = "Region free (?)"
                End If
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
        Return s
    End Function
    ''' <summary>
    ''' Only element 0 is shown, labelled Movie, so other review values take no part in the
    ''' comparison.
    ''' </summary>
    Private Sub InitiateReview()
        Try
            SetSection("Review")

            AddLeft(String.Format("Movie: {0}", g_ProfileOne.Review(0).ToString))
            AddRight(String.Format("Movie: {0}", g_ProfileTwo.Review(0).ToString))

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    Private Sub InitiateRunningTime()
        Try
            SetSection("Running Time")

            AddLeft(FormatRuntime(g_ProfileOne))
            AddRight(FormatRuntime(g_ProfileTwo))

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A second figure is added only when the first media type is DVD and the standard is PAL:
    ''' running time times 1.04, rounded by CInt, which rounds halves to even. 100 gives "100
    ''' (104)". 110 gives "110 (114)", since 114.4 rounds down. Any other profile shows the bare
    ''' number.
    ''' </summary>
    Private Function FormatRuntime(Profile As clsProfile) As String
        Dim sRunTime As String = String.Empty
        Try
            If Profile.MediaTypes(0) = "DVD" AndAlso Profile.Format.FormatVideoStandard = "PAL" Then
                Dim NtscRunTime As Integer = CInt(Profile.RunningTime * 1.04)
                sRunTime = String.Format("{0} ({1})", Profile.RunningTime.ToString, NtscRunTime)
            Else
                sRunTime = Profile.RunningTime.ToString
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
        Return sRunTime
    End Function
    ''' <summary>
    ''' Denomination then value, separated by one space, as a single item per side.
    ''' </summary>
    Private Sub InitiateSRP()
        Try
            SetSection("SRP")

            AddLeft(String.Format("{0} {1}", g_ProfileOne.SRP.DenominationType, g_ProfileOne.SRP.Value))
            AddRight(String.Format("{0} {1}", g_ProfileTwo.SRP.DenominationType, g_ProfileTwo.SRP.Value))

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    Private Sub InitiateStudios()
        Try
            SetSection("Studios")

            If g_ProfileOne.Studios IsNot Nothing Then
                For Each x In g_ProfileOne.Studios
                    AddLeft(x)
                Next
            End If
            If g_ProfileTwo.Studios IsNot Nothing Then
                For Each x In g_ProfileTwo.Studios
                    AddRight(x)
                Next
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    Private Sub InitiateSubtitles()
        Try
            SetSection("Subtitles")

            If g_ProfileOne.Subtitles IsNot Nothing Then
                For Each x In g_ProfileOne.Subtitles
                    AddLeft(x)
                Next
            End If
            If g_ProfileTwo.Subtitles IsNot Nothing Then
                For Each x In g_ProfileTwo.Subtitles
                    AddRight(x)
                Next
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A title of Example with collection number 12 gives "Example [#12]". CompareSections never
    ''' marks this section, so it always stays visible and unmarked.
    ''' </summary>
    Private Sub InitiateTitle()
        Try
            SetSection("Title")

            AddLeft(String.Format("{0} [#{1}]", g_ProfileOne.Title, g_ProfileOne.CollectionNumber))
            AddRight(String.Format("{0} [#{1}]", g_ProfileTwo.Title, g_ProfileTwo.CollectionNumber))

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    Private Sub InitiateVideoFormats()
        Try
            SetSection("Video Formats")

            FormatVideoFormat(g_ProfileOne, m_sd.lstLeft)
            FormatVideoFormat(g_ProfileTwo, m_sd.lstRight)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes four lines per column, always in this order, reusing one StringBuilder cleared after
    ''' each line. With Format16X9 and FormatLetterBox both True and a ratio printing as 1.85, the
    ''' first line reads "Format and Aspect: Anamorphic Widescreen 1.85:1". Without letterbox, it
    ''' reads "Anamorphic Full Screen" instead.
    ''' </summary>
    Private Sub FormatVideoFormat(Profile As clsProfile, lb As ListBox)
        Dim s As New System.Text.StringBuilder

        Try
            ' Display aspect ratio.
            s.Append("Format and Aspect: ")
            If Profile.Format.Format16X9 Then s.Append("Anamorphic ")
            If Profile.Format.FormatLetterBox Then
                s.Append("Widescreen ")
            Else
                s.Append("Full Screen ")
            End If
            s.Append(String.Format("{0}:1", Profile.Format.FormatAspectRatio))
            AddData(lb, s.ToString)
            s.Clear()

            ' Display video standard.
            s.Append("Standard: ")
            s.Append(Profile.Format.FormatVideoStandard)
            AddData(lb, s.ToString)
            s.Clear()

            ' Display Color choice.
            s.Append("Color: ")
            ' Only the first True flag in this order is shown. With none set, the line is just
            ' "Color: ", which still matches an equally bare line on the other side.
            If Profile.Format.ClrBlackAndWhite Then
                s.Append("Black & White")
            ElseIf Profile.Format.ClrColor Then
                s.Append("Color")
            ElseIf Profile.Format.ClrColorized Then
                s.Append("Colorized")
            ElseIf Profile.Format.ClrMixed Then
                s.Append("Mixed")
            End If
            AddData(lb, s.ToString)
            s.Clear()

            ' Display Dimension choice.
            s.Append("Dimension: ")
            ' Same first-True-wins rule as the color line, so a profile with several dimension
            ' flags shows only the earliest.
            If Profile.Format.Dim2D Then
                s.Append("2D")
            ElseIf Profile.Format.Dim3DAnaglyph Then
                s.Append("3D Anaglyph")
            ElseIf Profile.Format.Dim3DBluRay Then
                s.Append("3D Blu-ray")
            End If
            AddData(lb, s.ToString)
            s.Clear()

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the label to m_sd.spMiddle as white centred text on a fixed 100-wide blue strip. It
    ''' never touches txtSection, so renaming a label here leaves the Title check unaffected.
    ''' </summary>
    Private Sub SetSection(SectionName As String)
        Try

            ' Add section header to screen.
            Dim brdr As New Border
            brdr.Background = Brushes.Blue
            brdr.Width = 100

            Dim txt As New TextBlock
            txt.Foreground = Brushes.White
            txt.Text = SectionName
            txt.HorizontalAlignment = HorizontalAlignment.Center
            brdr.Child = txt
            m_sd.spMiddle.Children.Add(brdr)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A plain wrap with no HandleResize subscription. Nothing or empty text still adds an item
    ''' that takes part in matching.
    ''' </summary>
    Private Sub AddLeft(Text As String)
        Try

            Dim tw As New ucTextWrap
            tw.Text = Text
            m_sd.lstLeft.Items.Add(tw)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Right-column twin of AddLeft, with the same rules.
    ''' </summary>
    Private Sub AddRight(Text As String)
        Try

            Dim tw As New ucTextWrap
            tw.Text = Text
            m_sd.lstRight.Items.Add(tw)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only forwards the click through BackClicked; nothing on this control is cleared.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As RoutedEventArgs) Handles btnBack.Click
        RaiseEvent BackClicked()
    End Sub
    ''' <summary>
    ''' Same as AddLeft and AddRight, but the target list is passed in, so DisplayFeatures and
    ''' FormatVideoFormat can serve either column.
    ''' </summary>
    Private Sub AddData(lb As ListBox, Feature As String)
        Try
            Dim tw As New ucTextWrap
            tw.Text = Feature
            lb.Items.Add(tw)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Re-raises HandleResize so every wrap registered during the latest Compare can refit. Before
    ''' any Compare there are no handlers, so the raise does nothing.
    ''' </summary>
    Private Sub ucProfileDisplay_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
        RaiseEvent HandleResize()
    End Sub
End Class
