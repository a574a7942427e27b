Imports SharpDX
Imports SharpDX.Direct2D1
Imports SharpDX.DirectWrite
Imports SharpDX.Mathematics.Interop

''' <summary>
''' DirectWrite の TextLayout.Draw から呼ばれ、グリフのアウトラインを線で縁取りしてから塗りつぶします。
''' createDirect2DMoji が縁取り用に使い、本文はその上に DrawTextLayout で重ねます。
''' </summary>
Public Class FuchiTextRenderer
    Inherits TextRendererBase

    Private ReadOnly factory As SharpDX.Direct2D1.Factory
    Private ReadOnly renderTarget As RenderTarget
    Private ReadOnly fillBrush As Brush
    Private ReadOnly outlineBrush As Brush
    Private ReadOnly strokeWidth As Single

    Public Sub New(factory As SharpDX.Direct2D1.Factory, renderTarget As RenderTarget, fillBrush As Brush, outlineBrush As Brush, strokeWidth As Single)
        Me.factory = factory
        Me.renderTarget = renderTarget
        Me.fillBrush = fillBrush
        Me.outlineBrush = outlineBrush
        Me.strokeWidth = strokeWidth
    End Sub

    Public Overrides Function DrawGlyphRun(clientDrawingContext As Object, baselineOriginX As Single, baselineOriginY As Single, measuringMode As MeasuringMode, glyphRun As GlyphRun, glyphRunDescription As GlyphRunDescription, clientDrawingEffect As ComObject) As Result
        Using path As New PathGeometry(factory)
            Using sink As GeometrySink = path.Open()
                glyphRun.FontFace.GetGlyphRunOutline(glyphRun.FontSize, glyphRun.Indices, glyphRun.Advances, glyphRun.Offsets, glyphRun.Indices.Length, glyphRun.IsSideways, (glyphRun.BidiLevel Mod 2) <> 0, sink)
                sink.Close()
            End Using
            ' The outline is made at the origin; it is moved to the run's baseline.
            Dim matrix As New RawMatrix3x2(1, 0, 0, 1, baselineOriginX, baselineOriginY)
            Using transformed As New TransformedGeometry(factory, path, matrix)
                renderTarget.DrawGeometry(transformed, outlineBrush, strokeWidth)
                renderTarget.FillGeometry(transformed, fillBrush)
            End Using
        End Using
        Return Result.Ok
    End Function

End Class
