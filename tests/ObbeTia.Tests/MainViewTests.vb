' MainView as the program creates it, against the station stand-in. The tests share one station
' and the user's settings, so they run one at a time (one class).
Public Class MainViewTests
    ''' <summary>
    ''' The port matches the one the shared station below listens on; the view under test is pointed
    ''' here by OpenView.
    ''' </summary>
    Private Const Live As String = "http://127.0.0.1:18123/listen/main/live.mp3"
    Private Shared ReadOnly Station As New Station.StreamServer(18123, Enumerable.Range(0, 256).Select(Function(i) CByte(i)).ToArray(), "")

    ''' <summary>
    ''' Runs once, before the first test touches the class, so every test reuses the same listening
    ''' station.
    ''' </summary>
    Shared Sub New()
        Station.Start()
    End Sub

    ''' <summary>
    ''' Pumps the message loop so the form's timers and handlers run on this thread, and checks the
    ''' condition once more after the deadline, so a condition met at the last moment still counts
    ''' as true.
    ''' </summary>
    Private Shared Function PumpUntil(condition As Func(Of Boolean), Optional seconds As Double = 5) As Boolean
        Dim clock = Stopwatch.StartNew()
        Do Until condition() OrElse clock.Elapsed.TotalSeconds > seconds
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    ' The buttons take no focus, so PerformClick ignores them; a mouse click raises OnClick.
    Private Shared Sub Click(button As Button)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(button, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' StreamURL is shared state, so each test sets it before constructing the view rather than
    ''' relying on the value a previous test left behind.
    ''' </summary>
    Private Shared Function OpenView(url As String, title As String) As ObbeTia.MainView
        ObbeTia.MainView.StreamURL = url
        ' Setting the title before the view plays means the first metadata block the station sends
        ' already carries it.
        Station.Title = title
        Dim view As New ObbeTia.MainView()
        view.Show()
        Return view
    End Function

    <Fact>
    Public Sub StartPutsBackTheSavedVolumeAndShowsTheStationName()
        ' The volume is saved before the view exists, so the assertion on TRB_Volume shows that
        ' the view reads it back from the settings.
        ObbeTia.My.Settings.Volume = 300
        ObbeTia.My.Settings.Save()
        Using view = OpenView(Live, "")
            Assert.Equal("Harbor Lights FM", view.Text)
            Assert.IsType(Of ObbeTia.MainViewModel)(view.MvvmContext1.ViewModel)
            Assert.Equal(300, view.TRB_Volume.Value)
            ' The scroller text is the station name followed by eight spaces of padding; the
            ' longer wait gives the view time to show it without any title from the stream.
            Assert.True(PumpUntil(Function() view.LBL_TrackInfoScroller.Text = "Harbor Lights FM        ", 12))
        End Using
    End Sub

    <Fact>
    Public Sub SliderSavesTheVolumeAndMuteKeepsIt()
        Using view = OpenView(Live, "")
            view.TRB_Volume.Value = 500
            ' Checked straight after the set, so the view must save the volume synchronously in
            ' its value-changed handling.
            Assert.Equal(500, ObbeTia.My.Settings.Volume)
            Click(view.BTN_Mute)
            Assert.Equal("x", view.BTN_Mute.Text)
            ' Mute drops the slider to 0 but leaves the saved 500, and the second click restores
            ' the slider from that saved value.
            Assert.Equal(0, view.TRB_Volume.Value)
            Assert.Equal(500, ObbeTia.My.Settings.Volume)
            Click(view.BTN_Mute)
            Assert.Equal("X", view.BTN_Mute.Text)
            Assert.Equal(500, view.TRB_Volume.Value)
        End Using
    End Sub

    <Fact>
    Public Sub PlayShowsTitlePositionAndSpectrumAndStopClearsThem()
        Using view = OpenView(Live, "the band - the song")
            Click(view.BTN_Play)
            Assert.Equal("<", view.BTN_Play.Text)
            Assert.Equal("Playing..", view.GetPlayState())
            ' The station sends the title in lower case, so this also checks that the view
            ' capitalises each word.
            Assert.True(PumpUntil(Function() view.LBL_TrackInfoScroller.Text = "The Band - The Song        "))
            Assert.True(PumpUntil(Function() view.LBL_TrackPosition.Text <> "00:00:00" AndAlso view.LBL_Bitrate.Visible AndAlso view.PictureBox1.Image IsNot Nothing))
            Click(view.BTN_Play)
            Assert.Equal("4", view.BTN_Play.Text)
            Assert.Equal("Stopped", view.GetPlayState())
            Assert.True(PumpUntil(Function() view.LBL_TrackPosition.Text = "00:00:00" AndAlso Not view.LBL_Bitrate.Visible AndAlso view.PictureBox1.Image Is Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub TitleAloneArtistAloneOrNoneShowsThatOrTheStationName()
        Using view = OpenView(Live, "the song")
            Click(view.BTN_Play)
            ' New titles reach the view with the next metadata block, which comes every 8000
            ' bytes, that is five chunks of 1600 bytes at 0.1 s each, or about half a second.
            Assert.True(PumpUntil(Function() view.LBL_TrackInfoScroller.Text = "The Song        "))
            ' Splitting "the band - " at " - " leaves artist "the band" and an empty title, so
            ' only the artist is shown; an empty StreamTitle falls back to the station name.
            Station.Title = "the band - "
            Assert.True(PumpUntil(Function() view.LBL_TrackInfoScroller.Text = "The Band        "))
            Station.Title = ""
            Assert.True(PumpUntil(Function() view.LBL_TrackInfoScroller.Text = "Harbor Lights FM        "))
            ' Stops playback before the view is disposed.
            Click(view.BTN_Play)
        End Using
    End Sub

    <Fact>
    Public Sub LongTitleScrollsWhileShortOneStaysStill()
        Using view = OpenView(Live, "the long band - the long songs")
            Dim text = "The Long Band - The Long Songs        "
            Click(view.BTN_Play)
            ' The label shows a window of the text that rotates as it scrolls, so it must be a
            ' substring of the text written twice, with the same length as one copy.
            Assert.True(PumpUntil(Function() (text + text).Contains(view.LBL_TrackInfoScroller.Text) AndAlso view.LBL_TrackInfoScroller.Text.Length = text.Length))
            Dim start = (text + text).IndexOf(view.LBL_TrackInfoScroller.Text)
            PumpUntil(Function() False, 1)
            ' After a second, the window must have moved by at least 2 and at most one full length
            ' of the text.
            Assert.InRange((text + text).IndexOf(view.LBL_TrackInfoScroller.Text) - start, 2, text.Length)
            Station.Title = "the band - the song"
            Assert.True(PumpUntil(Function() view.LBL_TrackInfoScroller.Text = "The Band - The Song        "))
            PumpUntil(Function() False, 1)
            Assert.Equal("The Band - The Song        ", view.LBL_TrackInfoScroller.Text)
            Click(view.BTN_Play)
        End Using
    End Sub

    <Fact>
    Public Sub StationThatCannotBeOpenedGivesTheBassErrorAndNoTitle()
        ' No station listens on 18124, so opening the stream fails; Click blocks in the view's
        ' message box, and the timer, whose ticks run inside that modal loop, reads the text from
        ' a private field of Mono's message box form and closes it.
        Using view = OpenView("http://127.0.0.1:18124/listen/main/live.mp3", "")
            Dim message As String = Nothing
            Dim closer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(form) form.GetType().Name = "MessageBoxForm")
                                        If box Is Nothing Then Return
                                        message = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)
                                        box.Close()
                                    End Sub
            closer.Start()
            Click(view.BTN_Play)
            closer.Dispose()
            Assert.Equal("BASS_ERROR_FILEOPEN", message)
            ' After the failed open, the label keeps its buffering text instead of a title.
            Assert.Equal("Buffering...", view.LBL_TrackInfoScroller.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadSizeIsTheHeadLengthOrZero()
        Using view = OpenView(Live, "")
            ' The station's reply has no Content-Length header, so the view reports -1, while a
            ' refused connection gives 0.
            Assert.Equal(-1L, view.GetDownloadSize(Live))
            Assert.Equal(0L, view.GetDownloadSize("http://127.0.0.1:18124/listen/main/live.mp3"))
        End Using
    End Sub
End Class
