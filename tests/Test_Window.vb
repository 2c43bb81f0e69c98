''' <summary>
''' The window's own jobs, through Form_Main as My.Application shows it.
''' </summary>
Public Class Test_Window
    Inherits FormTest

    ''' <summary>
    ''' Returns the texts of the checked items; Cast throws if the collection holds any item that is
    ''' not a ToolStripMenuItem.
    ''' </summary>
    Private Shared Function Checked(ByVal pItems As ToolStripItemCollection) As String()
        Return pItems.Cast(Of ToolStripMenuItem).Where(Function(I) I.Checked).Select(Function(I) I.Text).ToArray
    End Function

    <Fact> Sub Start_FirstStartNamesThePickedAdapterOnceAndShowsTheWindow()
        ' Deleting the settings FormTest just wrote, the adapter "lo" among them, makes this a
        ' first start with no saved adapter.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\My Network Speed", False)
        Dim F As Form_Main
        Using Boxes As New MsgBoxes
            F = StartForm()
            Dim Picked As String = Checked(F.TSM_NetInterface.DropDownItems).Single
            ' The single box must name the picked adapter on a line of its own, and the same name
            ' must be saved, so the pick is announced once and remembered.
            Assert.Contains(vbNewLine & Picked & vbNewLine, Boxes.Texts.Single)
            Assert.Equal(Picked, Config_Read("networkInterface", "", False))
        End Using
        Assert.True(F.Visible)
        ' Right after the start, the receive label holds its "--.--- KB/s" text, before any speed
        ' is shown.
        Assert.Equal("--.--- KB/s", F.Label_Speed_R.Text)
        ' The default spot is 100 pixels left of the work area's right edge and 2 from its top;
        ' with a 1920-wide work area and the 248-wide window, x = 1920 - 248 - 100 = 1572.
        Assert.Equal(New Point(Screen.PrimaryScreen.WorkingArea.Width - F.Width - 100, 2), F.Location)
        Assert.Same(F.ContextMenuStrip_MNS, F.NotifyIcon_MNS.ContextMenuStrip)
        Assert.True(F.Timer_Speed.Enabled)
    End Sub

    <Fact> Sub LiveSpeed_ShowsTheLoopbackTrafficWithColourArrowsAndTooltip()
        ' A 100 ms refresh makes the speed update often enough to be seen within WaitFor's 5
        ' seconds.
        Config_Save("refreshSpeed", "100", "", False, False)
        Dim F As Form_Main = StartForm()
        Dim Sink As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Sink.Start()
        Using Client As New Net.Sockets.TcpClient("127.0.0.1", CType(Sink.LocalEndpoint, Net.IPEndPoint).Port), Peer As Net.Sockets.TcpClient = Sink.AcceptTcpClient()
            Dim Data(65535) As Byte
            Assert.True(WaitFor(Function()
                                    ' Each poll writes 65536 bytes (Data(65535) has that many
                                    ' elements) and drains the peer, so the writer never blocks on
                                    ' a full buffer.
                                    Client.GetStream.Write(Data, 0, Data.Length)
                                    Do While Peer.Available > 0
                                        Peer.GetStream.Read(Data, 0, Data.Length)
                                    Loop
                                    ' Like "#*KB/s" needs a digit first, so the "--.--- KB/s" text
                                    ' fails it; "0 KB/s" is excluded on its own.
                                    Return F.Label_Speed_R.Text Like "#*KB/s" AndAlso F.Label_Speed_R.Text <> "0 KB/s"
                                End Function))
        End Using
        Sink.Stop()
        Assert.Same(F.PB_Arrow_Left_CL.Image, F.PB_Arrow_Left.Image)
        ' A NotifyIcon's text holds at most 63 characters, so the expected tooltip is cut to 63
        ' with Strings.Left.
        Assert.Equal(Strings.Left("My Network Speed [IN " & F.Label_Speed_R.Text & " | OUT " & F.Label_Speed_S.Text & "]", 63), F.NotifyIcon_MNS.Text)
    End Sub

    <Fact> Sub ChooseAdapter_ChecksItAloneSavesItAndTheNextStartPicksIt()
        Dim F As Form_Main = StartForm()
        ' The last item is clicked whatever its name; the test checks that it ends up checked
        ' alone and saved.
        Dim Last As ToolStripItem = F.TSM_NetInterface.DropDownItems.Cast(Of ToolStripItem).Last
        Last.PerformClick()
        Assert.Equal({Last.Text}, Checked(F.TSM_NetInterface.DropDownItems))
        Assert.Equal(Last.Text, Config_Read("networkInterface", "", False))
        F.Dispose()
        ' My.Forms hands out a new Form_Main once the old one is disposed, so this checks that a
        ' real second start restores the choice.
        Assert.Equal({Last.Text}, Checked(StartForm().TSM_NetInterface.DropDownItems))
    End Sub

    <Fact> Sub ChooseAdapter_SavedNameMatchesWhateverItsCase()
        ' The saved name differs from the item's only in case; "lo" must be checked with no box
        ' opened, so the match ignores case.
        Config_Save("networkInterface", "LO", "", False, False)
        Using Boxes As New MsgBoxes
            Assert.Equal({"lo"}, Checked(StartForm().TSM_NetInterface.DropDownItems))
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact> Sub RefreshAdapters_RebuildsTheListAndKeepsTheChoice()
        Dim F As Form_Main = StartForm()
        ' The refresh rebuilds the items instead of reusing them, so the old first item must be
        ' disposed afterwards.
        Dim Before As ToolStripItem = F.TSM_NetInterface.DropDownItems(0)
        F.TSM_RefreshAdapter.PerformClick()
        Assert.True(Before.IsDisposed)
        Assert.Equal({"lo"}, Checked(F.TSM_NetInterface.DropDownItems))
        ' The monitored adapter has gone away: the refresh falls back to a present one.
        Config_Save("networkInterface", "gone0", "", False, False)
        Using Boxes As New MsgBoxes
            ' MsgBoxes answers any box the fallback opens; afterwards the checked item must match
            ' whatever name the refresh saved in place of "gone0".
            F.TSM_RefreshAdapter.PerformClick()
        End Using
        Assert.Equal({Config_Read("networkInterface", "", False)}, Checked(F.TSM_NetInterface.DropDownItems))
    End Sub

    <Fact> Sub BrokenCounters_TellLogReportAndCloseTheProgram()
        ' A file where the settings key belongs makes reading the saved adapter fail.
        Dim KeyDir As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".mono/registry/CurrentUser/software/my network speed")
        ' Deleting the key frees its path for the plain file; that path only works where Mono
        ' keeps the registry as folders under HOME.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\My Network Speed", False)
        IO.File.WriteAllText(KeyDir, "")
        Try
            Dim F As Form_Main
            ' Every box is answered No; the first must name the missing interface and the third
            ' the closing, while the second's text is not checked.
            Using Boxes As New MsgBoxes(DialogResult.No)
                F = StartForm()
                Assert.Equal(3, Boxes.Texts.Count)
                Assert.StartsWith("No network interface found! Possible errors:", Boxes.Texts(0))
                Assert.StartsWith("The application will close.", Boxes.Texts(2))
            End Using
            Assert.True(PRG_Exit)
            Assert.True(F.IsDisposed)
            Dim Log As String = IO.File.ReadAllText(PRG_LOG)
            ' The line starts with the "yyyy-MM-dd HH:mm:ss" stamp Update_LOG writes, followed by
            ' the error tag.
            Assert.Matches("\d{4}-\d\d-\d\d \d\d:\d\d:\d\d ERROR \[refreshNetworkAdapters\(init\)\]", Log)
            ' The error is also reported, and the test expects that request to fail and be logged
            ' by GA_Send, since no stub runs here.
            Assert.Contains("ERROR [GA_Send(error)]", Log)
        Finally
            ' Finally removes the file even when an assertion fails, so it does not stay where the
            ' settings key belongs.
            IO.File.Delete(KeyDir)
        End Try
    End Sub

    <Fact> Sub RefreshRate_MenuChecksSavesAndRestores()
        Dim F As Form_Main = StartForm()
        F.TSM_Refresh_500.PerformClick()
        ' The click sets the timer to 500 ms at once, and the 500 item must then be the only one
        ' checked.
        Assert.Equal(500, F.Timer_Speed.Interval)
        Assert.Equal({F.TSM_Refresh_500.Text}, Checked(F.TSM_Refresh.DropDownItems))
        F.Dispose()
        Assert.Equal(500, StartForm().Timer_Speed.Interval)
    End Sub

    <Fact> Sub RefreshRate_AnyOtherSavedValueMeans1000ms()
        ' 750 is not one of the menu's rates, so the start uses 1000 ms and checks the 1000 item.
        Config_Save("refreshSpeed", "750", "", False, False)
        Dim F As Form_Main = StartForm()
        Assert.Equal(1000, F.Timer_Speed.Interval)
        Assert.Equal({F.TSM_Refresh_1000.Text}, Checked(F.TSM_Refresh.DropDownItems))
    End Sub

    <Fact> Sub Drag_MovesTheWindowWithTheCursorSavesAndRestoresIt()
        Dim F As Form_Main = StartForm()
        ' The cursor is placed 5 pixels inside the window's corner, matching the (5, 5) of the
        ' mouse event, so the drag keeps that offset: a cursor at (305, 205) puts the window at
        ' (300, 200).
        Cursor.Position = New Point(F.Left + 5, F.Top + 5)
        Raise(F.Label_Speed_R, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Cursor.Position = New Point(305, 205)
        Assert.True(WaitFor(Function() F.Location = New Point(300, 200)))
        Raise(F.Label_Speed_R, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        ' Releasing the button must stop Timer_POS and save both coordinates as strings.
        Assert.False(F.Timer_POS.Enabled)
        Assert.Equal({"300", "200"}, {Config_Read("positionX", "", False), Config_Read("positionY", "", False)})
        F.Dispose()
        Assert.Equal(New Point(300, 200), StartForm().Location)
    End Sub

    <Fact> Sub Drag_KeepsTheWindowInsideTheScreen()
        Dim F As Form_Main = StartForm()
        Cursor.Position = New Point(F.Left + 5, F.Top + 5)
        ' Here the mouse down is raised on the form itself rather than the label, and a drag must
        ' start as well.
        Raise(F, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Dim Area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Cursor.Position = New Point(Area.Width - 1, Area.Height - 1)
        ' A cursor at the bottom-right corner would carry the window past the screen; the test
        ' expects it held with its right and bottom edges on the work area's, x = Area.Width -
        ' F.Width.
        Assert.True(WaitFor(Function() F.Location = New Point(Area.Width - F.Width, Area.Height - F.Height)))
    End Sub

    <Fact> Sub Lock_TogglesSavesAndStopsADrag()
        Dim F As Form_Main = StartForm()
        F.TSM_Lock.PerformClick()
        Assert.True(F.TSM_Lock.Checked)
        Assert.Equal("Y", Config_Read("lockPosition", "", False))
        Raise(F.Label_Speed_R, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        ' While locked, a mouse down must not start Timer_POS.
        Assert.False(F.Timer_POS.Enabled)
        F.TSM_Lock.PerformClick()
        ' Unlocking saves "N" rather than removing the value.
        Assert.Equal("N", Config_Read("lockPosition", "", False))
    End Sub

    <Fact> Sub RestorePosition_UnlocksClearsAndGoesToTheDefaultSpot()
        Config_Save("positionX", "300", "", False, False)
        Config_Save("positionY", "200", "", False, False)
        Config_Save("lockPosition", "Y", "", False, False)
        Dim F As Form_Main = StartForm()
        Assert.Equal(New Point(300, 200), F.Location)
        F.TSM_Restore_Window_Pos.PerformClick()
        Assert.False(F.TSM_Lock.Checked)
        ' Restore clears positionX to "", unlocks and saves "N", then moves the window to the
        ' default spot.
        Assert.Equal({"N", ""}, {Config_Read("lockPosition", "", False), Config_Read("positionX", "", False)})
        Assert.Equal(New Point(Screen.PrimaryScreen.WorkingArea.Width - F.Width - 100, 2), F.Location)
    End Sub

    <Fact> Sub WindowStyle_VerticalLayoutIsCheckedSavedAndRestored()
        Dim F As Form_Main = StartForm()
        F.TSM_WindowV.PerformClick()
        ' The vertical layout is 90 x 55 with the donation icon and 90 x 36 without it, as the
        ' next test shows.
        Assert.Equal(New Size(90, 55), F.Size)
        Assert.True(F.TSM_WindowV.Checked And Not F.TSM_WindowH.Checked)
        Assert.Equal("V", Config_Read("windowStyle", "", False))
        F.Dispose()
        F = StartForm()
        Assert.True(F.TSM_WindowV.Checked)
        Assert.Equal(New Size(90, 55), F.Size)
    End Sub

    <Fact> Sub WindowStyle_SizesWithAndWithoutTheDonateIcon()
        Dim F As Form_Main = StartForm()
        ' Horizontally the window is 248 x 18 with the icon and 190 x 18 once Donate_Set hides it
        ' for a donor.
        Assert.Equal(New Size(248, 18), F.Size)
        PRG_Donate = True
        F.Donate_Set()
        Assert.Equal(New Size(190, 18), F.Size)
        F.TSM_WindowV.PerformClick()
        Assert.Equal(New Size(90, 36), F.Size)
        Assert.False(F.PB_PayPal.Visible)
    End Sub

    <Fact> Sub MinimizeToTray_HidesSavesRestoresAndTheTrayClickShows()
        Dim F As Form_Main = StartForm()
        F.TSM_Hide.PerformClick()
        Assert.False(F.Visible)
        Assert.Equal("Y", Config_Read("minimizedTray", "", False))
        F.Dispose()
        F = StartForm()
        ' While PRG_Loading is True, Hide_Form posts the hide with BeginInvoke so it comes after
        ' the Show; the 1-second WaitFor pumps messages until it runs.
        Assert.True(WaitFor(Function() Not F.Visible, 1))
        Assert.True(F.TSM_Hide.Checked)
        ' OnMouseClick is raised by reflection as a left click on the tray icon would raise it;
        ' the window must show again and "N" be saved.
        GetType(NotifyIcon).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.NotifyIcon_MNS, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Assert.True(F.Visible)
        Assert.Equal("N", Config_Read("minimizedTray", "", False))
    End Sub

    <Fact> Sub Autostart_TogglesTheRunValueAndIsVerifiedAtStart()
        Dim F As Form_Main = StartForm()
        Assert.False(F.TSM_Autostart.Checked)
        F.TSM_Autostart.PerformClick()
        Dim Run As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        ' The Run value is the exe path in double quotes, as AutoStartup_AddRemove writes it, so a
        ' path with spaces stays one argument.
        Assert.Equal("""" & PRG_Path & """", Run.GetValue("My Network Speed"))
        F.Dispose()
        F = StartForm()
        ' At the next start, AutoStartup_Verify checks the item because the Run value exists.
        Assert.True(F.TSM_Autostart.Checked)
        F.TSM_Autostart.PerformClick()
        ' The key opened earlier still reads the current state, so the deleted value reads as
        ' Nothing.
        Assert.Null(Run.GetValue("My Network Speed"))
        Assert.False(F.TSM_Autostart.Checked)
    End Sub

    <Fact> Sub About_ShowsNameAndVersion()
        StartForm().TSM_About.PerformClick()
        Dim About As Form_About = Application.OpenForms.OfType(Of Form_About).Single
        Assert.Equal("My Network Speed" & vbNewLine & "Version " & PRG_Version, About.Label_About.Text)
        ' The About window was opened without blocking, so Close disposes it and IsDisposed turns
        ' True.
        About.Button_Close.PerformClick()
        Assert.True(About.IsDisposed)
    End Sub

    <Fact> Sub Exit_EndsTheProgram()
        Dim F As Form_Main = StartForm()
        F.TSM_Exit.PerformClick()
        ' Disposal is awaited with WaitFor, which pumps messages, rather than asserted at once.
        Assert.True(WaitFor(Function() F.IsDisposed))
    End Sub

    <Fact> Sub SystrayRecreate_HidesAndShowsTheIconTwiceThenStops()
        Dim F As Form_Main = StartForm()
        Assert.True(F.Timer_SystrayRecreate.Enabled)
        ' The timer runs from the start; a 10 ms interval lets its ticks finish well within the
        ' 10-second wait.
        F.Timer_SystrayRecreate.Interval = 10
        Assert.True(WaitFor(Function() Not F.Timer_SystrayRecreate.Enabled, 10))
        ' The pause shows the timer stays off rather than restarting, and the tray icon must be
        ' visible at the end.
        my_Pause(0.2)
        Assert.False(F.Timer_SystrayRecreate.Enabled)
        Assert.True(F.NotifyIcon_MNS.Visible)
    End Sub
End Class
