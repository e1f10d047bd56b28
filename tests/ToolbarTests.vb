''' <summary>
''' Exercises the toolbar form through the Bar module's helpers. Each test opens a bar on a chosen
''' side with a chosen links folder, then drives it with menu clicks, reflected input events or real
''' pointer and key input. It checks the bar's bounds, its icons, its menu state, and what xdg-open
''' and the modal windows were handed. Most tests run in-process inside Using, so disposing the bar
''' also stops its answer timer. Tests that need a restart or an exit instead launch Dock.exe as a
''' child with StartDock and steer it with Pick through xdotool. All tests share My.Settings, Said,
''' Answers and the PATH variable, so each one sets what it needs before Open.
''' </summary>
Public Class ToolbarTests

    <Fact>
    Public Sub StartsOnTheSavedSide()
        ' The right bar keeps a 2-pixel strip on screen, so on a 1920-wide display it sits at Left
        ' 1918, is 40 wide and spans the working-area height.
        Using Bar = Open("Right", Folder())
            Assert.Equal(New Rectangle(Width - 2, 0, 40, Screen.PrimaryScreen.WorkingArea.Height), Bar.Bounds)
            Assert.True(Item(Bar, "cmsRightDock").Checked)
            Assert.False(Item(Bar, "cmsLeftDock").Checked)
        End Using
        Using Bar = Open("Left", Folder())
            ' On the left side the resting position is -48.
            Assert.Equal(-48, Bar.Left)
            Assert.True(Item(Bar, "cmsLeftDock").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub FirstStartAsksForTheFolderThenShowsTheDesktop()
        Directory.CreateDirectory(Desktop)
        File.WriteAllText(Path.Combine(Desktop, "notes.txt"), "")
        ' An empty path starts the first-run flow; with Answers empty, the timer closes the folder
        ' dialog and then the message, and the bar falls back to the Desktop.
        Using Bar = Open("Right", "")
            ' The folder dialog has no message text, so its entry is just the caption followed by
            ' a colon and a space.
            Assert.Equal({"Browse For Folder: ", "DockBar: Showing Icons from desktop."}, Said)
            Assert.Equal(Desktop, My.Settings.Path)
            Assert.Equal({Path.Combine(Desktop, "notes.txt")}, Paths(Bar))
        End Using
    End Sub

    <Fact>
    Public Sub LoadsOneIconPerLinkFile()
        ' Thumbs.db is created here but must not get an icon.
        Dim Links = Folder("a.txt", "b c.txt", "Thumbs.db")
        Using Bar = Open("Right", Links)
            Assert.Equal({Path.Combine(Links, "a.txt"), Path.Combine(Links, "b c.txt")}, Paths(Bar))
            ' Icons are 24 pixels square at x 5, and each one is 36 pixels below the last, so the
            ' tops are 5, 41 and so on.
            Assert.Equal({New Rectangle(5, 5, 24, 24), New Rectangle(5, 41, 24, 24)}, Icons(Bar).Select(Function(p) p.Bounds))
        End Using
    End Sub

    <Fact>
    Public Sub SkipsDesktopIniAndStopsAtTheBottom()
        ' Forty files, 10.txt through 49.txt, are more than one bar can hold; Desktop.ini is added
        ' as well.
        Dim Links = Folder(Enumerable.Range(10, 40).Select(Function(n) n & ".txt").Concat({"Desktop.ini"}).ToArray())
        Using Bar = Open("Right", Links)
            Dim Last = Icons(Bar).Last()
            ' The last icon's bottom is 29+36k, so this requires 34+36k ≤ Height < 70+36k: it
            ' still fits with its 5-pixel margin, but one more icon would not.
            Assert.True(Last.Bottom + 5 <= Bar.Height AndAlso Last.Bottom + 5 + 36 > Bar.Height)
            Assert.DoesNotContain(Path.Combine(Links, "Desktop.ini"), Paths(Bar))
        End Using
    End Sub

    <Fact>
    Public Sub SlidesInAtTheEdgeAndOutWhenTheCursorLeaves()
        For Each Side In {"Right", "Left"}
            Dim Links = Folder("a.txt")
            Using Bar = Open(Side, Links)
                ' The shown position is Width-40 on the right and 0 on the left.
                Dim Shown = If(Side = "Right", Width - 40, 0)
                ' The file is added while the bar is hidden, so the second icon can only come from
                ' a reload when the bar slides in.
                File.WriteAllText(Path.Combine(Links, "new.txt"), "")
                Cursor.Position = New Point(If(Side = "Right", Width - 1, 0), 300)
                Assert.True(WaitFor(Function() Bar.Left = Shown), Side & " did not appear")
                Assert.True(WaitFor(Function() Paths(Bar).Length = 2, 2), Side & " did not reload")
                Cursor.Position = New Point(Width \ 2, 300)
                Assert.True(WaitFor(Function() Bar.Right <= 0 OrElse Bar.Left >= Width - 1), Side & " did not hide")
            End Using
        Next
    End Sub

    <Fact>
    Public Sub HoverGrowsTheIconAndShowsItsPathBesideTheBar()
        For Each Side In {"Right", "Left"}
            Dim Links = Folder("a.txt")
            Using Bar = Open(Side, Links)
                ' The bar is placed at its shown position first, so the tip is laid out against a
                ' visible bar.
                Bar.Left = If(Side = "Right", Width - 40, 0)
                Dim Link = Icons(Bar).Single()
                ' Raise invokes the protected handler by reflection; entering grows the icon from
                ' 24 to 32 pixels.
                Raise(Link, "OnMouseEnter")
                Assert.Equal(New Size(32, 32), Link.Size)
                Raise(Link, "OnMouseHover")
                Assert.True(My.Forms.frmTip.Visible)
                Assert.Equal(Path.Combine(Links, "a.txt"), My.Forms.frmTip.lblTip.Text)
                ' The tip sits on the bar's inner side: on the right its Right equals the bar's
                ' Left, and on the left its Left equals the bar's Right.
                Assert.Equal(If(Side = "Right", Bar.Left, Bar.Right), If(Side = "Right", My.Forms.frmTip.Right, My.Forms.frmTip.Left))
                Raise(Link, "OnMouseLeave")
                Assert.Equal(New Size(24, 24), Link.Size)
                Assert.False(My.Forms.frmTip.Visible)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub RefreshShowsTheFolderAsItIsNow()
        Dim Links = Folder("a.txt", "b.txt")
        Using Bar = Open("Right", Links)
            File.Delete(Path.Combine(Links, "a.txt"))
            File.WriteAllText(Path.Combine(Links, "c.txt"), "")
            Item(Bar, "mnuRefresh").PerformClick()
            Assert.Equal({Path.Combine(Links, "b.txt"), Path.Combine(Links, "c.txt")}, Paths(Bar))
            ' Paths removes duplicates, so this count checks that the old icons were replaced
            ' rather than added to.
            Assert.Equal(2, Icons(Bar).Count)
        End Using
    End Sub

    <Fact>
    Public Sub DrivesListHoldsTheDrivesThenTheFoldersAndIsRebuiltOnAClick()
        Using Bar = Open("Right", Folder())
            Dim Drives = IO.DriveInfo.GetDrives().Where(Function(d) d.DriveType <> IO.DriveType.NoRootDirectory).ToArray()
            Dim Expected = Drives.Select(Function(d) d.Name).Concat({FileIO.SpecialDirectories.Desktop, FileIO.SpecialDirectories.MyDocuments, FileIO.SpecialDirectories.MyPictures, FileIO.SpecialDirectories.MyMusic})
            Dim Entries = Item(Bar, "cmsDriveList").DropDownItems
            Assert.Equal(Expected, Entries.Cast(Of ToolStripItem)().Select(Function(i) CStr(i.Tag)))
            ' Total size is divided by 1024 three times and shown with two decimals, so
            ' 500107862016 bytes reads 465.76 GB; free space is matched loosely because it changes
            ' between readings.
            Assert.Matches("Format " & Drives(0).DriveFormat & vbNewLine & "Available Disk Space [0-9.,]+ GB  of  " & FormatNumber(Drives(0).TotalSize / 1024 / 1024 / 1024, 2) & " GB$", Entries(0).ToolTipText)
            Entries.Clear()
            ' Emptying the list and then left-clicking at 5,5 shows that a click rebuilds it.
            Raise(Bar, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.Equal(Expected, Entries.Cast(Of ToolStripItem)().Select(Function(i) CStr(i.Tag)))
        End Using
    End Sub

    <Fact>
    Public Sub ChangeLinksFolderSavesTheChosenFolderAndCancelKeepsIt()
        Dim Chosen = Folder("b.txt")
        Using Bar = Open("Right", Folder("a.txt"))
            ' The dialog is a non-public property, read by reflection so the test can preset the
            ' folder it returns.
            Dim Dialog = CType(GetType(frmToolbar).GetProperty("dlgFolder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Bar), FolderBrowserDialog)
            Dialog.SelectedPath = Chosen
            ' The answer timer clicks the dialog's OK button.
            Answers.Enqueue("OK")
            Item(Bar, "cmsChangeLink").PerformClick()
            Assert.Equal(Chosen, My.Settings.Path)
            Assert.Contains(Path.Combine(Chosen, "b.txt"), Paths(Bar))
            ' Reload rereads the stored settings, which proves the path was saved and not only
            ' held in memory.
            My.Settings.Reload()
            Assert.Equal(Chosen, My.Settings.Path)
            ' Answers is now empty, so this dialog is closed unanswered, which cancels it.
            Item(Bar, "cmsChangeLink").PerformClick()
            Assert.Equal(Chosen, My.Settings.Path)
            Assert.Equal({"Browse For Folder: ", "Browse For Folder: "}, Said)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheInformationBox()
        Using Bar = Open("Right", Folder())
            Item(Bar, "AboutMe").PerformClick()
            ' Single also checks that exactly one modal window opened.
            Assert.StartsWith("DockBar: DockBar powered by", Said.Single())
        End Using
    End Sub

    <Fact>
    Public Sub ClickingALinkOpensItsFile()
        Dim Links = Folder("b c.txt")
        Using Bar = Open("Right", Links)
            Raise(Icons(Bar).Single(), "OnClick")
            ' The recording xdg-open writes the argument count first, so "1" shows that the path
            ' with a space arrived as one argument.
            Assert.Equal({"1", Path.Combine(Links, "b c.txt")}, OpenedWith())
        End Using
    End Sub

    <Fact>
    Public Sub ALinkThatCannotBeOpenedSaysSo()
        Dim Found = Environment.GetEnvironmentVariable("PATH")
        Using Bar = Open("Right", Folder("a.txt"))
            Dim Link = Icons(Bar).Single()
            ' PATH points to an empty folder, so xdg-open cannot be found; Finally restores it
            ' before any assertion can fail.
            Environment.SetEnvironmentVariable("PATH", Folder())
            Try
                Raise(Link, "OnClick")
            Finally
                Environment.SetEnvironmentVariable("PATH", Found)
            End Try
            Assert.StartsWith("Oops !: Failed to open the file !", Said.Single())
            Assert.Equal(BorderStyle.None, Link.BorderStyle)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingADrivesListEntryOpensIt()
        Using Bar = Open("Right", Folder())
            Item(Bar, "cmsDriveList").DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "My Music").PerformClick()
            Assert.Equal({"1", FileIO.SpecialDirectories.MyMusic}, OpenedWith())
        End Using
        ' A mount whose folder is hidden by a later mount cannot be read, as a drive with no media;
        ' it must not end the list before the folders.
        Dim Hidden = Path.Combine(Home, "hidden")
        Dim Script = Path.Combine(Home, "hidden.sh")
        ' Inside its own mount namespace, this binds / at card, covers that folder with a tmpfs so
        ' the card mount stays listed but unreadable, then runs mono on $1.
        File.WriteAllText(Script, "mount --make-rprivate / && mkdir -p '" & Hidden & "/card' && mount --bind / '" & Hidden & "/card' && mount -t tmpfs gone '" & Hidden & "' && exec mono ""$1""")
        ' The trailing space in Before lets the quoted Dock.exe path become the script's $1.
        Dim Child = StartDock("unshare", "-m sh """ & Script & """ ")
        ' Down Down Right opens the drives list, and Up wraps to its last entry, My Music.
        Pick("Down Down Right sleep 0.5 key Up Return")
        Assert.Equal({"1", FileIO.SpecialDirectories.MyMusic}, OpenedWith())
        Child.Kill()
    End Sub

    <Fact>
    Public Sub OpenShortcutsFolderOpensTheLinksFolderAndRefreshes()
        Dim Links = Folder()
        Using Bar = Open("Right", Links)
            File.WriteAllText(Path.Combine(Links, "a.txt"), "")
            Item(Bar, "cmsLinkFolder").PerformClick()
            Assert.Equal({"1", Links}, OpenedWith())
            ' One icon after the click shows that the bar refreshed after opening the folder.
            Assert.Single(Icons(Bar))
        End Using
    End Sub

    <Fact>
    Public Sub DockToLeftSavesTheSideAndRestartsThere()
        Dim Child = StartDock()
        Pick("Down Down Down Right sleep 0.5 key Right sleep 0.5 key Return")
        ' Choosing the left side ends this process, and a new instance comes up docked left.
        Assert.True(Child.WaitForExit(15000))
        WaitForWindow("Desktop Toolbar", "Position: -48,0")
        ' The restarted bar is not the Child process, so it is closed by its window title.
        Xdo("search --name ""^Desktop Toolbar$"" windowkill")
        ' Each child's settings live under its own XDG_DATA_HOME, taken from Folder in StartDock.
        Dim Config = Directory.GetFiles(Child.StartInfo.EnvironmentVariables("XDG_DATA_HOME"), "user.config", IO.SearchOption.AllDirectories).Single()
        Assert.Contains("<value>Left</value>", File.ReadAllText(Config))
    End Sub

    <Fact>
    Public Sub QuitEndsTheProgram()
        Dim Child = StartDock()
        ' Up wraps from the top of the menu to its last entry.
        Pick("Up Return")
        Assert.True(Child.WaitForExit(15000))
    End Sub
End Class
