''' <summary>
''' Runs frmToolbar as the program joins it (the real My.Settings, My.Resources and frmTip) on a
''' real display, with the message loop pumped by the test. Settings, the Desktop and xdg-open are
''' redirected into a folder of the test run; xdg-open records the arguments it is handed.
''' </summary>
Public Module Bar
    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "Dock.Tests." & Process.GetCurrentProcess().Id)
    Public ReadOnly Desktop As String = Path.Combine(Home, "Desktop")
    Public ReadOnly Opened As String = Path.Combine(Home, "bin", "opened")
    Public ReadOnly Width As Integer = Screen.PrimaryScreen.Bounds.Width
    ''' <summary>Buttons that the next modal windows are answered with; any other modal window is closed.</summary>
    Public ReadOnly Answers As New Queue(Of String)
    ''' <summary>"Caption: message" of each modal window that opened since the last Open.</summary>
    Public ReadOnly Said As New List(Of String)

    Sub New()
        Dim Opener = Path.Combine(Home, "bin", "xdg-open")
        Directory.CreateDirectory(Path.GetDirectoryName(Opener))
        File.WriteAllText(Opener, "#!/bin/sh" & vbLf & "printf '%s\n' ""$#"" ""$@"" > """ & Opened & ".tmp"" && mv """ & Opened & ".tmp"" """ & Opened & """" & vbLf)
        Process.Start("chmod", "+x """ & Opener & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Home, "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Home, "data"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Desktop)
    End Sub

    ''' <summary>Makes a new folder holding the named files.</summary>
    Function Folder(ParamArray Files() As String) As String
        Dim Dir = Path.Combine(Home, Guid.NewGuid().ToString("N").Substring(0, 6) & " links")
        Directory.CreateDirectory(Dir)
        For Each Name In Files
            File.WriteAllText(Path.Combine(Dir, Name), Name)
        Next
        Return Dir
    End Function

    ''' <summary>Starts a bar on the given side with the given links folder, the cursor mid-screen.</summary>
    Function Open(Side As String, Links As String) As frmToolbar
        My.Settings.Side = Side
        My.Settings.Path = Links
        Said.Clear()
        Cursor.Position = New Point(Width \ 2, 300)
        Dim Bar As New frmToolbar
        Dim Answerer As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler Answerer.Tick, Sub() Answer()
        AddHandler Bar.Disposed, Sub() Answerer.Dispose()
        Bar.Show()
        Application.DoEvents()
        Return Bar
    End Function

    Private Sub Answer()
        For Each Modal In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
            Said.Add(Modal.Text & ": " & CStr(Modal.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Modal)))
            If Answers.Count > 0 Then
                Dim Name = Answers.Dequeue()
                Modal.Controls.OfType(Of Button)().First(Function(b) b.Text = Name).PerformClick()
            Else
                Modal.Close()
            End If
        Next
    End Sub

    Function Icons(Bar As Form) As List(Of PictureBox)
        Return Bar.Controls.OfType(Of PictureBox)().OrderBy(Function(p) p.Top).ToList()
    End Function

    Function Paths(Bar As Form) As String()
        Return Icons(Bar).Select(Function(p) CStr(p.Tag)).Distinct().OrderBy(Function(s) s).ToArray()
    End Function

    Function Item(Bar As Form, Name As String) As ToolStripMenuItem
        Dim Items = Bar.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().ToList()
        Dim i = 0
        Do Until Items(i).Name = Name
            Items.AddRange(Items(i).DropDownItems.OfType(Of ToolStripMenuItem)())
            i += 1
        Loop
        Return Items(i)
    End Function

    ''' <summary>Calls a control's protected On... method, as the input that raises it would.</summary>
    Sub Raise(Target As Control, Method As String, Optional e As EventArgs = Nothing)
        GetType(Control).GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>Pumps the message loop until Condition holds or the time is up.</summary>
    Function WaitFor(Condition As Func(Of Boolean), Optional Seconds As Integer = 10) As Boolean
        Dim Until = Date.Now.AddSeconds(Seconds)
        Do Until Condition() OrElse Date.Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return Condition()
    End Function

    ''' <summary>The arguments that the recording xdg-open was handed last.</summary>
    Function OpenedWith() As String()
        Assert.True(WaitFor(Function() File.Exists(Opened)), "xdg-open was not called")
        Dim Lines = File.ReadAllLines(Opened)
        File.Delete(Opened)
        Return Lines
    End Function

    ''' <summary>Runs xdotool with the given commands and returns what it printed.</summary>
    Function Xdo(Commands As String) As String
        Dim Run = Process.Start(New ProcessStartInfo("xdotool", Commands) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Output = Run.StandardOutput.ReadToEndAsync()
        If Not Run.WaitForExit(30000) Then Run.Kill()
        Return Output.Result
    End Function

    ''' <summary>Waits until a window with this title shows, at Place if given.</summary>
    Sub WaitForWindow(Title As String, Optional Place As String = "Position")
        Assert.True(WaitFor(Function() Xdo("search --onlyvisible --name ""^" & Title & "$"" getwindowgeometry %@").Contains(Place), 30), Title & " did not show at " & Place)
    End Sub

    ''' <summary>Waits for a window with this title and sends it the keys.</summary>
    Sub Press(Title As String, Keys As String)
        WaitForWindow(Title)
        Xdo("search --onlyvisible --name ""^" & Title & "$"" sleep 0.5 key " & Keys)
    End Sub

    ''' <summary>Starts Dock.exe in a child process with its own settings, as a user would, through
    ''' Program and its arguments Before if given, and cancels the first start's folder dialog and the
    ''' message that follows it.</summary>
    Function StartDock(Optional Program As String = "mono", Optional Before As String = "") As Process
        Dim Start As New ProcessStartInfo(Program, Before & """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dock.exe") & """") With {.UseShellExecute = False}
        Start.EnvironmentVariables("XDG_DATA_HOME") = Folder()
        Dim Child = Process.Start(Start)
        Press("Browse For Folder", "Escape")
        Press("DockBar", "Return")
        WaitForWindow("Desktop Toolbar", "Position: " & Width - 2 & ",0")
        Return Child
    End Function

    ''' <summary>Slides the child's bar in at the right edge and picks a context menu entry by keys.</summary>
    Sub Pick(Keys As String)
        Xdo("mousemove " & Width - 1 & " 300")
        WaitForWindow("Desktop Toolbar", "Position: " & Width - 40 & ",0")
        Xdo("mousemove " & Width - 20 & " 300 click 3 sleep 1 key " & Keys)
    End Sub
End Module
