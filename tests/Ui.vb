Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports FastColoredTextBoxNS

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' Drives Form1 as the program joins it: newtab's message boxes are closed as a user would.
Module Ui
    ' Under dotnet test the startup folder newtab reads description files from is the test
    ' host's, so the ones the build puts beside Cody.exe are put there too.
    Function Start() As Cody.Form1
        For Each description In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.xml")
            File.Copy(description, Path.Combine(Application.StartupPath, Path.GetFileName(description)), True)
        Next
        Dim form As New Cody.Form1()
        form.Show()
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        AddHandler form.Disposed, Sub() closer.Dispose()
        Return form
    End Function

    Function CallPrivate(form As Cody.Form1, name As String, ParamArray args() As Object) As Object
        Return GetType(Cody.Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Function

    Function TempFile(extension As String, text As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") + extension)
        File.WriteAllText(path, text)
        Return path
    End Function

    Sub Type(tb As FastColoredTextBox, text As String)
        tb.SelectedText = text
        Application.DoEvents()
    End Sub

    Sub Press(tb As FastColoredTextBox, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tb, {New KeyEventArgs(key)})
    End Sub
End Module
