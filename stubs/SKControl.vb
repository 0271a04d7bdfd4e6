' Stand-in for SkiaSharp.Views.WindowsForms (SKControl, SKPaintSurfaceEventArgs), which no registry
' here serves. On Paint it makes a Skia raster surface the size of the client area, raises
' OnPaintSurface / PaintSurface, and copies the pixels onto the control.
Imports System.Drawing.Imaging
Imports SkiaSharp

Namespace SkiaSharp.Views.Desktop

    Public Class SKPaintSurfaceEventArgs
        Inherits EventArgs

        Public Sub New(surface As SKSurface, info As SKImageInfo)
            Me.Surface = surface
            Me.Info = info
        End Sub

        Public ReadOnly Property Surface As SKSurface
        Public ReadOnly Property Info As SKImageInfo
    End Class

    Public Class SKControl
        Inherits Control

        Public Event PaintSurface As EventHandler(Of SKPaintSurfaceEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim w = Math.Max(1, ClientSize.Width), h = Math.Max(1, ClientSize.Height)
            Dim info As New SKImageInfo(w, h, SKColorType.Bgra8888, SKAlphaType.Premul)
            Using bmp As New Bitmap(w, h, PixelFormat.Format32bppPArgb)
                Dim data = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bmp.PixelFormat)
                Try
                    Using surface = SKSurface.Create(info, data.Scan0, data.Stride)
                        OnPaintSurface(New SKPaintSurfaceEventArgs(surface, info))
                        surface.Canvas.Flush()
                    End Using
                Finally
                    bmp.UnlockBits(data)
                End Try
                e.Graphics.DrawImageUnscaled(bmp, 0, 0)
            End Using
        End Sub

        Protected Overridable Sub OnPaintSurface(e As SKPaintSurfaceEventArgs)
            RaiseEvent PaintSurface(Me, e)
        End Sub
    End Class

End Namespace
