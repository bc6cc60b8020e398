' Stand-in for FastColoredTextBoxNS's editor, written from Cody's calls alone: a RichTextBox that
' keeps the settings Cody makes and colours its text from a language description file.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Xml

Namespace FastColoredTextBoxNS
    ''' <summary>
    ''' Text lives in the RichTextBox, places map to string indexes by counting newline characters,
    ''' and every text change recolours the whole text from the description rules once the handle
    ''' exists.
    ''' </summary>
    Public Enum Language
        Custom
    End Enum

    Public Class Style
    End Class

    Public Class MarkerStyle
        Inherits Style
        Public ReadOnly Brush As Brush

        Public Sub New(brush As Brush)
            Me.Brush = brush
        End Sub
    End Class

    Public Class FastColoredTextBox
        Inherits RichTextBox
        Implements ISupportInitialize

        Private ReadOnly rules As New List(Of KeyValuePair(Of Regex, Color))
        Private descriptionPath As String
        Private coloring As Boolean

        Public Sub New()
            WordWrap = False
        End Sub

        ''' <summary>
        ''' Apart from IsChanged, these properties are only stored and nothing here reads them; in
        ''' FastColoredTextBox they change editing and drawing, so AutoCompleteBrackets, for one,
        ''' types the closing bracket.
        ''' </summary>
        Public Property AllowSeveralTextStyleDrawing As Boolean
        Public Property AutoCompleteBrackets As Boolean
        Public Property AutoCompleteBracketsList As Char()
        Public Property AutoScrollMinSize As Size
        Public Property BackBrush As Brush
        Public Property CharHeight As Integer
        Public Property CharWidth As Integer
        Public Property DisabledColor As Color
        Public Property IsReplaceMode As Boolean
        Public Property Paddings As Padding
        Public Property Zoom As Integer
        Public Property LeftPadding As Integer
        Public Property Language As Language
        Public Property DelayedTextChangedInterval As Integer
        Public Property DelayedEventsInterval As Integer
        Public Property AutoIndent As Boolean = True
        Public Property AutoIndentCharsPatterns As String
        Public Property AutoIndentExistingLines As Boolean
        Public Property FoldingIndicatorColor As Color
        Public Property LeftBracket As Char
        Public Property LeftBracket2 As Char
        Public Property RightBracket As Char
        Public Property RightBracket2 As Char
        Public Property ToolTipDelay As Integer
        Public Property IsChanged As Boolean

        ''' <summary>
        ''' Reads the styles and rules of a description file: each rule's matches take its style's
        ''' colour. A file that does not exist leaves the text plain.
        ''' </summary>
        Public Property DescriptionFile As String
            Get
                Return descriptionPath
            End Get
            Set(value As String)
                descriptionPath = value
                rules.Clear()
                If Not File.Exists(value) Then Return
                Dim doc As New XmlDocument()
                doc.Load(value)
                Dim colors As New Dictionary(Of String, Color)
                For Each style As XmlElement In doc.DocumentElement.SelectNodes("style")
                    colors(style.GetAttribute("name")) = ColorTranslator.FromHtml(style.GetAttribute("color"))
                Next
                For Each rule As XmlElement In doc.DocumentElement.SelectNodes("rule")
                    Dim options = RegexOptions.None
                    If rule.HasAttribute("options") Then options = [Enum].Parse(GetType(RegexOptions), rule.GetAttribute("options"))
                    rules.Add(New KeyValuePair(Of Regex, Color)(New Regex(rule.InnerText, options), colors(rule.GetAttribute("style"))))
                Next
                Recolor()
            End Set
        End Property

        ''' <summary>Accepted and not drawn: this editor shows only the description file's colours.</summary>
        Public Sub AddStyle(style As Style)
        End Sub

        ''' <summary>
        ''' Setting Text fires OnTextChanged and so leaves IsChanged true, whereas
        ''' FastColoredTextBox's OpenFile clears IsChanged after loading.
        ''' </summary>
        Public Sub OpenFile(fileName As String)
            Text = File.ReadAllText(fileName)
        End Sub

        ''' <summary>Gives the caret's line the indentation of the line above.</summary>
        Public Sub DoAutoIndent()
            Dim caret = IndexToPlace(SelectionStart)
            If caret.iLine = 0 Then Return
            Dim lines = Text.Split(ChrW(10))
            Dim indent = Regex.Match(lines(caret.iLine - 1), "^[ \t]*").Value
            Dim own = Regex.Match(lines(caret.iLine), "^[ \t]*").Value
            Dim lineStart = SelectionStart - caret.iChar
            [Select](lineStart, own.Length)
            SelectedText = indent
            [Select](lineStart + indent.Length + Math.Max(0, caret.iChar - own.Length), 0)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Function PlaceToIndex(place As Place) As Integer
            Dim index = 0
            For line = 1 To place.iLine
                index = Text.IndexOf(ChrW(10), index) + 1
            Next
            Return index + place.iChar
        End Function

        Friend Function IndexToPlace(index As Integer) As Place
            Dim before = Text.Substring(0, index)
            Return New Place(index - before.LastIndexOf(ChrW(10)) - 1, before.Split(ChrW(10)).Length - 1)
        End Function

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Recolor()
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            If coloring Then Return
            IsChanged = True
            Recolor()
            MyBase.OnTextChanged(e)
        End Sub

        ' A RichTextBox under Mono drops colours set before its handle exists.
        Private Sub Recolor()
            If rules.Count = 0 OrElse Not IsHandleCreated Then Return
            coloring = True
            Dim start = SelectionStart, length = SelectionLength
            SelectAll()
            SelectionColor = ForeColor
            For Each rule In rules
                For Each m As Match In rule.Key.Matches(Text)
                    [Select](m.Index, m.Length)
                    SelectionColor = rule.Value
                Next
            Next
            [Select](start, length)
            coloring = False
        End Sub
    End Class
End Namespace
