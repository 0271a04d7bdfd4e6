' Stand-in for EasyScintilla (SimpleEditor and its stylers), which no registry here serves: an
' editor whose Styler, when set, takes the old styler's look off and puts the new one's on.
Imports ScintillaNET

Namespace EasyScintilla

    Public Class SimpleEditor
        Inherits Scintilla

        Private _styler As Stylers.ScintillaStyler

        Public Property Styler As Stylers.ScintillaStyler
            Get
                Return _styler
            End Get
            Set(value As Stylers.ScintillaStyler)
                If _styler IsNot Nothing Then _styler.RemoveStyle(Me)
                _styler = value
                If value IsNot Nothing Then
                    value.ApplyStyle(Me)
                    value.SetKeywords(Me)
                End If
            End Set
        End Property
    End Class

End Namespace

Namespace EasyScintilla.Stylers

    ''' <summary>A look for an editor; derived stylers override the three steps.</summary>
    Public Class ScintillaStyler

        Public Sub New(lexer As Lexer, lineNumbers As Boolean, folding As Boolean, foldMargin As Boolean, keywords As Boolean)
            Me.Lexer = lexer
            Me.LineNumbers = lineNumbers
            Me.Folding = folding
            Me.FoldMargin = foldMargin
            Me.Keywords = keywords
        End Sub

        Public ReadOnly Property Lexer As Lexer
        Public ReadOnly Property LineNumbers As Boolean
        Public ReadOnly Property Folding As Boolean
        Public ReadOnly Property FoldMargin As Boolean
        Public ReadOnly Property Keywords As Boolean

        Public Overridable Sub ApplyStyle(scintilla As Scintilla)
            scintilla.Lexer = Lexer
        End Sub

        Public Overridable Sub RemoveStyle(scintilla As Scintilla)
        End Sub

        Public Overridable Sub SetKeywords(scintilla As Scintilla)
        End Sub
    End Class

End Namespace
