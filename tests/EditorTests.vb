Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports FastColoredTextBoxNS
Imports Xunit

Public Class EditorTests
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
End Class
