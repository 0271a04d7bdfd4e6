''' <summary>
''' A toolbar renderer that draws no ToolStrip border and leaves all other system drawing unchanged.
''' </summary>
Public Class MySR : Inherits ToolStripSystemRenderer
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
    End Sub
End Class
