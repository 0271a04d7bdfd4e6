' Stand-in for ScintillaNET (the Scintilla editor control), which no registry here serves: a plain
' multi-line text box that keeps the style, margin, marker, lexer, fold and keyword settings it is
' given and shows its text in the Default style's font and colours. It does no syntax colouring.
Namespace ScintillaNET

    Public Enum Lexer
        Sql
    End Enum

    Public Enum IndentView
        LookBoth
    End Enum

    Public Enum MarginType
        Symbol
    End Enum

    Public Enum MarkerSymbol
        BoxPlus
        BoxMinus
        BoxPlusConnected
        BoxMinusConnected
        TCorner
        LCorner
        VLine
    End Enum

    <Flags>
    Public Enum AutomaticFold
        Show = 1
        Click = 2
        Change = 4
    End Enum

    Public Class Style
        Public Const [Default] As Integer = 32

        Public NotInheritable Class Sql
            Public Const [Default] As Integer = 0, Comment As Integer = 1, CommentLine As Integer = 2,
                CommentDoc As Integer = 3, Number As Integer = 4, Word As Integer = 5, [String] As Integer = 6,
                Character As Integer = 7, [Operator] As Integer = 8, Identifier As Integer = 9, Word2 As Integer = 10
        End Class

        Private ReadOnly _owner As Scintilla
        Private ReadOnly _index As Integer
        Private _font As String = "Courier New"
        Private _size As Integer = 10
        Private _back As Color = Color.White
        Private _fore As Color = Color.Black

        Friend Sub New(owner As Scintilla, index As Integer)
            _owner = owner
            _index = index
        End Sub

        Public Property Font As String
            Get
                Return _font
            End Get
            Set(value As String)
                _font = value : Changed()
            End Set
        End Property

        Public Property Size As Integer
            Get
                Return _size
            End Get
            Set(value As Integer)
                _size = value : Changed()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value : Changed()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value : Changed()
            End Set
        End Property

        Friend Sub CopyFrom(other As Style)
            _font = other._font : _size = other._size : _back = other._back : _fore = other._fore
            Changed()
        End Sub

        Private Sub Changed()
            ' Only the Default style reaches the screen, as the whole box's font and colours.
            ' Unlike ScintillaNET, changing any other style shows nothing.
            If _index = [Default] Then _owner.ApplyDefaultStyle()
        End Sub
    End Class

    Public Class Margin
        Public Property Width As Integer
        Public Property Type As MarginType
        Public Property Mask As UInteger
        Public Property Sensitive As Boolean
    End Class

    Public Class Marker
        Public Const FolderEnd As Integer = 25, FolderOpenMid As Integer = 26, FolderMidTail As Integer = 27,
            FolderTail As Integer = 28, FolderSub As Integer = 29, Folder As Integer = 30, FolderOpen As Integer = 31
        Public Const MaskFolders As UInteger = &HFE000000UI

        Private _fore As Color, _back As Color

        Public Property Symbol As MarkerSymbol

        Public Sub SetForeColor(color As Color)
            _fore = color
        End Sub

        Public Sub SetBackColor(color As Color)
            _back = color
        End Sub
    End Class

    Public Class Scintilla
        Inherits TextBox

        Private ReadOnly _styles As New Dictionary(Of Integer, Style)
        Private ReadOnly _margins As New Dictionary(Of Integer, Margin)
        Private ReadOnly _markers As New Dictionary(Of Integer, Marker)
        Private ReadOnly _properties As New Dictionary(Of String, String)
        Private ReadOnly _keywords As New Dictionary(Of Integer, String)
        Private _selectionBack As Color

        Public Sub New()
            Multiline = True
            AcceptsReturn = True
            AcceptsTab = True
            WordWrap = False
            ScrollBars = ScrollBars.Both
            MaxLength = Integer.MaxValue
            ApplyDefaultStyle()
        End Sub

        Public Property Lexer As Lexer
        Public Property AutomaticFold As AutomaticFold
        Public Property IndentationGuides As IndentView

        Public ReadOnly Property Styles(index As Integer) As Style
            Get
                If Not _styles.ContainsKey(index) Then _styles(index) = New Style(Me, index)
                Return _styles(index)
            End Get
        End Property

        Public ReadOnly Property Margins(index As Integer) As Margin
            Get
                If Not _margins.ContainsKey(index) Then _margins(index) = New Margin()
                Return _margins(index)
            End Get
        End Property

        Public ReadOnly Property Markers(index As Integer) As Marker
            Get
                If Not _markers.ContainsKey(index) Then _markers(index) = New Marker()
                Return _markers(index)
            End Get
        End Property

        ''' <summary>Puts the Default style back to its first values.</summary>
        Public Sub StyleResetDefault()
            ' This resets to this stub's own initial values (Courier New, size 10, black on
            ' white), which need not match ScintillaNET's defaults.
            Styles(Style.Default).CopyFrom(New Style(Me, -1))
        End Sub

        ''' <summary>Copies the Default style into every other style.</summary>
        Public Sub StyleClearAll()
            Dim d = Styles(Style.Default)
            ' Unlike ScintillaNET, which copies Default into every style, this reaches only styles
            ' already fetched through Styles. A style fetched later starts from this stub's
            ' initial values instead.
            For Each s In _styles.Values.ToList()
                If s IsNot d Then s.CopyFrom(d)
            Next
            ApplyDefaultStyle()
        End Sub

        ''' <summary>
        ''' Properties, keywords, the selection colour, margins and marker colours are only stored
        ''' here. Unlike ScintillaNET, they change nothing on screen.
        ''' </summary>
        Public Sub SetProperty(name As String, value As String)
            _properties(name) = value
        End Sub

        Public Sub SetSelectionBackColor(use As Boolean, color As Color)
            _selectionBack = If(use, color, Color.Empty)
        End Sub

        Public Sub SetKeywords([set] As Integer, keywords As String)
            _keywords([set]) = keywords
        End Sub

        Friend Sub ApplyDefaultStyle()
            Dim d = Styles(Style.Default)
            Dim family As FontFamily
            Try
                family = New FontFamily(d.Font)
            Catch ex As ArgumentException
                family = FontFamily.GenericMonospace
            End Try
            Font = New Font(family, Math.Max(1, d.Size))
            BackColor = d.BackColor
            ForeColor = d.ForeColor
        End Sub
    End Class

End Namespace
