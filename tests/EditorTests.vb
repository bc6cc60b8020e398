Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports FastColoredTextBoxNS
Imports Xunit

''' <summary>
''' The tests drive the form through its private newtab, its New menu item, simulated typing and key
''' presses, then read colours and the autocomplete list back from the editor.
''' </summary>
Public Class EditorTests
    ''' <summary>
    ''' Selects the first occurrence of the text, which moves the caret, and reports the colour of
    ''' that selection.
    ''' </summary>
    Private Shared Function ColorAt(tb As FastColoredTextBox, text As String) As Color
        tb.Select(tb.Text.IndexOf(text), text.Length)
        Return tb.SelectionColor
    End Function

    <Fact>
    Sub BatFileIsColouredFromItsDescription()
        Using form = Start()
            CallPrivate(form, "newtab", TempFile(".bat", "echo hello" & vbLf & "rem note"))
            Application.DoEvents()
            Dim tb = form.CurrentTB
            Assert.Equal(Color.Blue.ToArgb(), ColorAt(tb, "echo").ToArgb())
            Assert.Equal(Color.Green.ToArgb(), ColorAt(tb, "rem note").ToArgb())
            Assert.Equal(tb.ForeColor.ToArgb(), ColorAt(tb, "hello").ToArgb())

            CallPrivate(form, "newtab", TempFile(".txt", "echo hello"))
            Application.DoEvents()
            Assert.Equal(form.CurrentTB.ForeColor.ToArgb(), ColorAt(form.CurrentTB, "echo").ToArgb())
        End Using
    End Sub

    Private Shared Function Offered(form As Cody.Form1) As String()
        ' The menu sits in a private field read by reflection; a hidden list counts as offering
        ' nothing even if it still holds items.
        Dim menu = DirectCast(GetType(Cody.Form1).GetField("popupMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), AutocompleteMenu)
        If Not menu.Items.Visible Then Return {}
        Return menu.Items.Items.Cast(Of AutocompleteItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Sub TypedKeywordIsOfferedAndInserted()
        Using form = Start()
            form.NewToolStripMenuItem.PerformClick()
            Dim tb = form.CurrentTB
            Type(tb, "ech")
            ' Compare ignores case, so ech matches all three.
            Assert.Equal({"Echo ", "Echo.", "Echo Off "}, Offered(form))
            Press(tb, Keys.Enter)
            Assert.Equal("Echo ", tb.Text)
            ' The item replaces the three-character fragment, leaving the caret after the five
            ' characters of Echo and its space.
            Assert.Equal(5, tb.SelectionStart)
            Assert.Empty(Offered(form))
        End Using
    End Sub

    <Fact>
    Sub SnippetsFollowTheirRules()
        Using form = Start()
            form.NewToolStripMenuItem.PerformClick()
            Dim tb = form.CurrentTB
            Type(tb, "123AND456")
            Assert.Equal({"123 AND 456"}, Offered(form))
            tb.Text = ""
            Type(tb, "i=2")
            Assert.Equal({"i = 2"}, Offered(form))
            tb.Text = ""
            Type(tb, "12ab")
            Assert.Equal({"12 ab"}, Offered(form))
            tb.Text = ""
            ' Both inputs end in the fragment abc, so what decides between them is the text before
            ' it.
            Type(tb, "if x abc")
            Assert.Empty(Offered(form))
            tb.Text = ""
            Type(tb, "if x } abc")
            Assert.Equal({"[Line break]"}, Offered(form))
            Press(tb, Keys.Enter)
            ' From if x } abc, the space becomes a line break and the caret ends at the end of the
            ' text.
            Assert.Equal("if x }" & Environment.NewLine & "abc", tb.Text)
            Assert.Equal(tb.TextLength, tb.SelectionStart)
        End Using
    End Sub
End Class
