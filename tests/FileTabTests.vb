Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The tests check the empty start-up state, opening, creating and saving tabs, and how a file's
''' extension picks its language.
''' </summary>
Public Class FileTabTests
    <Fact>
    Sub StartShowsMenuToolbarAndNoTab()
        Using form = Start()
            Assert.Equal("Cody [ver]", form.Text)
            Assert.Equal({"New", "Open", "Save"}, form.FileToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            Assert.All({form.ToolStripButton1, form.ToolStripButton2, form.ToolStripButton3}, Sub(b) Assert.NotNull(b.Image))
            ' SelectedItem is Nothing while no tab exists.
            Assert.Null(form.tsFiles.SelectedItem)
            Assert.Null(form.CurrentTB)
        End Using
    End Sub

    <Fact>
    Sub OpenShowsFileInSelectedTabUntilEdited()
        Dim path = TempFile(".BAT", "echo hi")
        Using form = Start()
            CallPrivate(form, "newtab", path)
            Dim tab = form.tsFiles.SelectedItem
            Assert.Equal(IO.Path.GetFileName(path), tab.Title)
            ' The tab's Tag holds the full path while its title holds only the file name; an
            ' untitled tab has Nothing there.
            Assert.Equal(path, tab.Tag)
            Assert.Equal("echo hi", form.CurrentTB.Text)
            Assert.False(form.CurrentTB.IsChanged)
            Type(form.CurrentTB, "x")
            Assert.True(form.CurrentTB.IsChanged)
        End Using
    End Sub

    <Fact>
    Sub NewOpensEmptyUntitledTab()
        Using form = Start()
            form.NewToolStripMenuItem.PerformClick()
            Assert.Equal("[new]", form.tsFiles.SelectedItem.Title)
            Assert.Null(form.tsFiles.SelectedItem.Tag)
            Assert.Equal("", form.CurrentTB.Text)
        End Using
    End Sub

    <Fact>
    Sub SaveWritesEditedTextToTabPath()
        Dim path = TempFile(".txt", "old")
        Using form = Start()
            CallPrivate(form, "newtab", path)
            ' Assigning Text directly still marks the box changed, so the save below has something
            ' to clear.
            form.CurrentTB.Text = "new text"
            form.ToolStripButton3.PerformClick()
            Assert.Equal("new text", File.ReadAllText(path))
            Assert.False(form.CurrentTB.IsChanged)
        End Using
    End Sub

    <Fact>
    Sub SaveWithNoTabDoesNothing()
        Using form = Start()
            form.SaveToolStripMenuItem.PerformClick()
            ' Saving with no tab open must neither throw nor open a tab.
            Assert.Null(form.tsFiles.SelectedItem)
        End Using
    End Sub

    <Fact>
    Sub LanguageFollowsExtensionInAnyCase()
        Using form As New Cody.Form1()
            ' Only the extension counts, whatever the folder or letter case; any other extension
            ' gives N.
            Assert.Equal("bat", CallPrivate(form, "detectlng", "a\run.bat"))
            Assert.Equal("vb", CallPrivate(form, "detectlng", "Mod.vb"))
            Assert.Equal("php", CallPrivate(form, "detectlng", "index.php"))
            Assert.Equal("bat", CallPrivate(form, "detectlng", "RUN.BAT"))
            Assert.Equal("N", CallPrivate(form, "detectlng", "notes.txt"))
            ' The argument is wrapped in an array because a bare Nothing would become the whole
            ' ParamArray, so Invoke would get no argument list instead of one null argument.
            Assert.Equal("N", CallPrivate(form, "detectlng", New Object() {Nothing}))
        End Using
    End Sub
End Class
