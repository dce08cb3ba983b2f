' Stand-in for the tags add-on of Bass.Net (Un4seen.Bass.AddOn.Tags) over the native BASS
' library. It reads the ICY metadata the stand-in Bass keeps per channel; the sound output
' stands in for a device: nothing is decoded or heard.

Namespace Un4seen.Bass.AddOn.Tags

    Public Class TAG_INFO
        Public title As String = ""
        Public artist As String = ""
        Public NativeTags As String() = {}

        Public Sub New()
        End Sub
    End Class

    Public NotInheritable Class BassTags
        ''' <summary>Fills tags from the channel's newest metadata, e.g. StreamTitle='Artist - Title';
        ''' False while there is none yet or the handle is unknown.</summary>
        Public Shared Function BASS_TAG_GetFromURL(handle As Integer, tags As TAG_INFO) As Boolean
            Dim meta As String = Nothing
            If Not Channel.Use(handle, Sub(ch) meta = ch.Meta) OrElse meta Is Nothing Then Return False
            tags.NativeTags = meta.Replace(ChrW(0), "").Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            For Each tag As String In tags.NativeTags
                If tag.StartsWith("StreamTitle=") Then
                    Dim value As String = tag.Substring("StreamTitle=".Length).Trim("'"c)
                    Dim i As Integer = value.IndexOf(" - ")
                    tags.artist = If(i >= 0, value.Substring(0, i), "")
                    tags.title = If(i >= 0, value.Substring(i + 3), value)
                End If
            Next
            Return True
        End Function
    End Class

End Namespace
