' Stand-in for the BASS audio library's .NET wrapper: only the members that MainView calls. The
' HTTP stream and its ICY title tags are read for real; there is no sound device or decoder, and
' the spectrum is drawn from the raw bytes.
Namespace Un4seen.Bass
    Public Enum BASSInit
        BASS_DEVICE_DEFAULT
    End Enum

    Public Enum BASSFlag
        BASS_DEFAULT
    End Enum

    Public Enum BASSAttribute
        BASS_ATTRIB_VOL
    End Enum

    Public Enum BASSConfig
        BASS_CONFIG_NET_PLAYLIST
        BASS_CONFIG_NET_PREBUF
    End Enum

    Public Enum BASSActive
        BASS_ACTIVE_STOPPED
        BASS_ACTIVE_PLAYING
        BASS_ACTIVE_STALLED
        BASS_ACTIVE_PAUSED
    End Enum

    Public Enum BASSError
        BASS_OK
        BASS_ERROR_FILEOPEN
        BASS_ERROR_HANDLE
    End Enum

    Public Delegate Sub DOWNLOADPROC(buffer As IntPtr, length As Integer, user As IntPtr)

    ' A licence registration: the stand-in accepts no key and stays unregistered.
    Public Class BassNet
        Private Shared told As Boolean

        Public Shared Sub Registration(email As String, registrationKey As String)
            If Not told Then Console.Error.WriteLine("BASS.NET stand-in: unregistered, no key is accepted")
            told = True
        End Sub
    End Class

    ' A stream opened from a URL, whose audio and title tags a background thread reads.
    Friend Class Channel
        Public Response As WebResponse
        Public Volume As Single = 1
        Public Title As String
        Public Latest As Byte() = {}
        Public Reading As Boolean = True
        Public ReadOnly Played As New Stopwatch

        ' Every metaInt bytes of audio, a length byte (in 16s) and that much metadata follow.
        Public Sub Read(metaInt As Integer)
            Try
                Using input = Response.GetResponseStream()
                    Do
                        Dim remaining = If(metaInt > 0, metaInt, Integer.MaxValue)
                        While remaining > 0
                            Latest = ReadBlock(input, Math.Min(remaining, 1024))
                            remaining -= Latest.Length
                        End While
                        If metaInt > 0 Then
                            Dim meta = Encoding.UTF8.GetString(ReadBlock(input, ReadBlock(input, 1)(0) * 16))
                            Dim start = meta.IndexOf("StreamTitle='")
                            If start >= 0 Then Title = meta.Substring(start + 13, meta.IndexOf("';", start) - start - 13)
                        End If
                    Loop
                End Using
            Catch ex As Exception
                ' The connection ended or was closed.
            End Try
            Reading = False
        End Sub

        Private Shared Function ReadBlock(input As Stream, length As Integer) As Byte()
            Dim block(length - 1) As Byte
            Dim done = 0
            While done < length
                Dim count = input.Read(block, done, length - done)
                If count = 0 Then Throw New EndOfStreamException()
                done += count
            End While
            Return block
        End Function
    End Class

    Public Class Bass
        Private Shared ReadOnly channels As New Dictionary(Of Integer, Channel)
        Private Shared ReadOnly config As New Dictionary(Of BASSConfig, Integer)
        Private Shared lastHandle As Integer
        Private Shared lastError As BASSError
        Private Shared outputRate As Integer = 44100

        Friend Shared Function Find(handle As Integer) As Channel
            Dim channel As Channel = Nothing
            lastError = If(channels.TryGetValue(handle, channel), BASSError.BASS_OK, BASSError.BASS_ERROR_HANDLE)
            Return channel
        End Function

        ''' <summary>
        ''' Every call succeeds and only records the rate, unlike BASS, which fails when already
        ''' initialised or when the device cannot be opened.
        ''' </summary>
        Public Shared Function BASS_Init(device As Integer, freq As Integer, flags As BASSInit, win As IntPtr) As Boolean
            outputRate = freq
            lastError = BASSError.BASS_OK
            Return True
        End Function

        ''' <summary>
        ''' The value is stored, but nothing in the stub reads it, so the playlist and prebuffer
        ''' settings have no effect here as they do in BASS.
        ''' </summary>
        Public Shared Function BASS_SetConfig(setting As BASSConfig, newValue As Integer) As Boolean
            config(setting) = newValue
            lastError = BASSError.BASS_OK
            Return True
        End Function

        ''' <summary>
        ''' Offset, flags, proc and user are ignored, so the DOWNLOADPROC is never called as BASS
        ''' calls it with the downloaded data, and no check is made that BASS_Init ran first.
        ''' </summary>
        Public Shared Function BASS_StreamCreateURL(url As String, offset As Integer, flags As BASSFlag, proc As DOWNLOADPROC, user As IntPtr) As Integer
            Dim channel As New Channel
            Try
                Dim request = WebRequest.Create(url)
                request.Headers("Icy-MetaData") = "1"
                channel.Response = request.GetResponse()
            Catch ex As Exception
                lastError = BASSError.BASS_ERROR_FILEOPEN
                Return 0
            End Try
            Dim metaInt As Integer = Val(channel.Response.Headers("icy-metaint"))
            Call New Thread(Sub() channel.Read(metaInt)) With {.IsBackground = True}.Start()
            lastHandle += 1
            channels(lastHandle) = channel
            lastError = BASSError.BASS_OK
            Return lastHandle
        End Function

        Public Shared Function BASS_ChannelPlay(handle As Integer, restart As Boolean) As Boolean
            Dim channel = Find(handle)
            If channel Is Nothing Then Return False
            If restart Then channel.Played.Restart() Else channel.Played.Start()
            Return True
        End Function

        Public Shared Function BASS_ChannelStop(handle As Integer) As Boolean
            Dim channel = Find(handle)
            If channel Is Nothing Then Return False
            channel.Played.Stop()
            channel.Response.Close()
            Return True
        End Function

        Public Shared Function BASS_StreamFree(handle As Integer) As Boolean
            If Not BASS_ChannelStop(handle) Then Return False
            channels.Remove(handle)
            Return True
        End Function

        ' Playing from play until stop or the end of the connection.
        Public Shared Function BASS_ChannelIsActive(handle As Integer) As BASSActive
            Dim channel = Find(handle)
            ' Only PLAYING or STOPPED comes back, whereas BASS also reports STALLED while its
            ' buffer runs dry and PAUSED after a pause.
            If channel IsNot Nothing AndAlso channel.Played.IsRunning AndAlso channel.Reading Then Return BASSActive.BASS_ACTIVE_PLAYING
            Return BASSActive.BASS_ACTIVE_STOPPED
        End Function

        ''' <summary>
        ''' The attribute is ignored and any value becomes the volume, which changes nothing that is
        ''' read or drawn, unlike BASS, which applies the attribute named.
        ''' </summary>
        Public Shared Function BASS_ChannelSetAttribute(handle As Integer, attribute As BASSAttribute, value As Single) As Boolean
            Dim channel = Find(handle)
            If channel Is Nothing Then Return False
            channel.Volume = value
            Return True
        End Function

        ' The bytes that the output device, 16-bit stereo at the BASS_Init rate, has played.
        Public Shared Function BASS_ChannelGetPosition(handle As Integer) As Long
            Dim channel = Find(handle)
            If channel Is Nothing Then Return -1
            ' The position is wall-clock time since play, so it keeps rising while no data
            ' arrives, unlike BASS, which counts the bytes actually played.
            Return CLng(channel.Played.Elapsed.TotalSeconds * outputRate) * 4
        End Function

        Public Shared Function BASS_ChannelBytes2Seconds(handle As Integer, position As Long) As Double
            If Find(handle) Is Nothing Then Return -1
            Return position / (outputRate * 4)
        End Function

        Public Shared Function BASS_ErrorGetCode() As BASSError
            Return lastError
        End Function
    End Class
