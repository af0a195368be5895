''' <summary>
''' Tests the log-hour export to an Audition session by building a small log of carts and items
''' through ExportRun, running the export and reading the resulting session XML back out. Each test
''' checks one part of the export: clip titles and offsets, return codes, track colours, which items
''' are laid out, sweeper links, fades, voice-link dips, player ducking and auto-hook expansion.
''' Offsets and envelope points are sample counts at 44100 Hz, so one second is 44100 and 8 seconds
''' is 352800.
''' </summary>
Public Class ExportTests

    <Fact>
    Public Sub ExportWritesOneClipAndTrackPerItem()
        ' A song with an extro at 8 seconds is followed by a plain cart; the music title carries
        ' the artist after "::".
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10, "Extro=""8""") & ExportRun.Cart(11, 5) &
            ExportRun.Item(1, "LOGTYPE_MUSIC", 10, "ArtistName1=""Band""") & ExportRun.Item(2, "LOGTYPE_CART", 11)}

        Assert.Equal(ExportReturnCode.OK, run.Run())

        Assert.Equal({"SONG: Item 1 :: Band", "Cart 11"}, run.Titles())
        ' Two items give exactly two CommonBlockInfo entries, one per clip.
        Assert.Equal(2, run.Session.Root.Element("CommonBlockInfo").Elements.Count)
        Assert.Equal("44100", run.Session.Descendants("SessionHeaderInfo").Elements("iSampleRate").Single.Value)
        ' The cart starts at the song's extro: 8 seconds at 44100 Hz.
        Assert.Equal({"0", "352800"}, run.Values("dwOffset"))
        Assert.Equal(ExportReturnCode.OK, CType(run.Completed, ExportCompleteEventArgs).ReturnCode)
        ' The last progress report must reach stage 5 at 100 percent once an export finishes
        ' cleanly.
        Assert.Equal(5, run.Progress.Last.Stage)
        Assert.Equal(100.0, run.Progress.Last.Percent)
    End Sub

    <Theory>
    <InlineData("version", ExportReturnCode.UnsupportedAuditionVersion)>
    <InlineData("profile", ExportReturnCode.PlayoutSystemError)>
    <InlineData("database", ExportReturnCode.DatabaseError)>
    <InlineData("hour", ExportReturnCode.NoLogItems)>
    <InlineData("format", ExportReturnCode.InvalidAudioFormat)>
    <InlineData("nosession", ExportReturnCode.NoSessionItems)>
    <InlineData("output", ExportReturnCode.IOError)>
    <InlineData("dbpath", ExportReturnCode.OK)>
    Public Sub EachMistakeHasItsReturnCode(ByVal Mistake As String, ByVal Expected As ExportReturnCode)
        ' Each case starts from one valid music item, so only the single mistake it injects
        ' decides the return code.
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10) & ExportRun.Item(1, "LOGTYPE_MUSIC", 10)}
        Dim iVersion As UShort = 3
        ' The hour key also appears in the log items, so shifting it to hour 15 leaves no items
        ' for the requested hour.
        Dim strHour As String = "2026121514"
        Dim strDBName As String = "Log"

        Select Case Mistake
            Case "version" : iVersion = 2
            Case "profile" : run.Profile = Nothing
            Case "database" : strDBName = "Missing"
            Case "hour" : strHour = "2026121515"
            ' Swapping FormatWav for psMIDI makes the only cart's audio format one the export
            ' rejects.
            Case "format" : run.Log = ExportRun.Cart(10, 10).Replace("FormatWav", "psMIDI") & ExportRun.Item(1, "LOGTYPE_MUSIC", 10)
            ' A text block is the only item, so the hour has items but nothing to place in the
            ' session.
            Case "nosession" : run.Log = ExportRun.Item(1, "LOGTYPE_TEXTBLOCK")
            Case "output" : run.OutputFile = Path.Combine(run.Folder, "missing", "session.xml")
            ' Appending a provider-style database path to the profile must still export, so this
            ' case expects OK.
            Case "dbpath" : run.Profile &= " psDatabasePath=""Provider=SQLOLEDB;Data Source=server"""
        End Select

        Assert.Equal(Expected, run.Run(iVersion, strHour, strDBName))

        ' A session document should exist exactly when the export returned OK.
        Assert.Equal(Expected = ExportReturnCode.OK, run.Session IsNot Nothing)
        If Mistake = "version" Then
            ' A rejected Audition version gives no ExportCompleteEventArgs; every other failure
            ' still reports one carrying its code.
            Assert.IsNotType(Of ExportCompleteEventArgs)(run.Completed)
        Else
            Assert.Equal(Expected, CType(run.Completed, ExportCompleteEventArgs).ReturnCode)
        End If
    End Sub

    <Fact>
    Public Sub TrackColoursComeFromTheLogAndDefaultWhereItHasNone()
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10) & ExportRun.Cart(11, 5) &
            ExportRun.Item(1, "LOGTYPE_MUSIC", 10) & ExportRun.Item(2, "LOGTYPE_HOOK", 11) & ExportRun.Item(3, "LOGTYPE_SPOT", 10) &
            ExportRun.Item(4, "LOGTYPE_VOICELINK", 11) & ExportRun.Item(5, "LOGTYPE_AUTOGEN", 0, "InformationString4=""11""")}

        Assert.Equal(ExportReturnCode.OK, run.Run())

        Assert.Equal({"30", "200", "240", "60", CStr(CLogHourAuditionExport.DEFAULT_TRACK_COLOUR)}, run.Values("iHue"))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ItemsAreTitledByTypeAndOnlyCurrentItemsOfTheHourAreLaidOut(ByVal AddEmptyTracks As Boolean)
        ' Cart 99 is never defined and cart 11 has zero length, giving the MISSING and EMPTY
        ' titles.
        Dim run As New ExportRun With {.AddEmptyTracks = AddEmptyTracks, .Log = ExportRun.Cart(10, 10) & ExportRun.Cart(11, 0) &
            ExportRun.Item(1, "LOGTYPE_CART", 99) & ExportRun.Item(2, "LOGTYPE_CART", 11) & ExportRun.Item(3, "LOGTYPE_INCOMINGFEED", 10) &
            ExportRun.Item(4, "LOGTYPE_RESETTIME", 10) & ExportRun.Item(5, "LOGTYPE_PLAYER", 10) & ExportRun.Item(6, "LOGTYPE_SPOT", 10, "Itemstatus=""1""") &
            ExportRun.Item(7, "LOGTYPE_VOICELINK", 10) & ExportRun.Item(8, "LOGTYPE_SPOT", 10).Replace("2026121514", "2026121515")}

        Assert.Equal(ExportReturnCode.OK, run.Run())

        Dim lstExpected As New List(Of String) From {"*** MISSING CART: 99", "*** EMPTY CART: 11", "NEWS: Item 3"}
        ' The reset-time item gets a track only when empty tracks are requested, and its title has
        ' nothing after the colon.
        If AddEmptyTracks Then lstExpected.Add("RESET TIME: ")
        lstExpected.Add("VOICE LINK: Item 7")
        ' The player item, the spot whose Itemstatus is 1 and the item moved to hour 15 are all
        ' absent from the titles.
        Assert.Equal(lstExpected, run.Titles())
    End Sub

    <Theory>
    <InlineData("QSWEEP_HOOK", 396900, 352800, "0:0.7 132300:0.7")>
    <InlineData("QSWEEPMODE_PLAYNEXT", 507150, 352800, "0:0.7 132300:0.7")>
    <InlineData("QSWEEP_NONE", 352800, 463050, "0:0.8 132300:0.8")>
    Public Sub LinkThatFitsTheNextIntroIsLaidOverIt(ByVal SweeperMode As String, ByVal LinkOffset As Long, ByVal NextOffset As Long, ByVal LinkEnvelope As String)
        ' The link is a 3 second hook with its extro at 2.5 seconds, and the next song's intro
        ' runs from 1 to 6 seconds.
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10, "Extro=""8""") & ExportRun.Cart(11, 3, "Extro=""2.5""") &
            ExportRun.Cart(12, 20, "IntroStart=""1"" IntroLength=""5"" IntroEnd=""6""") &
            ExportRun.Item(1, "LOGTYPE_MUSIC", 10) & ExportRun.Item(2, "LOGTYPE_HOOK", 11) & ExportRun.Item(3, "LOGTYPE_MUSIC", 12)}
        run.Settings &= " SweeperMode=""" & SweeperMode & """"

        Assert.Equal(ExportReturnCode.OK, run.Run())

        ' With no sweep the link starts at the song's extro, 8 s, and the next song at 10.5 s, the
        ' link's extro. With QSWEEP_HOOK the next song starts at 8 s and the link at 9 s, where
        ' the intro begins. With QSWEEPMODE_PLAYNEXT the link starts at 11.5 s, so its 2.5 s extro
        ' falls on the 6 s intro end.
        Assert.Equal({"0", CStr(LinkOffset), CStr(NextOffset)}, run.Values("dwOffset"))
        ' A swept link plays at the swept volume, 70 percent, unless the player ducks.
        Assert.Equal(LinkEnvelope, run.Envelope(1))
    End Sub

    ''' <summary>
    ''' A 10 second song with its extro at 8 seconds, followed by a cart: where the cart starts and
    ''' the song's envelope, at 44100 Hz with a fade firing at 25 percent and a 2 second normal fade.
    ''' </summary>
    <Theory>
    <InlineData("HasAutoFade=""true"" AutoFadeStart=""6"" AutoFadeLength=""2""", "", 330750, "0:0.8 264600:0.8 352800:0 441000:0")>
    <InlineData("HasAutoFade=""true"" AutoFadeStart=""6"" AutoFadeLength=""2"" HasEarlyFade=""true"" EarlyFadeStart=""5"" EarlyFadeLength=""2""", "", 286650, "0:0.8 220500:0.8 308700:0 441000:0")>
    <InlineData("", "EndType=""ITEM_FADE_QUICKFADE_10""", 352800, "0:0.8 286650:0.8 374850:0 441000:0")>
    <InlineData("HasAutoFade=""true"" AutoFadeStart=""6"" AutoFadeLength=""2"" ItemFlags=""LOGFLAG_DONT_FADE_OUT""", "", 352800, "0:0.8 441000:0.8")>
    <InlineData("HasFadeIn=""true"" FadeInStart=""1"" FadeInLength=""0.5""", "", 352800, "0:0 44100:0 66150:0.8 441000:0.8")>
    <InlineData("HasAutoFade=""true"" AutoFadeStart=""9"" AutoFadeLength=""4""", "", 352800, "0:0.8 396900:0.8 441000:0.6")>
    Public Sub FadesDecideTheEnvelopeAndWhereTheNextItemStarts(ByVal ItemFades As String, ByVal CartEnd As String, ByVal NextOffset As Long, ByVal Envelope As String)
        ' CartEnd is appended to the song's cart, so an end type such as a quick fade applies to
        ' the cart, not to the log item.
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10, "Extro=""8"" " & CartEnd) & ExportRun.Cart(11, 5) &
            ExportRun.Item(1, "LOGTYPE_MUSIC", 10, ItemFades) & ExportRun.Item(2, "LOGTYPE_CART", 11)}

        Assert.Equal(ExportReturnCode.OK, run.Run())

        Assert.Equal(CStr(NextOffset), run.Values("dwOffset")(1))
        ' With an auto fade from 6 to 8 s the envelope falls from 0.8 at 264600 to 0 at 352800,
        ' and the cart starts at 7.5 s. An early fade from 5 to 7 s moves the cart to 6.5 s. When
        ' the fade runs past the clip, from 9 s for 4 s, the song ends at 10 s partway down, at
        ' 0.8 × 3/4 = 0.6.
        Assert.Equal(Envelope, run.Envelope(0))
    End Sub

    <Theory>
    <InlineData(False, "0:0.8 352799:0.8 352800:0.5 441000:0.5", "0:0.5 44099:0.5 44100:0.8 441000:0.8")>
    <InlineData(True, "0:0.8 330750:0.8 352800:0.5 441000:0.5", "0:0.5 44099:0.5 66150:0.8 441000:0.8")>
    Public Sub VoiceLinkDipsTheItemsAroundIt(ByVal AllowFadeItemsPreVoiceLinks As Boolean, ByVal Before As String, ByVal After As String)
        ' The voice link is a 5 second cart with its extro at 4 seconds, between two 10 second
        ' songs.
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10, "Extro=""8""") & ExportRun.Cart(11, 5, "Extro=""4""") &
            ExportRun.Item(1, "LOGTYPE_MUSIC", 10) & ExportRun.Item(2, "LOGTYPE_VOICELINK", 11) & ExportRun.Item(3, "LOGTYPE_MUSIC", 10)}
        run.Settings &= " AllowFadeItemsPreVoiceLinks=""" & AllowFadeItemsPreVoiceLinks.ToString.ToLower & """"

        Assert.Equal(ExportReturnCode.OK, run.Run())

        Assert.Equal(Before, run.Envelope(0))
        ' Without the setting both dips are steps to 0.5, one sample apart at 8 s and at 1 s. With
        ' it the song before ramps down from 7.5 s, and the song after ramps back up until 1.5 s.
        Assert.Equal(After, run.Envelope(2))
    End Sub

    ''' <summary>
    ''' The intro of the song after the link is ducked to 40 percent; a fade-out later in the song
    ''' keeps the dip, and a fade-in that crosses the dip's bottom meets it there.
    ''' </summary>
    <Theory>
    <InlineData("", "154350:0.8 154351:0.4 264599:0.4 264600:0.8 882000:0.8")>
    <InlineData("HasAutoFade=""true"" AutoFadeStart=""15"" AutoFadeLength=""2""", "154350:0.8 154351:0.4 264599:0.4 264600:0.8 661500:0.8 749700:0 882000:0")>
    <InlineData("HasFadeIn=""true"" FadeInStart=""2"" FadeInLength=""5""", "0:0 88200:0 198450:0.4 264599:0.4 264600:0.64 308700:0.8 882000:0.8")>
    Public Sub PlayerDuckingDipsTheIntroUnderASweptLink(ByVal ItemFades As String, ByVal Envelope As String)
        ' This is the same hook-sweep layout as the link test, so the third song starts at 8 s and
        ' its intro ends 6 s into the clip.
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10, "Extro=""8""") & ExportRun.Cart(11, 3, "Extro=""2.5""") &
            ExportRun.Cart(12, 20, "IntroStart=""1"" IntroLength=""5"" IntroEnd=""6""") &
            ExportRun.Item(1, "LOGTYPE_MUSIC", 10) & ExportRun.Item(2, "LOGTYPE_HOOK", 11) & ExportRun.Item(3, "LOGTYPE_MUSIC", 12, ItemFades)}
        run.Settings &= " SweeperMode=""QSWEEP_HOOK"""
        ' Player ducking is a profile setting, while the sweeper mode is a log setting.
        run.Profile &= " UsePlayerDucking=""true"""

        Assert.Equal(ExportReturnCode.OK, run.Run())

        ' The dip runs from 3.5 s to the 6 s intro end at 0.4, half the 0.8 level. A fade-in from
        ' 2 to 7 s crosses 0.4 at 4.5 s, then stands at 0.8 × 4/5 = 0.64 when the dip ends at 6 s.
        Assert.Equal(Envelope, run.Envelope(2))
    End Sub

    ''' <summary>
    ''' The auto-hook plays the hooks of the songs that follow it, between its in and out carts,
    ''' with the separator between two hooks; without hooks it plays its parent cart alone.
    ''' </summary>
    <Theory>
    <InlineData(3, "AUTO-HOOK IN/OUT:Cart 20|AUTO-HOOK:Cart 10|AUTO-HOOK SEPARATOR:Cart 21|AUTO-HOOK:Cart 11|AUTO-HOOK IN/OUT:Cart 22")>
    <InlineData(0, "AUTO-HOOK IN/OUT:Cart 20")>
    Public Sub AutoHookLaysOutItsHooks(ByVal Hooks As Integer, ByVal Titles As String)
        ' Information3 is the hook count, strings 1 to 3 are the in, separator and out carts, and
        ' string 4 is the parent cart.
        Dim strAutoHook As String = String.Format("Information3=""{0}"" InformationString1=""20"" InformationString2=""21"" InformationString3=""22"" InformationString4=""20""", Hooks)
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10, "HookStartMS=""1000"" HookEndMS=""3000""") & ExportRun.Cart(11, 10, "HookStartMS=""2000"" HookEndMS=""2500""") &
            ExportRun.Cart(12, 10, "HookStartMS=""1000"" HookEndMS=""3000""") & ExportRun.Cart(20, 2) & ExportRun.Cart(21, 1) & ExportRun.Cart(22, 3) &
            ExportRun.Item(1, "LOGTYPE_AUTOGEN", 0, strAutoHook) &
            (ExportRun.Item(2, "LOGTYPE_MUSIC", 10) & ExportRun.Item(3, "LOGTYPE_MUSIC", 11) & ExportRun.Item(4, "LOGTYPE_AUTOGEN") & ExportRun.Item(5, "LOGTYPE_MUSIC", 12)).Replace("2026121514", "2026121515")}
        run.Settings &= " HookStopAtNextHook=""true"""

        Assert.Equal(ExportReturnCode.OK, run.Run())

        Assert.Equal(Titles, String.Join("|", run.Titles()))
        If Hooks > 0 Then
            ' The first hook plays 1 to 3 seconds of its song, after the 2 second in cart.
            Assert.Equal("44100", run.Values("dwFileIndent")(1))
            ' Cart 10's hook runs from 1000 to 3000 ms, so it is indented by 44100 samples and
            ' lasts 88200.
            Assert.Equal("88200", run.Values("dwSize")(1))
            Assert.Equal("88200", run.Values("dwOffset")(1))
        End If
    End Sub

End Class
