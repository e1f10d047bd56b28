' Runs a slim launcher bar docked to the left or right edge of the primary screen, which slides
' into view when the cursor touches that edge and slides away once the cursor leaves it. The bar
' shows a column of icons, one per file in the folder stored in My.Settings.Path, plus a context
' menu of drives and user folders. tmrMove_Tick moves the form through the states held in State.
' On reaching Appeared it rebuilds everything and turns on tmrRedraw, which keeps rebuilding until
' Hidden turns it off. Every launch goes through OpenPath, and changing sides saves the setting
' and restarts the application.
Imports System.IO

Public Class frmToolbar
    ''' <summary>
    ''' Only tmrMove_Tick changes this value. It starts as Hidden, so the first ticks just watch the
    ''' screen edge.
    ''' </summary>
    Private State As String = "Hidden" ' can be "Hidden", "Hiding", "Appearing", "Appeared"
    ''' <summary>
    ''' Captured once when the form is created. The right-side placement, hiding and appearing tests
    ''' all use its Width.
    ''' </summary>
    Dim Desktop As Rectangle = Screen.PrimaryScreen.Bounds

    Private Sub Me_Load() Handles Me.Load
        If My.Settings.Side = "Left" Then
            ' The bar is 40 pixels wide and starts at x = -48, fully off screen. Appearing moves
            ' it right 2 pixels per tick until Left reaches 0.
            Me.Bounds = New Rectangle(-48, 0, 40, Screen.PrimaryScreen.WorkingArea.Height)
            Me.cmsLeftDock.Checked = True
            Me.cmsLeftDock.CheckState = CheckState.Checked
        Else
            ' Only the 2 leftmost pixels of the bar sit on screen. On a 1920-wide screen Left
            ' starts at 1918, and appearing stops once Right is no more than 1920, which puts Left
            ' at 1880.
            Me.Bounds = New Rectangle(Desktop.Width - 2, 0, 40, Screen.PrimaryScreen.WorkingArea.Height)
            Me.cmsRightDock.Checked = True
            Me.cmsRightDock.CheckState = CheckState.Checked
        End If

        ' If the dialog is cancelled, cmsChangeLink_Click falls back to the Desktop folder, so
        ' Path is always set before LoadLinks reads it.
        If My.Settings.Path = Nothing Then cmsChangeLink_Click()
        LoadLinks()
        Load_Drives()
        Diagnostics.Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.BelowNormal
    End Sub

    ''' <summary>
    ''' Rebuilds the drive menu: one entry per drive, then four folder entries. The counter i stays
    ''' equal to the index of the item just added, so its tooltip and Tag can be set through
    ''' Items(i).
    ''' </summary>
    Private Sub Load_Drives()
        Dim i As Integer
        ' empty all dropdown items, releasing their images
        For Each Entry As ToolStripItem In Me.cmsDrives.Items
            Entry.Image.Dispose()
        Next
        Me.cmsDrives.Items.Clear()

        ' Any other error here ends the listing, so later drives and the folder entries are not
        ' added.
        Try
            ' loading partitions ----

            For Each d As IO.DriveInfo In IO.DriveInfo.GetDrives

                ' A drive with no media, such as an empty card reader, or a network drive that is
                ' gone fails when its label, format or sizes are read, so it is listed by name only.
                ' An empty optical drive is handled in its own branch below.
                If Not d.IsReady AndAlso d.DriveType <> IO.DriveType.CDRom Then
                    Me.cmsDrives.Items.Add(d.Name, My.Resources.drive, AddressOf cmsDrives_Click)

                    ' unknown drive type
                ElseIf d.DriveType = IO.DriveType.Unknown Then
                    ' An unknown-type drive still reports its label, format and sizes here, so it
                    ' gets the same tooltip layout as the other types.
                    Me.cmsDrives.Items.Add(d.Name & "   [ " & d.VolumeLabel & " ]", My.Resources.Icon_54.ToBitmap, AddressOf cmsDrives_Click)

                    Me.cmsDrives.Items(i).ToolTipText = "Disk Type Unknown , Format " & d.DriveFormat
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & vbNewLine
                    ' Sizes come in bytes and are divided by 1024 three times. For example,
                    ' 500,107,862,016 bytes shows as 465.76 GB.
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & "Available Disk Space " & FormatNumber((d.TotalFreeSpace / 1024 / 1024 / 1024), 2) & " GB  of  " & FormatNumber((d.TotalSize / 1024 / 1024 / 1024), 2) & " GB"

                ElseIf d.DriveType = IO.DriveType.Removable Then
                    Me.cmsDrives.Items.Add(d.Name & "   [ " & d.VolumeLabel & " ]", My.Resources.drive_removable_media, AddressOf cmsDrives_Click)

                    Me.cmsDrives.Items(i).ToolTipText = "Disk Type Removable, Format " & d.DriveFormat
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & vbNewLine
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & "Available Disk Space " & FormatNumber((d.TotalFreeSpace / 1024 / 1024 / 1024), 2) & " GB  of  " & FormatNumber((d.TotalSize / 1024 / 1024 / 1024), 2) & " GB"

                ElseIf d.DriveType = IO.DriveType.Fixed Then
                    Me.cmsDrives.Items.Add(d.Name & "   [ " & d.VolumeLabel & " ]", My.Resources.drive_harddisk, AddressOf cmsDrives_Click)

                    Me.cmsDrives.Items(i).ToolTipText = "Disk Type Fixed, Format " & d.DriveFormat
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & vbNewLine
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & "Available Disk Space " & FormatNumber((d.TotalFreeSpace / 1024 / 1024 / 1024), 2) & " GB  of  " & FormatNumber((d.TotalSize / 1024 / 1024 / 1024), 2) & " GB"

                ElseIf d.DriveType = IO.DriveType.Network Then
                    Me.cmsDrives.Items.Add(d.Name & "   [ " & d.VolumeLabel & " ]", My.Resources.network_wired, AddressOf cmsDrives_Click)

                    Me.cmsDrives.Items(i).ToolTipText = "Disk Type Network Wired, Format " & d.DriveFormat
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & " ( " & d.DriveFormat & " )" & vbNewLine
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & "Available Disk Space " & FormatNumber((d.TotalFreeSpace / 1024 / 1024 / 1024), 2) & " GB  of  " & FormatNumber((d.TotalSize / 1024 / 1024 / 1024), 2) & " GB"

                ElseIf d.DriveType = IO.DriveType.CDRom Then

                    Try
                        ' On an empty disc drive, reading VolumeLabel throws before the item is
                        ' added. The Catch then adds the one name-only entry instead.
                        Me.cmsDrives.Items.Add(d.Name & "   [ " & d.VolumeLabel & " ]", My.Resources.drive_cdrom, AddressOf cmsDrives_Click)

                        Me.cmsDrives.Items(i).ToolTipText = "Disk Type Optical, Format " & d.DriveFormat
                        Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & vbNewLine
                        Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & "Available Disk Space " & FormatNumber((d.TotalFreeSpace / 1024 / 1024 / 1024), 2) & " GB  of  " & FormatNumber((d.TotalSize / 1024 / 1024 / 1024), 2) & " GB"
                    Catch
                        Me.cmsDrives.Items.Add(d.Name, My.Resources.drive_cdrom, AddressOf cmsDrives_Click)
                        Me.cmsDrives.Items(i).ToolTipText = "Disk Type Optical"
                    End Try

                ElseIf d.DriveType = IO.DriveType.Ram Then
                    Me.cmsDrives.Items.Add(d.Name & "   [ " & d.VolumeLabel & " ]", My.Resources.drive, AddressOf cmsDrives_Click)
                    Me.cmsDrives.Items(i).ToolTipText = "Disk Type RAM, Format " & d.DriveFormat
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & vbNewLine
                    Me.cmsDrives.Items(i).ToolTipText = Me.cmsDrives.Items(i).ToolTipText & "Available Disk Space " & FormatNumber((d.TotalFreeSpace / 1024 / 1024 / 1024), 2) & " GB  of  " & FormatNumber((d.TotalSize / 1024 / 1024 / 1024), 2) & " GB"
                End If
                ' The Tag holds the path that cmsDrives_Click passes to OpenPath.
                Me.cmsDrives.Items(i).Tag = d.Name
                i += 1
            Next
            ' My desktop 
            Me.cmsDrives.Items.Add("Desktop", My.Resources.folder, AddressOf cmsDrives_Click)
            ' The folder entries continue the same index after the drives. Their Tag is a folder
            ' path that OpenPath hands to the shell.
            Me.cmsDrives.Items(i).Tag = My.Computer.FileSystem.SpecialDirectories.Desktop
            Me.cmsDrives.Items(i).ToolTipText = "Desktop"
            i += 1
            ' My Documents
            Me.cmsDrives.Items.Add("My Documents", My.Resources.folder, AddressOf cmsDrives_Click)
            Me.cmsDrives.Items(i).Tag = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            Me.cmsDrives.Items(i).ToolTipText = "My Documents"
            i += 1
            ' My Pictures
            Me.cmsDrives.Items.Add("My Pictures", My.Resources.folder, AddressOf cmsDrives_Click)
            Me.cmsDrives.Items(i).Tag = My.Computer.FileSystem.SpecialDirectories.MyPictures
            Me.cmsDrives.Items(i).ToolTipText = "My Pictures"
            i += 1
            ' My Music
            Me.cmsDrives.Items.Add("My Music", My.Resources.folder, AddressOf cmsDrives_Click)
            Me.cmsDrives.Items(i).Tag = My.Computer.FileSystem.SpecialDirectories.MyMusic
            Me.cmsDrives.Items(i).ToolTipText = "My Music"
            i += 1

        Catch : End Try
    End Sub

    Private Sub frmToolbar_MouseClick() Handles Me.MouseClick
        ' Clicking the bar rebuilds the drive menu, so media inserted since the last rebuild
        ' appears.
        Load_Drives()
    End Sub

    ''' <summary>
    ''' The Tag holds a drive root or a folder path. Any failure to open it is ignored without a
    ''' message.
    ''' </summary>
    Private Sub cmsDrives_Click(sender As ToolStripMenuItem, e As EventArgs) Handles cmsDriveList.Click

        Try
            OpenPath(sender.Tag)
        Catch : End Try
    End Sub

    ''' <summary>
    ''' Hands a file or folder to the desktop's opener: xdg-open on Unix, where Mono's Process.Start
    ''' does not reach it, else the shell through Process.Start.
    ''' </summary>
    Private Sub OpenPath(Path As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' The quotes keep a path that contains spaces together as a single argument to
            ' xdg-open.
            Process.Start("xdg-open", """" & Path & """")
        Else
            Process.Start(Path)
        End If
    End Sub

    Private Sub LoadLinks()
        ' i is the top y of the next icon. Icons are 24 pixels tall, start 5 pixels down, and are
        ' spaced 36 pixels apart.
        Dim i As Integer = 5
        Dim Pic As PictureBox

        Try
            For Each Link As String In Directory.GetFiles(My.Settings.Path, "*.*")
                ' Contains tests the full path in any case, so any file whose path holds these names
                ' is skipped as well.
                If Link.ToLowerInvariant.Contains("thumbs.db") Or Link.ToLowerInvariant.Contains("desktop.ini") Then Continue For

                Pic = New PictureBox With {.Size = New Size(24, 24), .Location = New Point(5, i), .BackColor = Color.Transparent, .Cursor = Cursors.Hand, .SizeMode = PictureBoxSizeMode.Zoom}
                ' The Icon is disposed once it has been copied to a bitmap. The PictureBox keeps
                ' the bitmap until a hover swaps it or Refresh_Click disposes it.
                Using Associated = Icon.ExtractAssociatedIcon(Link)
                    Pic.Image = Associated.ToBitmap
                End Using
                Pic.Tag = Link
                Pic.Parent = Me
                Pic.BringToFront()

                AddHandler Pic.Click, AddressOf Link_Click
                AddHandler Pic.MouseEnter, AddressOf Link_MouseEnter
                AddHandler Pic.MouseLeave, AddressOf Link_MouseLeave
                AddHandler Pic.MouseHover, AddressOf Link_MouseHover

                i += 36
                ' Stops once the next icon plus a 5-pixel margin would pass the form's bottom. For
                ' a height of 1040, icons sit at 5, 41, … 977, and the check 1013 + 29 > 1040 ends
                ' the loop after 28 icons.
                If (i + 24 + 5) > Me.Bottom Then Exit For
            Next
        Catch : End Try
    End Sub

    Private Sub Link_Click(sender As PictureBox, e As EventArgs)

        With sender
            ' The sunken border shows while the file is being opened. Finally restores it and
            ' calls Link_MouseLeave, which shrinks the icon and hides the tip.
            .BorderStyle = BorderStyle.Fixed3D
            Try
                OpenPath(.Tag)
            Catch ex As Exception
                MessageBox.Show("Failed to open the file !" & vbCrLf & ex.Message, "Oops !", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                .BorderStyle = BorderStyle.None
                Link_MouseLeave(sender, e)
            End Try
        End With
    End Sub

    Private Sub Link_MouseEnter(sender As PictureBox, e As EventArgs)
        Me.Cursor = Cursors.Hand
        With sender
            .BringToFront()
            ' The old bitmap is kept so it can be disposed after the replacement is assigned. The
            ' icon is extracted again rather than scaled, then shown at 32 pixels.
            Dim Shown = .Image
            Using Associated = Icon.ExtractAssociatedIcon(.Tag.ToString)
                .Image = Associated.ToBitmap
            End Using
            Shown.Dispose()
            .Height = 32
            .Width = 32
        End With
    End Sub

    Private Sub Link_MouseHover(sender As PictureBox, e As EventArgs)
        ' The tip shows the icon's full file path.
        frmTip.lblTip.Text = sender.Tag
        ' sender.Top is in form coordinates; it matches screen coordinates only because the bar's
        ' Top is 0. The tip opens on the screen's side of the bar.
        frmTip.Top = sender.Top
        ' On the left side the tip starts at the bar's Right, for example x = 40 once the bar is
        ' fully shown.
        frmTip.Left = If(My.Settings.Side = "Left", Me.Right, Me.Left - frmTip.Width)
        frmTip.Show()
    End Sub

    Private Sub Link_MouseLeave(sender As PictureBox, e As EventArgs)
        ' Undoes Link_MouseEnter: the cursor returns to default and a fresh 24-pixel bitmap
        ' replaces the enlarged one.
        Me.Cursor = Cursors.Default
        With sender
            Dim Shown = .Image
            Using Associated = Icon.ExtractAssociatedIcon(.Tag.ToString)
                .Image = Associated.ToBitmap
            End Using
            Shown.Dispose()
            .Height = 24
            .Width = 24
        End With
        frmTip.Hide()
    End Sub

    ''' <summary>
    ''' Advances the slide state by one step per tick. Sliding moves 2 pixels every 10 ms, Hidden
    ''' polls the edge every 500 ms, and Appeared checks the cursor every 20 ms. Opacity is 0.25
    ''' while hiding, 0.4 while appearing and 0.95 once shown. Any error during a tick is ignored.
    ''' </summary>
    Private Sub tmrMove_Tick() Handles tmrMove.Tick

        Try
            If My.Settings.Side = "Left" Then
                Select Case State
                    Case "Hiding"
                        Me.Opacity = 0.25
                        tmrMove.Interval = 10
                        ' Hiding ends when Right reaches 0, that is, Left at -40. Travelling from
                        ' Left 0 takes 20 ticks.
                        If Me.Right > 0 Then
                            Me.Left -= 2
                        Else
                            State = "Hidden"
                        End If
                    Case "Hidden"
                        tmrRedraw.Enabled = False
                        tmrMove.Interval = 500
                        ' Only the screen's leftmost pixel column, x = 0, starts the slide in.
                        If Cursor.Position.X = 0 Then
                            Me.TopMost = True
                            State = "Appearing"
                        End If
                    Case "Appearing"
                        Me.Opacity = 0.4
                        tmrMove.Interval = 10
                        If Me.Left < 0 Then
                            Me.Left += 2
                        Else
                            State = "Appeared"
                        End If
                    Case "Appeared"
                        ' Bounds and Cursor.Position are both in screen coordinates. As soon as
                        ' the cursor moves off the bar, the next tick starts hiding it.
                        If Not Me.Bounds.Contains(Cursor.Position) Then
                            State = "Hiding"
                        End If
                        tmrMove.Interval = 20
                        ' Only the first tick in Appeared rebuilds the icons and drives. After
                        ' that, tmrRedraw keeps refreshing until the Hidden state turns it off.
                        If tmrRedraw.Enabled = False Then
                            Refresh_Click()
                            tmrRedraw.Enabled = True
                        End If
                        Me.Opacity = 0.95
                End Select
            Else
                Select Case State
                    Case "Hiding"
                        Me.Opacity = 0.25
                        tmrMove.Interval = 10
                        ' On a 1920-wide screen the bar slides right until Left reaches 1919,
                        ' leaving one column visible.
                        If Me.Left < (Desktop.Width - 1) Then
                            Me.Left += 2
                        Else
                            State = "Hidden"
                        End If
                    Case "Hidden"
                        tmrRedraw.Enabled = False
                        tmrMove.Interval = 500
                        ' Only the rightmost pixel column, Width - 1, starts the slide in.
                        If Cursor.Position.X = (Desktop.Width - 1) Then
                            Me.TopMost = True
                            State = "Appearing"
                        End If
                    Case "Appearing"
                        Me.Opacity = 0.4
                        tmrMove.Interval = 10
                        If Me.Right > Desktop.Width Then
                            Me.Left -= 2
                        Else
                            State = "Appeared"
                        End If
                    Case "Appeared"
                        If Not Me.Bounds.Contains(Cursor.Position) Then
                            State = "Hiding"
                        End If
                        tmrMove.Interval = 20
                        If tmrRedraw.Enabled = False Then
                            Refresh_Click()
                            tmrRedraw.Enabled = True
                        End If
                        Me.Opacity = 0.95
                End Select
            End If
        Catch : End Try

    End Sub
    Private Sub mnuQuit_Click() Handles mnuQuit.Click
        Application.Exit()
    End Sub
    Private Sub AboutMe_Click() Handles AboutMe.Click
        MessageBox.Show("DockBar powered by" & vbNewLine & "Telvatra Zenlarel" & vbNewLine & _
                        "For any queries mail me at" & vbNewLine & "dockbar@mail.example", "DockBar", MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Disposes every child control except picBack, along with its image, and then rebuilds the
    ''' icons and the drive menu. ToList copies the control list first, because disposing a control
    ''' removes it from Me.Controls during the loop.
    ''' </summary>
    Private Sub Refresh_Click() Handles mnuRefresh.Click

        Dim Pic As PictureBox
        ' first delete all picture boxes..

        For Each Pic In Me.Controls.Cast(Of Control)().ToList()
            If Pic.Name = "picBack" Then
            Else
                Pic.Image.Dispose()
                Pic.Dispose()
            End If
        Next
        ' after that reload everything
        LoadLinks()
        Load_Drives()
        Me.Refresh()

    End Sub

    Private Sub OpenLink_Click() Handles cmsLinkFolder.Click
        Try
            OpenPath(My.Settings.Path)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error " & ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Refreshes whether or not opening the folder succeeded.
            Me.mnuRefresh.PerformClick()
        End Try
    End Sub

    Private Sub cmsRightDock_Click() Handles cmsRightDock.Click
        My.Settings.Side = "Right"
        My.Settings.Save()
        ' The restart lets Me_Load place the bar and check the matching menu item for the new
        ' side.
        Application.Restart()
    End Sub

    Private Sub cmsLeftDock_Click() Handles cmsLeftDock.Click
        My.Settings.Side = "Left"
        My.Settings.Save()
        Application.Restart()
    End Sub


    Private Sub tmrRedraw_Tick() Handles tmrRedraw.Tick

        ' Each tick rebuilds the icons, so files added to or removed from the folder show up while
        ' the bar is visible.
        Refresh_Click()
    End Sub


    Private Sub cmsChangeLink_Click() Handles cmsChangeLink.Click
        If dlgFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            My.Settings.Path = dlgFolder.SelectedPath
        ElseIf My.Settings.Path = Nothing Then
            My.Settings.Path = My.Computer.FileSystem.SpecialDirectories.Desktop
            MessageBox.Show("Showing Icons from desktop.", "DockBar", MessageBoxButtons.OK, _
                          MessageBoxIcon.Information)
        End If

        My.Settings.Save()
        LoadLinks()
    End Sub

End Class
