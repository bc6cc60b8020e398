' Runs a tabbed code editor. Each New or Open action calls newtab, which builds a
' FastColoredTextBox with bracket, indent and autocomplete settings. newtab also picks a language
' key from the file extension through detectlng, which points the box at a matching XML
' description file beside the executable, and wraps the box in a tab of tsFiles. The tab's Tag
' carries the file path (Nothing for a new tab), and CurrentTB resolves the selected tab back to
' its editor, which the save handler uses to write the text out. Autocomplete items come from the
' keywords array plus the nested snippet classes, loaded by BuildAutocompleteMenu into the menu
' that newtab attaches to the latest editor.
Imports System
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports FarsiLibrary.Win
Imports System.Windows.Forms
Imports System.IO
Imports FastColoredTextBoxNS

Partial Public Class Form1
    ''' <summary>
    ''' Language key of the most recently created tab, as returned by detectlng; every call to
    ''' newtab overwrites it, so it does not follow the selected tab.
    ''' </summary>
    Public lng As String
    Public Class BookmarkInfo
        Public iBookmark As Integer
        Public tb As FastColoredTextBox
    End Class
    Public Class TbInfo
    End Class
    Private lastNavigatedDateTime As DateTime = DateTime.Now

    Private tbFindChanged As Boolean = False
    ''' <summary>
    ''' Menu of the editor created last; newtab replaces it with each new tab, and
    ''' BuildAutocompleteMenu fills whichever menu it holds at that moment.
    ''' </summary>
    Private popupMenu As AutocompleteMenu
    ''' <summary>
    ''' Maps the selected tab to its editor by taking the tab's first child control, which newtab
    ''' makes the FastColoredTextBox; yields Nothing when no tab is selected or that control is not
    ''' an editor. Setting it selects the tab that hosts the given editor and focuses it, so the
    ''' value must already sit inside a FATabStripItem.
    ''' </summary>
    Public Property CurrentTB() As FastColoredTextBox
        Get
            If tsFiles.SelectedItem Is Nothing Then
                Return Nothing
            End If
            Return TryCast(tsFiles.SelectedItem.Controls(0), FastColoredTextBox)
        End Get
        Set(value As FastColoredTextBox)
            tsFiles.SelectedItem = TryCast(value.Parent, FATabStripItem)
            value.Focus()

        End Set
    End Property
    ''' <summary>
    ''' Words offered by the autocomplete menu, each becoming one item with image index 2. Entries
    ''' with a trailing space insert that space along with the word, while entries without one, such
    ''' as "Color" or "ENDLOCAL", insert the word alone.
    ''' </summary>
    Private keywords() As String = {"Program Files", "Delete", "msconfig", "documents", "videos",
        "downloads", "recent", "logoff", "hdwwiz", "netplwiz", "scdlt", "calc", "printui",
        "charmap", "cmd", "control", "dxdiag", "cleanmgr", "dfrgui", "magnify", "mmc", "notepad",
        "osk", "regedt32", "taskmgr", "powershell", "winver", "write", "regedit", "Pause>nul", "%ERRORLEVEL%",
        "%myfiles%", "%result%",
                    "Lpt ",
                    "Con ",
                    "Com ",
                    "Loadfix ",
                    "Loadhigh ",
                    "Country ",
                    "Ctty ",
                    "Nul ",
                    "Errorlevel ",
                    "Cmdextversion ",
                    "%n ",
                    "%n% ",
                    "%~n ",
                    "%~fn ",
                    "%~dn ",
                    "%~pn ",
                    "%~nn ",
                    "%~xn ",
                    "%~sn ",
                    "%~an ",
                    "%~tn ",
                    "%~zn ",
                    "%~$PATH:n ",
                    "%~dpn ",
                    "%~nxn ",
                    "%ALLUSERSPROFILE% ",
                    "%APPDATA% ",
                    "%CommonProgramFiles% ",
                    "%COMPUTERNAME% ",
                    "%ComSpec% ",
                    "%FP_NO_HOST_CHECK% ",
                    "%HOMEDRIVE% ",
                    "%HOMEPATH% ",
                    "%LOCALAPPDATA% ",
                    "%LOGONSERVER% ",
                    "%NUMBER_OF_PROCESSORS% ",
                    "%OS% ",
                    "%Path% ",
                    "%PATHEXT% ",
                    "%PROCESSOR_ARCHITECTURE% ",
                    "%PROCESSOR_IDENTIFIER% ",
                    "%PROCESSOR_LEVEL% ",
                    "%PROCESSOR_REVISION% ",
                    "%ProgramData% ",
                    "%ProgramFiles% ",
                    "%PROMPT% ",
                    "%PSModulePath% ",
                    "%PUBLIC% ",
                    "%SESSIONNAME% ",
                    "%SystemDrive% ",
                    "%SystemRoot% ",
                    "%TEMP% ",
                    "%TMP% ",
                    "%USERDOMAIN% ",
                    "%USERDOMAIN_ROAMINGPROFILE% ",
                    "%USERNAME% ",
                    "%USERPROFILE% ",
                    "%windir% ",
                    "%DATE% ",
                    "%TIME% ",
                    "%RANDOM% ",
                    "%CMDEXTVERSION% ",
                    "%CMDCMDLINE% ",
                    "eol=",
                    "tokens=",
                    "delims=",
                    "usebackq ",
                    "skip=",
                    "EQU ",
                    "NEQ ",
                    "LSS ",
                    "LEQ ",
                    "GTR ",
                    "GEQ ",
                    "MIN ",
                    "MAX ",
                    "SEPARATE ",
                    "SHARED ",
                    "LOW ",
                    "NORMAL ",
                    "HIGH ",
                    "REALTIME ",
                    "ABOVENORMAL ",
                    "BELOWNORMAL ",
                    "NODE ",
                    "AFFINITY ",
                    "PRINT ",
                    "Assoc ",
                    "Attrib ",
                    "Bcdedit ",
                    "Cacls ",
                    "Cd ",
                    "Chcp ",
                    "Chdir ",
                    "Chkdsk ",
                    "Chkntfs ",
                    "Cmd ",
                    "Comp ",
                    "Compact ",
                    "Convert ",
                    "Copy ",
                    "Date ",
                    "Del ",
                    "Dir ",
                    "Diskcopy ",
                    "Diskpart ",
                    "Doskey ",
                    "Driverquery ",
                    "Else ",
                    "Erase ",
                    "Exist ",
                    "Fc ",
                    "Find ",
                    "Findstr ",
                    "For ",
                    "Format ",
                    "Fsutil ",
                    "Ftype ",
                    "Gpresult ",
                    "Graftabl ",
                    "Icacls ",
                    "If ",
                    "Defined ",
                    "Not ",
                    "Md ",
                    "Mkdir ",
                    "Mklink ",
                    "Mode ",
                    "More ",
                    "Move ",
                    "Openfiles ",
                    "Pushd ",
                    "Rd ",
                    "Recover ",
                    "Ren ",
                    "Rename ",
                    "Replace ",
                    "Remdir ",
                    "Robocopy ",
                    "Sc ",
                    "Schtasks ",
                    "Shift ",
                    "Shutdown ",
                    "Sort ",
                    "Start ",
                    "Subst ",
                    "SystemInfo ",
                    "TaskList ",
                    "TaskKill ",
                    "Time ",
                    "Tree ",
                    "Type ",
                    "Ver ",
                    "Verify ",
                    "Vol ",
                    "Wmic ",
                    "Xcopy ",
                    "Title ",
                    "Rem ",
                    "If Exist ",
                    "If Not Exist ",
                    "Label ",
                    "Help ",
                    "Goto ",
                    "@Echo ",
                    "Off ",
                    "@Title ",
                    "Cls ",
                    "Break ",
                    "Call ",
                    "Color",
                    "Echo ",
                    "Echo.",
                    "On ",
                    "Exit ",
                    "Echo Off ",
                    "ENABLEEXTENSIONS ",
                    "ENABLEDELAYEDEXPANSION ",
                    "ENDLOCAL",
                    "ERRORLEVEL ",
                    "Path ",
                    "Pause ",
                    "Popd ",
                    "Prompt ",
                    "Set = ",
                    "Set /A = ",
                    "Set /P = ",
                    "SETLOCAL ",
                    "SETLOCAL ENABLEEXTENSIONS ",
                    "SETLOCAL ENABLEDELAYEDEXPANSION ",
            "Add",
            "BrowseFiles",
            "BrowseFolder",
            "CenterSelf",
            "ChangeColor",
            "ClearColor",
            "CloseWindow",
            "CursorHide",
            "CursorShow",
            "Divide",
            "FastCMD",
            "GenRandom",
            "GetInput",
            "GetLength",
            "GetMasked",
            "GetPercent",
            "GreaterThan",
            "HideSelf",
            "HideWindow",
            "LaunchSilent",
            "LessThan",
            "LimitDecimal",
            "Locate",
            "LocateAt",
            "MakeInteger",
            "MakeLower",
            "MakeUpper",
            "MouseCMD",
            "Multiply",
            "PaintBoxAt",
            "PaintScreen",
            "PrintBox",
            "PrintBoxAt",
            "PrintCenter",
            "PrintColor",
            "PrintColorAt",
            "PrintReturn",
            "PrintSpace",
            "ShadeBoxAt",
            "ShowSelf",
            "ShowWindow",
            "Subtract",
            "Wait"}
    Public Sub New()
        On Error Resume Next
        InitializeComponent()


    End Sub

    ''' <summary>
    ''' Builds the item list for popupMenu: one plain item per keyword, then the two space-inserting
    ''' snippets and the line-break snippet. It must run after popupMenu is assigned for the new
    ''' editor, as newtab does.
    ''' </summary>
    Private Sub BuildAutocompleteMenu()
        On Error Resume Next
        Dim items As New List(Of AutocompleteItem)()

        For Each item As String In keywords
            items.Add(New AutocompleteItem(item) With {.ImageIndex = 2})
        Next
        items.Add(New InsertSpaceSnippet())

        ' Second spacing pattern: a word, a run of operator characters, then a word, so "i=2"
        ' becomes "i = 2" and "a<=b" becomes "a <= b".
        items.Add(New InsertSpaceSnippet("^(\w+)([=<>!:]+)(\w+)$"))

        items.Add(New InsertEnterSnippet())


        popupMenu.Items.SetAutocompleteItems(items)


    End Sub


    ''' <summary>
    ''' Inserts enter after code block
    ''' </summary>
    Private Class InsertEnterSnippet
        Inherits AutocompleteItem
        ''' <summary>
        ''' Position just after the '}' found by Compare; GetTextForReplace reads it, so Compare
        ''' must have run for the same fragment first.
        ''' </summary>
        Private enterPlace As Place = Place.Empty

        Public Sub New()
            MyBase.New("[Line break]")
        End Sub

        ''' <summary>
        ''' Walks left from the typed fragment along the current line until column 0. The first
        ''' position whose preceding character is '}' is stored in enterPlace and makes the item
        ''' visible; with no '}' before the fragment on that line, the item stays hidden.
        ''' </summary>
        Public Overrides Function Compare(fragmentText As String) As CompareResult
            On Error Resume Next
            Dim r = Parent.Fragment.Clone()
            While r.Start.iChar > 0
                If r.CharBeforeStart = "}"c Then
                    enterPlace = r.Start
                    Return CompareResult.Visible
                End If
                r.GoLeftThroughFolded()
            End While

            Return CompareResult.Hidden
        End Function

        ''' <summary>
        ''' Stretches the menu's own fragment back to the remembered '}' position so the replacement
        ''' covers everything typed after the brace. Returning a line break plus that text moves it
        ''' onto a new line, e.g. for "}foo" with fragment "foo", the inserted text is a newline
        ''' followed by "foo".
        ''' </summary>
        Public Overrides Function GetTextForReplace() As String
            On Error Resume Next
            'find start of line
            Dim r = Parent.Fragment
            ' End is saved and written back after Start moves, so the range keeps its original
            ' right edge.
            Dim oldEnd As Place
            oldEnd = r.[End]
            r.Start = enterPlace
            r.[End] = oldEnd
            'add line break
            Return Environment.NewLine + r.Text
        End Function

        ''' <summary>
        ''' After the base item inserts the text, the new line is re-indented when the editor has
        ''' auto-indent on.
        ''' </summary>
        Public Overrides Sub OnSelected(popupMenu As AutocompleteMenu, e As SelectedEventArgs)
            On Error Resume Next
            MyBase.OnSelected(popupMenu, e)

            If Parent.Fragment.tb.AutoIndent Then Parent.Fragment.tb.DoAutoIndent()
        End Sub

        Public Overrides Property ToolTipTitle() As String
            Get
                Return "Insert line break after '}'"
            End Get
            Set
            End Set
        End Property
    End Class
    ''' <summary>
    ''' This item appears when any word is typed
    ''' </summary>
    Private Class DeclarationSnippet
        Inherits SnippetAutocompleteItem
        Public Sub New(snippet As String)
            MyBase.New(snippet)
        End Sub

        ''' <summary>
        ''' Escapes the typed text so characters like '.' or '(' match literally, then shows the
        ''' snippet when that text begins any word of the snippet, ignoring case; for a snippet "Set
        ''' /A = ", typing "se" or "a" shows it.
        ''' </summary>
        Public Overrides Function Compare(fragmentText As String) As CompareResult
            On Error Resume Next
            Dim pattern As String = Regex.Escape(fragmentText)
            If Regex.IsMatch(Me.Text, "\b" + pattern, RegexOptions.IgnoreCase) Then Return CompareResult.Visible
            Return CompareResult.Hidden
        End Function
    End Class

    ''' <summary>
    ''' Divides numbers and words: "123AND456" -> "123 AND 456"
    ''' Or "i=2" -> "i = 2"
    ''' </summary>
    Private Class InsertSpaceSnippet
        Inherits AutocompleteItem
        ''' <summary>
        ''' Regex with three groups (leading, middle, trailing part); InsertSpaces puts single
        ''' spaces between them.
        ''' </summary>
        Private pattern As String

        Public Sub New(pattern As String)
            MyBase.New("")
            Me.pattern = pattern
        End Sub

        ''' <summary>
        ''' Default pattern: digits, then letters or underscores, then optional digits, matching
        ''' e.g. "123AND456" or "10px".
        ''' </summary>
        Public Sub New()
            Me.New("^(\d+)([a-zA-Z_]+)(\d*)$")
        End Sub

        ''' <summary>
        ''' Shows the item only when the fragment matches the pattern and spacing actually changes
        ''' it. Text is rewritten to the spaced form on each match, so the menu displays and inserts
        ''' that form.
        ''' </summary>
        Public Overrides Function Compare(fragmentText As String) As CompareResult
            On Error Resume Next
            If Regex.IsMatch(fragmentText, pattern) Then
                Text = InsertSpaces(fragmentText)
                If Text <> fragmentText Then
                    Return CompareResult.Visible
                End If
            End If
            Return CompareResult.Hidden
        End Function

        Public Function InsertSpaces(fragment As String) As String
            On Error Resume Next
            Dim m = Regex.Match(fragment, pattern)
            If m Is Nothing Then
                Return fragment
            End If
            ' With both outer groups empty there is nothing to separate, so the fragment comes
            ' back unchanged and Compare hides the item.
            If m.Groups(1).Value = "" AndAlso m.Groups(3).Value = "" Then
                Return fragment
            End If
            ' Trim drops the space left by an empty group: "12abc" splits into "12", "abc" and "",
            ' giving "12 abc" rather than "12 abc ".
            Return (m.Groups(1).Value + " " + m.Groups(2).Value + " " + m.Groups(3).Value).Trim()
        End Function

        ''' <summary>
        ''' The tooltip shows the spaced text that Compare last stored.
        ''' </summary>
        Public Overrides Property ToolTipTitle() As String
            Get
                Return Text
            End Get
            Set
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Creates and configures one editor, sets up its autocomplete menu and language description,
    ''' loads the file if a path is given, and adds it as the selected tab. A Nothing filename
    ''' yields an empty tab titled "[new]" whose Tag stays Nothing, which the save handler treats as
    ''' needing a path.
    ''' </summary>
    Private Sub newtab(filename As String)
        Dim newTb As New FastColoredTextBox()

        newTb.AllowDrop = False

        newTb.Font = New Font(System.Drawing.FontFamily.GenericMonospace, 11.5F)

        newTb.Dock = DockStyle.Fill
        newTb.LeftPadding = 0

        newTb.Language = Language.Custom

        ' Registers a marker style with a gray brush at alpha 50 of 255, so marked text gets only
        ' a faint tint.
        newTb.AddStyle(New MarkerStyle(New SolidBrush(Color.FromArgb(50, Color.Gray))))
        'create tab
        Dim tab As New FATabStripItem(If(filename IsNot Nothing, Path.GetFileName(filename), "[new]"), newTb)
        ' Full path kept on the tab; the save handler writes to it.
        tab.Tag = filename
        newTb.BorderStyle = BorderStyle.None

        ' Delayed events fire once typing pauses: text-changed handling after 3000 ms and the
        ' other delayed events after 1000 ms.
        newTb.DelayedTextChangedInterval = 3000
        newTb.DelayedEventsInterval = 1000

        newTb.AutoCompleteBrackets = True
        ' During auto-indent, aligns the '=' of assignment lines ending in ';', such as "x = 1;",
        ' across neighbouring lines.
        newTb.AutoIndentCharsPatterns = "^\s*[\w\.]+\s*(?<range>=)\s*(?<range>[^;]+);"

        newTb.AutoIndentExistingLines = True

        newTb.FoldingIndicatorColor = Color.Green


        ' Round and curly brackets form the two pairs the editor matches against each other.
        newTb.LeftBracket = "("c
        newTb.LeftBracket2 = "{"c
        newTb.RightBracket = ")"c
        newTb.RightBracket2 = "}"c
        newTb.ToolTipDelay = 100
        ' A fresh menu is bound to this editor and replaces the field's previous value, so
        ' BuildAutocompleteMenu must follow it.
        popupMenu = New AutocompleteMenu(newTb)
        BuildAutocompleteMenu()


        ' The language key names the description file next to the executable, e.g.
        ' StartupPath\bat.xml for a .bat file; unknown extensions and new tabs both give N.xml.
        lng = detectlng(filename)
        MsgBox(lng)
        Dim xmlPath As String = Application.StartupPath + "\" + lng + ".xml"
        MsgBox(xmlPath)
        newTb.DescriptionFile = xmlPath
        ' Undo history is cleared after loading so the loaded text cannot be undone back to an
        ' empty box, and IsChanged is reset so the tab starts out unmodified.
        If filename IsNot Nothing Then newTb.OpenFile(filename)
        newTb.ClearUndo()
        ' Each editor carries its own TbInfo instance in Tag.
        newTb.Tag = New TbInfo()
        newTb.IsChanged = False
        tsFiles.AddTab(tab)
        tsFiles.SelectedItem = tab
        newTb.Focus()

    End Sub

    ''' <summary>
    ''' Opens the chosen file in a new tab; cancelling the dialog does nothing.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            newtab(OpenFileDialog1.FileName)
        End If


    End Sub

    ''' <summary>
    ''' Toolbar counterpart of the Open menu item, with the same dialog and tab creation.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            newtab(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Both the menu item and ToolStripButton1 open an empty, untitled tab.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewToolStripMenuItem.Click, ToolStripButton1.Click
        newtab(Nothing)
    End Sub

    ''' <summary>
    ''' Writes the current tab's text to the path in its Tag; a "[new]" tab asks for one first.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveToolStripMenuItem.Click, ToolStripButton3.Click
        If CurrentTB Is Nothing Then Return
        Dim tab As FATabStripItem = tsFiles.SelectedItem
        ' Cancelling the dialog leaves Tag at Nothing and the title at "[new]", so the next save
        ' asks again; once a path is stored, later saves write there without asking.
        If tab.Tag Is Nothing Then
            If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Return
            tab.Tag = SaveFileDialog1.FileName
            tab.Title = Path.GetFileName(SaveFileDialog1.FileName)
        End If
        ' WriteAllText replaces any existing file content; IsChanged is cleared only after the
        ' write returns, so a failing write throws before the tab is marked saved.
        File.WriteAllText(tab.Tag, CurrentTB.Text)
        CurrentTB.IsChanged = False
    End Sub

    ''' <summary>
    ''' The extension comparison ignores case, so ".BAT" or ".Vb" find their language too.
    ''' </summary>
    Private Function detectlng(filename As String)
        Dim ext As String
        ' A Nothing path gives a Nothing extension, which VB string comparison treats as empty, so
        ' new tabs land in the "N" branch like unknown extensions.
        ext = LCase(System.IO.Path.GetExtension(filename))
        If ext = ".bat" Then
            Return "bat"
        ElseIf ext = ".vb" Then
            Return "vb"
        ElseIf ext = ".php" Then
            Return "php"

        Else
            ' Fallback key for all other extensions; newtab still builds a description file path
            ' from it.
            Return "N"

        End If
    End Function
End Class
