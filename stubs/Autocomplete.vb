' Stand-in for FastColoredTextBoxNS's autocomplete menu and text ranges, written from Cody's calls
' alone: a list shown at the caret of the fragment's matching items.
Imports System.Drawing
Imports System.Windows.Forms

Namespace FastColoredTextBoxNS
    ''' <summary>
    ''' The menu rebuilds its list from each item's Compare on every text change and lets the chosen
    ''' item's OnSelected write the replacement over Fragment.
    ''' </summary>
    Public Structure Place
        Public Shared ReadOnly Empty As New Place(0, 0)
        Public iChar As Integer
        Public iLine As Integer

        Public Sub New(iChar As Integer, iLine As Integer)
            Me.iChar = iChar
            Me.iLine = iLine
        End Sub
    End Structure

    Public Class Range
        Public ReadOnly tb As FastColoredTextBox
        Private _start As Place
        Public [End] As Place

        ''' <summary>Setting the start collapses the range onto it.</summary>
        Public Property Start As Place
            Get
                Return _start
            End Get
            Set(value As Place)
                _start = value
                [End] = value
            End Set
        End Property

        Public Sub New(tb As FastColoredTextBox, start As Place, [end] As Place)
            Me.tb = tb
            Me.Start = start
            Me.End = [end]
        End Sub

        Public Function Clone() As Range
            Return DirectCast(MemberwiseClone(), Range)
        End Function

        Public ReadOnly Property CharBeforeStart As Char
            Get
                If Start.iChar = 0 Then Return ChrW(10)
                Return tb.Text(tb.PlaceToIndex(Start) - 1)
            End Get
        End Property

        ''' <summary>Moves the start one character left; this editor has no folding.</summary>
        Public Sub GoLeftThroughFolded()
            _start.iChar -= 1
        End Sub

        Public ReadOnly Property Text As String
            Get
                Dim first = tb.PlaceToIndex(Start)
                Return tb.Text.Substring(first, tb.PlaceToIndex([End]) - first)
            End Get
        End Property
    End Class

    Public Enum CompareResult
        Hidden
        Visible
    End Enum

    Public Class SelectedEventArgs
        Inherits EventArgs
    End Class

    Public Class AutocompleteItem
        Public Property Text As String
        Public Property ImageIndex As Integer = -1
        Public Property Parent As AutocompleteMenu
        Public Overridable Property ToolTipTitle As String

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        ''' <summary>Visible when Text starts with the fragment, ignoring case, and is not equal to it.</summary>
        Public Overridable Function Compare(fragmentText As String) As CompareResult
            If Text.StartsWith(fragmentText, StringComparison.OrdinalIgnoreCase) AndAlso
                Not Text.Equals(fragmentText, StringComparison.OrdinalIgnoreCase) Then Return CompareResult.Visible
            Return CompareResult.Hidden
        End Function

        Public Overridable Function GetTextForReplace() As String
            Return Text
        End Function

        ''' <summary>Puts GetTextForReplace() in place of the fragment, as that call left it.</summary>
        Public Overridable Sub OnSelected(popupMenu As AutocompleteMenu, e As SelectedEventArgs)
            Dim replacement = GetTextForReplace()
            Dim fragment = Parent.Fragment
            Dim first = fragment.tb.PlaceToIndex(fragment.Start)
            fragment.tb.Select(first, fragment.tb.PlaceToIndex(fragment.End) - first)
            fragment.tb.SelectedText = replacement
        End Sub
    End Class

    Public Class SnippetAutocompleteItem
        Inherits AutocompleteItem

        ''' <summary>
        ''' The snippet is kept as given; FastColoredTextBox's own class also sets a tooltip and,
        ''' once chosen, moves the caret to the snippet's ^ mark.
        ''' </summary>
        Public Sub New(snippet As String)
            MyBase.New(snippet)
        End Sub
    End Class

    Public Class AutocompleteListView
        Inherits ListBox
        Friend allItems As New List(Of AutocompleteItem)

        ''' <summary>Replaces the whole item list.</summary>
        Public Sub SetAutocompleteItems(items As IEnumerable(Of AutocompleteItem))
            allItems = New List(Of AutocompleteItem)(items)
        End Sub
    End Class

    ''' <summary>
    ''' As the user types, offers the items whose Compare accepts the run of non-blank characters
    ''' left of the caret; Up, Down, Enter and Escape steer it while the text box keeps the keyboard.
    ''' </summary>
    Public Class AutocompleteMenu
        Public ReadOnly Items As New AutocompleteListView With {.TabStop = False, .Visible = False, .Width = 220, .DisplayMember = "Text"}
        Public Fragment As Range
        Private ReadOnly tb As FastColoredTextBox
        Private ReadOnly tip As New ToolTip()
        Private selecting As Boolean

        Public Sub New(tb As FastColoredTextBox)
            Me.tb = tb
            AddHandler tb.TextChanged, AddressOf Reopen
            AddHandler tb.KeyDown, AddressOf Steer
            AddHandler Items.Click, Sub() Choose()
            AddHandler Items.SelectedIndexChanged, AddressOf ShowTip
        End Sub

        ''' <summary>
        ''' The fragment here is all the non-blank characters left of the caret, and the list opens
        ''' at once from one character; FastColoredTextBox's menu by default takes word characters
        ''' and dots, needs two of them and waits a short interval.
        ''' </summary>
        Private Sub Reopen(sender As Object, e As EventArgs)
            If selecting Then Return
            Dim caret = tb.IndexToPlace(tb.SelectionStart)
            Dim line = tb.Text.Substring(tb.SelectionStart - caret.iChar, caret.iChar)
            Dim fragmentText = line.Substring(line.LastIndexOfAny({" "c, ChrW(9)}) + 1)
            Fragment = New Range(tb, New Place(caret.iChar - fragmentText.Length, caret.iLine), caret)
            Items.Items.Clear()
            If fragmentText <> "" Then
                For Each item In Items.allItems
                    item.Parent = Me
                    If item.Compare(fragmentText) = CompareResult.Visible Then Items.Items.Add(item)
                Next
            End If
            If Items.Items.Count = 0 Then
                Close()
                Return
            End If
            Dim host = tb.FindForm()
            If Items.Parent IsNot host Then host.Controls.Add(Items)
            Dim at = tb.GetPositionFromCharIndex(tb.SelectionStart)
            Items.Location = host.PointToClient(tb.PointToScreen(New Point(at.X, at.Y + tb.Font.Height)))
            Items.Height = Math.Min(Items.Items.Count, 10) * Items.ItemHeight + 4
            Items.Visible = True
            Items.BringToFront()
            Items.SelectedIndex = 0
        End Sub

        Private Sub Steer(sender As Object, e As KeyEventArgs)
            If Not Items.Visible Then Return
            Select Case e.KeyCode
                Case Keys.Down
                    Items.SelectedIndex = Math.Min(Items.SelectedIndex + 1, Items.Items.Count - 1)
                Case Keys.Up
                    Items.SelectedIndex = Math.Max(Items.SelectedIndex - 1, 0)
                Case Keys.Enter
                    Choose()
                Case Keys.Escape
                    Close()
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        Private Sub Choose()
            Dim item As AutocompleteItem = Items.SelectedItem
            If item Is Nothing Then Return
            selecting = True
            item.OnSelected(Me, New SelectedEventArgs())
            selecting = False
            Close()
            tb.Focus()
        End Sub

        Private Sub Close()
            Items.Visible = False
            tip.Hide(Items)
        End Sub

        Private Sub ShowTip(sender As Object, e As EventArgs)
            Dim item As AutocompleteItem = Items.SelectedItem
            If item Is Nothing OrElse String.IsNullOrEmpty(item.ToolTipTitle) Then
                tip.Hide(Items)
            Else
                tip.Show(item.ToolTipTitle, Items, Items.Width + 2, 0)
            End If
        End Sub
    End Class
End Namespace
