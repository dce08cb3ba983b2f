' Stand-in for the visuals of Bass.Net (Un4seen.Bass.Misc) over the native BASS library.
' The sound output stands in for a device: nothing is decoded or heard, so there is no
' spectrum to draw.

Namespace Un4seen.Bass.Misc

    Public Class Visuals
        Public Sub New()
        End Sub

        ''' <summary>Stands in for the renderer: a plain width x height bitmap filled with
        ''' background; Nothing where width or height is not positive.</summary>
        Public Function CreateSpectrumWave(handle As Integer, width As Integer, height As Integer, color1 As Color, color2 As Color, background As Color, linewidth As Integer, linear As Boolean, fullSpectrum As Boolean, highQuality As Boolean) As Bitmap
            If width <= 0 OrElse height <= 0 Then Return Nothing
            Dim bmp As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(background)
            End Using
            Return bmp
        End Function
    End Class

End Namespace
