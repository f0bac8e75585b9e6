' Plays an internet radio stream through the BASS library in a DevExpress form and keeps the
' controls in step with it on four timers. PlayStation creates the single shared stream handle
' that every other method reads, and the play button either calls it or stops the channel.
' GetPlayState turns the channel's activity into the strings "Playing..", "Paused", "Stalled" or
' "Stopped", and callers compare against those exact strings. The timers draw a spectrum, scroll
' the title label, show the play position and reread the stream tags.
Imports System.ComponentModel
Imports System.Net
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.Utils.MVVM
Imports Un4seen.Bass
Imports Un4seen.Bass.Misc
Imports Un4seen.Bass.AddOn.Tags
Imports Un4seen.Bass.AddOn.Mix
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Public Class MainView
    Public Shared StreamURL As String = "https://stream.harborlights.example/listen/main/live.mp3"
    ''' <summary>
    ''' BASS handle of the current stream; 0 until the first successful PlayStation, which is the
    ''' only place it is reassigned.
    ''' </summary>
    Dim Stream As Integer = 0
    Dim Visuals As New Un4seen.Bass.Misc.Visuals
    ''' <summary>
    ''' Holds the saved volume from before the controls exist, and the pre-mute slider value while
    ''' muted.
    ''' </summary>
    Dim TempVolume As Integer = 0

    Public Sub New()
        ' Read before InitializeComponent because the slider does not exist yet; the value is
        ' applied in the Load handler.
        TempVolume = My.Settings.Volume
        ' This call is required by the designer.
        InitializeComponent()

        If MvvmContext1.IsDesignMode Then
            Return
        End If
        InitializeBindings()
    End Sub
    Public Sub InitializeBindings()
        Dim fluentAPI As MVVMContextFluentAPI(Of MainViewModel) = Me.MvvmContext1.OfType(Of MainViewModel)()
    End Sub
    Private Sub MainView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LBL_TrackInfoScroller.Text = ""
            BassNet.Registration("registered.user@mail.example", "YOUR-BASS-REGISTRATION-KEY")
            Me.TRB_Volume.Value = TempVolume
            ' Device -1 selects the system default output, mixed at 44100 Hz.
            Bass.BASS_Init(-1, 44100, BASSInit.BASS_DEVICE_DEFAULT, IntPtr.Zero)
            ' Dividing by 1000 maps a slider value of 500 to a BASS volume of 0.5.
            Bass.BASS_ChannelSetAttribute(Stream, BASSAttribute.BASS_ATTRIB_VOL, CSng(TRB_Volume.Value / 1000))
            Me.TM_GraphicEQ.Start()
            Me.TM_ScrollingText.Start()
            Me.TM_MP3TAGS.Start()
            Me.TM_SongTitle.Start()
        Catch ex As Exception
            MsgBox("An Error occured: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Peaks are cleared on every tick, so each frame shows only the current spectrum. A stalled
    ''' stream still counts as playing here.
    ''' </summary>
    Private Sub TM_GraphicEQ_Tick(sender As Object, e As EventArgs) Handles TM_GraphicEQ.Tick
        Try
            Dim txtPlayState As String = GetPlayState()
            Dim OldImage As System.Drawing.Image = PictureBox1.Image
            If txtPlayState = "Paused" Or txtPlayState = "Stopped" Then
                PictureBox1.Image = Nothing
            Else
                Visuals.ClearPeaks()
                PictureBox1.Anchor = AnchorStyles.Bottom
                PictureBox1.Image = Visuals.CreateSpectrumLine(Stream, PictureBox1.Width, PictureBox1.Height, System.Drawing.Color.FromArgb(255, 255, 255), System.Drawing.Color.FromArgb(255, 255, 255), System.Drawing.Color.FromArgb(30, 30, 30), 3, 1, False, False, False)
            End If
            ' The bitmap that was shown is freed once it has been replaced.
            If Not OldImage Is Nothing Then OldImage.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Play_Click(sender As Object, e As EventArgs) Handles BTN_Play.Click
        Try
            ' Any state other than "Playing.." starts a fresh stream, including Stalled. DoEvents
            ' lets "Buffering..." paint before the URL is opened.
            If GetPlayState() <> "Playing.." Then
                BTN_Play.Text = "i"
                LBL_TrackInfoScroller.Text = "Buffering..."
                Application.DoEvents()
                PlayStation(StreamURL)
            Else
                ' The channel is stopped but its handle is kept; PlayStation frees it on the next
                ' play.
                Bass.BASS_ChannelStop(Stream)
                BTN_Play.Text = "4"
            End If
        Catch ex As Exception
            MsgBox("An Error occured: " + ex.Message)
        End Try
    End Sub

    Private Sub TRB_Volume_EditValueChanged(sender As Object, e As EventArgs) Handles TRB_Volume.EditValueChanged
        Try
            Bass.BASS_ChannelSetAttribute(Stream, BASSAttribute.BASS_ATTRIB_VOL, CSng(TRB_Volume.Value / 1000))
            My.Settings.Volume = TRB_Volume.Value
            My.Settings.Save()
        Catch ex As Exception
            MsgBox("An Error occured: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' If stream creation fails, the BASS error code is shown and the method returns before the
    ''' title refresh. Other failures show a message instead.
    ''' </summary>
    Public Sub PlayStation(ByVal StationURL As String, Optional ByVal StationName As String = "")
        Try

            StreamURL = StationURL
            Try
                ' The old stream is stopped and freed before its handle is replaced, so it does not
                ' keep playing unseen or hold its connection.
                Bass.BASS_StreamFree(Stream)
                ' The settings apply to streams created after them.
                Bass.BASS_SetConfig(BASSConfig.BASS_CONFIG_NET_PLAYLIST, 1)
                ' With playlist processing on, the URL may name a playlist. With a prebuffer of 0,
                ' playback does not wait for the download buffer to fill.
                Bass.BASS_SetConfig(BASSConfig.BASS_CONFIG_NET_PREBUF, 0)
                Stream = Bass.BASS_StreamCreateURL(StreamURL, 0, BASSFlag.BASS_DEFAULT, Nothing, IntPtr.Zero)
                If Stream <> 0 Then
                    Bass.BASS_ChannelSetAttribute(Stream, BASSAttribute.BASS_ATTRIB_VOL, TRB_Volume.Value / 1000)
                    ' Passing True restarts the channel from its beginning.
                    If Not Bass.BASS_ChannelPlay(Stream, True) Then
                        MsgBox(Bass.BASS_ErrorGetCode.ToString)
                    Else
                        BTN_Play.Text = "<"
                    End If
                Else
                    MsgBox(Bass.BASS_ErrorGetCode.ToString)
                    Exit Sub
                End If

            Catch ex As Exception
                XtraMessageBox.Show("Station could not be loaded")
            End Try
            Try
                GetSongTitle(StationName)
            Catch ex As Exception

            End Try

        Catch ex As Exception
            MsgBox("An Error occured: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sends a HEAD request and returns the reported Content-Length. Any exception, including a
    ''' failed request, gives 0.
    ''' </summary>
    Public Function GetDownloadSize(ByVal URL As String) As Long
        Try
            Dim Request As WebRequest = WebRequest.Create(URL)
            Request.Method = "HEAD"
            Using Response As WebResponse = Request.GetResponse
                Return Response.ContentLength
            End Using
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Also updates the form: the bitrate label is hidden whenever the channel is not playing.
    ''' While playing, the tags are reread, so every timer that polls the state also refreshes the
    ''' title.
    ''' </summary>
    Public Function GetPlayState() As String
        Try
            Dim txtPlayState As String = ""
            Dim PlayState As BASSActive = Bass.BASS_ChannelIsActive(Stream)
            Select Case PlayState
                Case BASSActive.BASS_ACTIVE_PAUSED
                    txtPlayState = "Paused"
                    LBL_Bitrate.Visible = False
                Case BASSActive.BASS_ACTIVE_PLAYING
                    txtPlayState = "Playing.."
                    GetSongTitle()
                Case BASSActive.BASS_ACTIVE_STALLED
                    txtPlayState = "Stalled"
                    LBL_Bitrate.Visible = False
                Case Else
                    txtPlayState = "Stopped"
                    LBL_Bitrate.Visible = False
            End Select
            Return txtPlayState
        Catch ex As Exception
            MsgBox("An Error occured: " + ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Builds the label text from the stream's artist and title tags, falling back to the fixed
    ''' station name when both are blank. Eight trailing spaces act as the gap between repeats while
    ''' the text scrolls. For example, artist "the band" and title "song one" give "The Band - Song
    ''' One" followed by eight spaces.
    ''' </summary>
    Public Sub GetSongTitle(Optional ByVal OverrideSongValue As String = "")
        Try
            Dim meta As TAG_INFO = New TAG_INFO
            BassTags.BASS_TAG_GetFromURL(Stream, meta)
            If Not meta Is Nothing Then
                Dim SongText As String
                If meta.artist.Trim = "" And meta.title.Trim = "" Then
                    SongText = "Harbor Lights FM        "
                ElseIf meta.artist.Trim = "" And meta.title.Trim <> "" Then
                    SongText = StrConv(meta.title, VbStrConv.ProperCase) + "        "
                ElseIf meta.artist.Trim <> "" And meta.title.Trim = "" Then
                    SongText = StrConv(meta.artist, VbStrConv.ProperCase) + "        "
                Else
                    SongText = StrConv(meta.artist, VbStrConv.ProperCase) + " - " + StrConv(meta.title, VbStrConv.ProperCase) + "        "
                End If
                ' A label that shows this text, as it is or scrolled round, is left alone, so the
                ' scroller keeps its place.
                If Len(SongText) <> Len(LBL_TrackInfoScroller.Text) Or Not (SongText + SongText).Contains(LBL_TrackInfoScroller.Text) Then
                    ' For "Ab" plus the gap, a label already showing "b", the gap, then "A" has
                    ' the same length and occurs in the doubled text, so it is kept.
                    LBL_TrackInfoScroller.Text = SongText
                End If

            End If

        Catch ex As Exception
            MsgBox("An Error occured: " + ex.Message)
        End Try
    End Sub


    Private Sub TM_Scroll_Tick(sender As Object, e As EventArgs) Handles TM_ScrollingText.Tick
        Try
            ' The label's own text is fed back in, so each tick rotates whatever is currently
            ' shown.
            LBL_TrackInfoScroller.Text = ScrollSongText(LBL_TrackInfoScroller.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer_MP3TAGS_Tick(sender As Object, e As EventArgs) Handles TM_MP3TAGS.Tick
        Try
            If GetPlayState() = "Playing.." Then
                LBL_Bitrate.Visible = True
                ' The byte position is converted to seconds; 3725 seconds displays as 01:02:05.
                Dim pos As Long = Bass.BASS_ChannelGetPosition(Stream)
                Dim time As Double = Bass.BASS_ChannelBytes2Seconds(Stream, pos)
                Dim span As TimeSpan = TimeSpan.FromSeconds(time)
                LBL_TrackPosition.Text = span.ToString("hh\:mm\:ss")
            End If
            ' The state is read again because the first check may have changed the labels.
            If GetPlayState() = "Stopped" Then
                LBL_Bitrate.Visible = False
                LBL_TrackPosition.Text = "00:00:00"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When stopped, the text is left unchanged. When paused, the timer slows to 500 ms and any
    ''' non-empty text is cleared. Otherwise the timer runs at 200 ms and the text rotates one
    ''' character to the left per call.
    ''' </summary>
    Public Function ScrollSongText(ByVal SongText As String) As String
        Try
            If GetPlayState() = "Stopped" Then
                Return LBL_TrackInfoScroller.Text
            ElseIf GetPlayState() = "Paused" Then
                Me.TM_ScrollingText.Interval = 500
                If SongText = "" Then
                    Return LBL_TrackInfoScroller.Text
                Else
                    Return ""
                End If
            Else
                Me.TM_ScrollingText.Interval = 200
                If SongText = "" Then
                    SongText = LBL_TrackInfoScroller.Text
                End If
                If SongText = "" Then
                    Return ""
                Else
                    ' Removing the gap measures only the visible words. A title of 7 characters
                    ' stays still, while one of 30 moves its first character to the end, e.g.
                    ' "XYZ…" becomes "YZ…X".
                    If Len(SongText.Replace("        ", "")) < 22 Then
                        Return SongText
                    End If
                    Dim firstChar As String = Microsoft.VisualBasic.Strings.Left(SongText, 1)
                    Dim remove1st As String = SongText.Remove(0, 1)
                    Return remove1st + firstChar
                End If
            End If
        Catch ex As Exception
            MsgBox("An Error occured: " + ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Runs whether or not anything is playing; GetSongTitle reports its own errors.
    ''' </summary>
    Private Sub TM_SongTitle_Tick(sender As Object, e As EventArgs) Handles TM_SongTitle.Tick
        GetSongTitle()

    End Sub

    ''' <summary>
    ''' The button text "X" or "x" is the only record of whether the sound is muted.
    ''' </summary>
    Private Sub BTN_Mute_Click(sender As Object, e As EventArgs) Handles BTN_Mute.Click
        Try
            If Me.BTN_Mute.Text = "X" Then
                'then mute
                TempVolume = TRB_Volume.Value
                Me.BTN_Mute.Text = "x"
                TRB_Volume.Value = 0
                ' Setting the slider to 0 runs the volume handler, which saves 0. This line comes
                ' after it so the saved value is the pre-mute volume.
                My.Settings.Volume = TempVolume
                My.Settings.Save()
            Else
                'need to bring volume back up
                Me.BTN_Mute.Text = "X"
                ' Setting the slider runs the volume handler, which reapplies the restored volume
                ' to the stream.
                TRB_Volume.Value = My.Settings.Volume
            End If
        Catch ex As Exception
            MsgBox("An Error occured: " + ex.Message)
        End Try
    End Sub
End Class
