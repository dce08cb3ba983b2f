' Stand-in for the Bass.Net library (Un4seen.Bass) over the native BASS library.
' Streams are really fetched over HTTP(S) and their ICY metadata is read, but the sound
' output stands in for a device: nothing is decoded or heard.

Namespace Un4seen.Bass

    Public Enum BASSInit
        BASS_DEVICE_DEFAULT = 0
    End Enum
    <Flags>
    Public Enum BASSFlag
        BASS_STREAM_STATUS = &H800000
    End Enum
    Public Enum BASSAttribute
        BASS_ATTRIB_VOL = 2
    End Enum

    Public Class BASS_CHANNELINFO
        Friend Text As String = "" ' e.g. "audio/mpeg, 128 kbps"

        Public Sub New()
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>One open stream. All fields are guarded by SyncLock Channel.Lock.</summary>
    Friend Class Channel
        Friend Shared ReadOnly Lock As New Object
        Friend Shared ReadOnly Table As New Dictionary(Of Integer, Channel)

        Friend Request As HttpWebRequest
        Friend Response As HttpWebResponse
        Friend MetaInt As Integer
        Friend Reader As Thread
        Friend Beendet As Boolean
        Friend Meta As String ' newest ICY metadata text, Nothing until the first block
        Friend Volume As Single = 1
        Friend ReadOnly Clock As New Diagnostics.Stopwatch

        ' Runs f on the channel under the lock; False for an unknown handle.
        Friend Shared Function Use(handle As Integer, f As Action(Of Channel)) As Boolean
            SyncLock Lock
                Dim ch As Channel = Nothing
                If Not Table.TryGetValue(handle, ch) Then Return False
                f(ch)
                Return True
            End SyncLock
        End Function
    End Class

    Public NotInheritable Class Bass
        Private Shared Freq As Integer = 44100, LastHandle As Integer

        ''' <summary>No output device is opened; only freq is kept for the position.</summary>
        Public Shared Function BASS_Init(device As Integer, freq As Integer, flags As BASSInit, win As IntPtr) As Boolean
            If freq > 0 Then Bass.Freq = freq
            Return True
        End Function

        Public Shared Function BASS_Free() As Boolean
            SyncLock Channel.Lock
                For Each h As Integer In New List(Of Integer)(Channel.Table.Keys)
                    BASS_StreamFree(h)
                Next
            End SyncLock
            Return True
        End Function

        Public Shared Function BASS_Stop() As Boolean
            SyncLock Channel.Lock
                For Each ch As Channel In Channel.Table.Values
                    ch.Clock.Stop()
                Next
            End SyncLock
            Return True
        End Function

        ''' <summary>Blocks until the response headers are in; 0 where the station can't be reached.</summary>
        Public Shared Function BASS_StreamCreateURL(url As String, offset As Integer, flags As BASSFlag, proc As Object, user As IntPtr) As Integer
            Dim ch As New Channel
            Try
                ch.Request = CType(WebRequest.Create(url), HttpWebRequest)
                ch.Request.Headers.Add("Icy-MetaData", "1")
                ch.Request.KeepAlive = False
                ch.Response = CType(ch.Request.GetResponse(), HttpWebResponse)
                Integer.TryParse(ch.Response.Headers("icy-metaint"), ch.MetaInt)
            Catch ex As Exception
                Return 0
            End Try
            SyncLock Channel.Lock
                LastHandle += 1
                Channel.Table(LastHandle) = ch
                Return LastHandle
            End SyncLock
        End Function

        Public Shared Function BASS_ChannelPlay(handle As Integer, restart As Boolean) As Boolean
            Return Channel.Use(handle, Sub(ch)
                If restart Then ch.Clock.Reset()
                ch.Clock.Start()
                If ch.Reader Is Nothing Then ' one reader per channel
                    ch.Reader = New Thread(Sub() Lesen(ch)) With {.IsBackground = True}
                    ch.Reader.Start()
                End If
            End Sub)
        End Function

        ' Beendet also ends the reader at its next loop.
        Public Shared Function BASS_ChannelStop(handle As Integer) As Boolean
            Return Channel.Use(handle, Sub(ch)
                ch.Clock.Stop()
                ch.Beendet = True
            End Sub)
        End Function

        Public Shared Function BASS_StreamFree(handle As Integer) As Boolean
            Dim ch As Channel = Nothing
            SyncLock Channel.Lock
                If Not Channel.Table.TryGetValue(handle, ch) Then Return False
                Channel.Table.Remove(handle)
                ch.Beendet = True
                ch.Clock.Stop()
            End SyncLock
            ' Closing the connection also ends a Read the reader thread is blocked in.
            Try
                ch.Response.Close()
                ch.Request.Abort()
            Catch
            End Try
            Return True
        End Function

        Public Shared Function BASS_ChannelSetAttribute(handle As Integer, attrib As BASSAttribute, value As Single) As Boolean
            Return Channel.Use(handle, Sub(ch) ch.Volume = value)
        End Function
        Public Shared Function BASS_ChannelGetAttribute(handle As Integer, attrib As BASSAttribute, ByRef value As Single) As Boolean
            Dim v As Single = value
            Dim ok As Boolean = Channel.Use(handle, Sub(ch) v = ch.Volume)
            value = v
            Return ok
        End Function

        ''' <summary>No sound is made, so the slide ends at once at the target value.</summary>
        Public Shared Function BASS_ChannelSlideAttribute(handle As Integer, attrib As BASSAttribute, value As Single, time As Integer) As Boolean
            Return BASS_ChannelSetAttribute(handle, attrib, value)
        End Function

        Public Shared Function BASS_ChannelGetInfo(handle As Integer, info As BASS_CHANNELINFO) As Boolean
            Return Channel.Use(handle, Sub(ch)
                Dim br As String = ch.Response.Headers("icy-br")
                info.Text = ch.Response.ContentType & If(br Is Nothing, "", ", " & br & " kbps")
            End Sub)
        End Function

        Public Shared Function BASS_ChannelGetTagsICY(handle As Integer) As String()
            Return Kopfzeilen(handle, True)
        End Function
        Public Shared Function BASS_ChannelGetTagsHTTP(handle As Integer) As String()
            Return Kopfzeilen(handle, False)
        End Function

        ''' <summary>A live stream has no length.</summary>
        Public Shared Function BASS_ChannelGetLength(handle As Integer) As Long
            Return -1
        End Function

        ''' <summary>Bytes of 16-bit stereo output at the Init freq, from the play clock.</summary>
        Public Shared Function BASS_ChannelGetPosition(handle As Integer) As Long
            Dim pos As Long = -1
            Channel.Use(handle, Sub(ch) pos = CLng(Math.Floor(ch.Clock.Elapsed.TotalSeconds * Freq)) * 4)
            Return pos
        End Function
        Public Shared Function BASS_ChannelBytes2Seconds(handle As Integer, bytes As Long) As Double
            Return bytes / (Freq * 4.0)
        End Function

        ' Header lines as "name:value", only the icy- ones if icyOnly; Nothing where none.
        Private Shared Function Kopfzeilen(handle As Integer, icyOnly As Boolean) As String()
            Dim lines As New List(Of String)
            Channel.Use(handle, Sub(ch)
                For Each name As String In ch.Response.Headers.AllKeys
                    If icyOnly AndAlso Not name.StartsWith("icy-", StringComparison.OrdinalIgnoreCase) Then Continue For
                    lines.Add(name & ":" & ch.Response.Headers(name))
                Next
            End Sub)
            Return If(lines.Count = 0, Nothing, lines.ToArray())
        End Function

        ' Reader thread: audio bytes are read and dropped; after every MetaInt of them comes a
        ' length byte L and L*16 bytes of metadata text.
        Private Shared Sub Lesen(ch As Channel)
            Dim buf(4095) As Byte
            Try
                Dim s As Stream = ch.Response.GetResponseStream()
                Do Until Volatile.Read(ch.Beendet)
                    If Not LiesGenau(s, buf, If(ch.MetaInt > 0, ch.MetaInt, buf.Length)) Then Exit Do
                    If ch.MetaInt = 0 Then Continue Do
                    Dim l As Integer = s.ReadByte()
                    If l < 0 OrElse Not LiesGenau(s, buf, l * 16) Then Exit Do
                    If l = 0 Then Continue Do
                    Dim meta As String = Text.Encoding.UTF8.GetString(buf, 0, l * 16).TrimEnd(ChrW(0))
                    SyncLock Channel.Lock
                        ch.Meta = meta
                    End SyncLock
                Loop
            Catch
                ' connection closed or freed
            End Try
        End Sub

        ' Reads count bytes; with count <= buf.Length they end up in buf(0) ... buf(count - 1).
        Private Shared Function LiesGenau(s As Stream, buf As Byte(), count As Integer) As Boolean
            Dim pos As Integer = 0
            Do While count > 0
                If pos = buf.Length Then pos = 0
                Dim n As Integer = s.Read(buf, pos, Math.Min(count, buf.Length - pos))
                If n <= 0 Then Return False
                pos += n : count -= n
            Loop
            Return True
        End Function
    End Class

    Public NotInheritable Class Utils
        ''' <summary>"HHMMSS" (the only format used) gives "hh:mm:ss", e.g. 3725 -> "01:02:05".</summary>
        Public Shared Function FixTimespan(seconds As Double, format As String) As String
            Dim t As TimeSpan = TimeSpan.FromSeconds(Math.Max(0, Math.Floor(seconds)))
            Return String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(t.TotalHours), t.Minutes, t.Seconds)
        End Function
    End Class

End Namespace
