''' <summary>
''' System toolstrip renderer whose empty override leaves the toolstrip border undrawn.
''' </summary>
Public Class MySR
    Inherits ToolStripSystemRenderer

    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
    End Sub

End Class