End Namespace

Namespace Un4seen.Bass.AddOn.Tags
    Public Class TAG_INFO
        Public artist As String = ""
        Public title As String = ""
    End Class

    Public Class BassTags
        ' The channel's last StreamTitle, split at its first " - " into artist and title.
        Public Shared Function BASS_TAG_GetFromURL(handle As Integer, tags As TAG_INFO) As Boolean
            Dim channel = Un4seen.Bass.Bass.Find(handle)
            If channel Is Nothing OrElse channel.Title Is Nothing Then Return False
            Dim streamTitle = channel.Title
            Dim dash = streamTitle.IndexOf(" - ")
            If dash < 0 Then
                tags.title = streamTitle
            Else
                tags.artist = streamTitle.Substring(0, dash)
                tags.title = streamTitle.Substring(dash + 3)
            End If
            Return True
        End Function
    End Class
End Namespace

Namespace Un4seen.Bass.Misc
    Public Class Visuals
        ' The stand-in keeps no peaks, so there are none to clear.
        Public Sub ClearPeaks()
        End Sub

        ' Lines whose heights are the channel's latest audio bytes, undecoded.
        Public Function CreateSpectrumLine(handle As Integer, width As Integer, height As Integer, color1 As Color, color2 As Color, background As Color, lineWidth As Integer, distance As Integer, linear As Boolean, fullSpectrum As Boolean, highQuality As Boolean) As Bitmap
            Dim channel = Un4seen.Bass.Bass.Find(handle)
            If channel Is Nothing Then Return Nothing
            Dim samples = channel.Latest
            Dim picture As New Bitmap(width, height)
            Using graphics = System.Drawing.Graphics.FromImage(picture), brush As New LinearGradientBrush(New Point(0, height), New Point(0, 0), color1, color2)
                graphics.Clear(background)
                For x = 0 To width - 1 Step lineWidth + distance
                    Dim lineHeight = If(samples.Length = 0, 0, samples(x Mod samples.Length) * height \ 255)
                    graphics.FillRectangle(brush, x, height - lineHeight, lineWidth, lineHeight)
                Next
            End Using
            Return picture
        End Function
    End Class
End Namespace
