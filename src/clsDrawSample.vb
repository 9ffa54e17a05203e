' Renders a text preview into a new bitmap sized to the picture box's client area and swaps it
' into the box, disposing the image it replaces so repeated redraws release old bitmaps.
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing
Public Class clsDrawSample
 
    ' Draws sample text into a picturebox
    Public Sub DrawSample(ByRef P As PictureBox, F As Font, Forecolour As Color, Backcolour As Color, strText As String)

        Dim br As New SolidBrush(Forecolour)
        ' A client area with zero width or height makes the Bitmap constructor throw.
        Dim bmp As New Bitmap(P.ClientRectangle.Width, P.ClientRectangle.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(Backcolour)
        g.TextRenderingHint = TextRenderingHint.AntiAlias
        g.SmoothingMode = SmoothingMode.HighQuality
        g.DrawString(strText, F, br, 1, 1)
        g.Dispose()
        br.Dispose()
        If P.Image IsNot Nothing Then P.Image.Dispose()
        P.Image = bmp

    End Sub

    ' Version allowing image underlay
    Public Sub DrawSample(ByRef P As PictureBox, F As Font, Forecolour As Color, Backcolour As Color, strText As String, BackgroundTexture As Bitmap)

        Dim br As New SolidBrush(Forecolour)
        Dim bmp As New Bitmap(P.ClientRectangle.Width, P.ClientRectangle.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(Backcolour)
        ' The texture is drawn at its own size from the top-left corner: a larger one is clipped,
        ' and a smaller one leaves the fill colour showing to its right and below.
        g.DrawImageUnscaled(BackgroundTexture, 0, 0)
        g.TextRenderingHint = TextRenderingHint.AntiAlias
        g.SmoothingMode = SmoothingMode.HighQuality
        g.DrawString(strText, F, br, 1, 1)
        g.Dispose()
        br.Dispose()
        If P.Image IsNot Nothing Then P.Image.Dispose()
        P.Image = bmp

    End Sub

End Class
