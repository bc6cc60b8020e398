Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class FileTabTests
    <Fact>
    Sub StartShowsMenuToolbarAndNoTab()
        Using form = Start()
            Assert.Equal("Cody [ver]", form.Text)
            Assert.Equal({"New", "Open", "Save"}, form.FileToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            Assert.All({form.ToolStripButton1, form.ToolStripButton2, form.ToolStripButton3}, Sub(b) Assert.NotNull(b.Image))
            Assert.Null(form.tsFiles.SelectedItem)
            Assert.Null(form.CurrentTB)
        End Using
    End Sub
End Class
