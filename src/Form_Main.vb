Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Threading

Imports Microsoft.Win32

'######################################################## FORM MAIN
Public Class Form_Main

    ''' <summary>
    ''' One entry per monitored instance; pTSM.Tag holds this entry's index in PRV_PCounter.
    ''' </summary>
    Private Structure str_Counter
        Dim pInterface As String
        Dim pCounterR As System.Diagnostics.PerformanceCounter
        Dim pCounterS As System.Diagnostics.PerformanceCounter
        Dim pTSM As System.Windows.Forms.ToolStripMenuItem
    End Structure

    Dim PRV_PCounter() As str_Counter
    ''' <summary>
    ''' -1 means no adapter selected.
    ''' </summary>
    Dim PRV_NetworkInterface As Integer = -1
    Dim PRV_WindowStyle As String = "H"
    Dim FRM_Visible As Boolean = True
    Dim PRV_SysTray_Recreate As Integer = 0
    Dim PRV_Timer_CKUPD As Integer = 0
    Dim PRV_DeltaX As Integer
    Dim PRV_DeltaY As Integer

    ''' <summary>
    ''' Form procedure
    ''' </summary>
    Private Sub Form_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            NotifyIcon_MNS.Text = PRG_Name & " [initializing... please wait]"
            ' ////////////////////////////////////////////////////////////////////////////////////////
            ' /////// JOB #1 /////////////////////////////////////////////////////////////////////////
            'Init variables
            Init_PRG_Data(Application.ExecutablePath)

            'Check if user has admin rights
            Admin_Rights_Check()

            ' JOB #2
            'Refresh network adapters
            If Not refreshNetworkAdapters() Then
                'Network adapter not found! Close the program.
                PRG_Exit = True
                ' Application.Exit does not stop this handler, so Exit Sub is needed to skip the
                ' remaining steps.
                Application.Exit()
                Exit Sub
            End If

            ' JOB #3
            'Set black arrow
            PB_Arrow_Left.Image = PB_Arrow_Left_BW.Image
            PB_Arrow_Right.Image = PB_Arrow_Right_BW.Image
            Label_Speed_R.Text = "--.--- KB/s"
            Label_Speed_S.Text = "--.--- KB/s"

            ' JOB #4
            'Read window style
            If Config_Read("windowStyle", "", False) = "V" Then
                'vertical
                PRV_WindowStyle = "V"
                TSM_WindowV.Checked = True
            Else
                PRV_WindowStyle = "H"
                TSM_WindowH.Checked = True
            End If

            ' JOB #5
            'Lock window position
            If Config_Read("lockPosition", "", False) = "Y" Then
                TSM_Lock.Checked = True
            Else
                TSM_Lock.Checked = False
            End If

            ' JOB #6
            'Refresh speed
            setRefreshSpeed()

            ' JOB #7
            'Show the window
            Me.Show()

            ' JOB #8
            Application.DoEvents()
            ' PRG_Donate is held True during the first layout so the donate icon is hidden and no
            ' extra space is reserved; the real state is decided below.
            PRG_Donate = True

            ' JOB #9
            'Read if minimized to tray or app is shown on screen
            If Config_Read("minimizedTray", "", False) = "Y" Then
                setFormLocation(True)
                FRM_Visible = False
            Else
                setFormLocation(False)
                FRM_Visible = True
            End If

            ' JOB #10

            PRG_Donate = False
            Me.TopMost = True
            ' Timer_Speed_Tick indexes PRV_PCounter with PRV_NetworkInterface, so the timer starts
            ' only once an adapter is selected.
            If PRV_NetworkInterface <> -1 Then
                Timer_Speed.Enabled = True
            End If

            'Verify if run at startup is enabled
            AutoStartup_Verify(TSM_Autostart)

            ' Check for new version
            PRG_CheckUpdates(False)

            ' Verify the PRG checksum
            WEB_Verify_MD5_EXE()

            'Verify if it is time to show the donation window
            Donate_Check(PRG_Donate_Days)

            'Init the program functions
            If Not PRG_Donate Then
                ' Redo the layout with room for the donate icon, keeping the current visibility.
                Donate_Set()
            End If


            ' JOB #11
            Dim MyToolTip As New ToolTip()

            ' Set up the ToolTip text for the Object.
            MyToolTip.SetToolTip(PB_PayPal, "Donate and this icon will never displayed anymore! :)")
            MyToolTip.IsBalloon = True
            MyToolTip.ShowAlways = True

            ' /////// JOB #12 /////////////////////////////////////////////////////////////////////////
            Timer_SystrayRecreate.Enabled = True

            ' /////// ACTION FINALIZATION //////////////////////////////////////////////////////////////
            PRG_Loading = False


        Catch ex As Exception
            MessageBox.Show("FATAL ERROR: " & ex.Message, PRG_Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Update_LOG("ERROR [form.Load()] [" & ex.Message & "]", False, "", False)

            'TERMINATE PROGRAM
            PRG_Exit = True
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Donation has detected, or not, show notify icon
    ''' </summary>
    Public Sub Donate_Set()
        ' Re-lays out while keeping the form shown or hidden as it is.
        If FRM_Visible Then
            setFormLocation(False)
        Else
            setFormLocation(True)
        End If
    End Sub

    ''' <summary>
    ''' Timer App update
    ''' </summary>
    Private Sub Timer_Update_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Update.Tick
        Dim CK_UPD As Boolean
        Try
            ' The timer is stopped for the duration of the tick and restarted only by the last
            ' line of the Try, so an exception leaves it off for good. CK_UPD decides whether
            ' another tick follows.
            Timer_Update.Enabled = False
            Timer_Update.Interval = 30000
            CK_UPD = True
            GLB_Timer_CK_count += 1

            If GLB_Timer_CK_onlyStats Then
                'TIME TO SEND ONLY THE STATS
                If My.Computer.Network.IsAvailable Or GLB_Timer_CK_count > 5 Then
                    ' Stats are sent once, after which the timer stays off. Until then the tick
                    ' repeats every 30 s, and after more than five ticks the send goes ahead even
                    ' without a network.
                    CK_UPD = False
                    GA_Track_APP()

                    'IF A DONATION STATE HAS CHANGED, HIDE OR SHOW THE DONATION ICON
                    If Not PRG_Freeware AndAlso (PRG_Donate_Last_State = "E" Or PRG_Donate_Last_State = "") Then
                        'Verify if it is time to show the donation window
                        Dim OldDonate As Boolean = PRG_Donate
                        Donate_Check(PRG_Donate_Days)
                        ' Layout is redone only when the donation state actually changed.
                        If OldDonate <> PRG_Donate Then
                            Donate_Set()
                        End If
                    End If
                End If
            Else
                'TIME TO SEND STATS AND VERIFY UPDATES
                If WEB_CheckUpdate(True, Nothing) Then
                    GLB_Timer_CK_onlyStats = True
                Else
                    ' After more than ten failed update checks it stops checking and only sends
                    ' stats.
                    If GLB_Timer_CK_count > 10 Then
                        GLB_Timer_CK_onlyStats = True
                    End If
                End If
            End If

            Timer_Update.Enabled = CK_UPD
        Catch ex As Exception
            GA_Report_ERR("Timer_Update_Tick_" & ex.Message)
            Update_LOG("ERROR [Timer_Update_Tick] [" & ex.Message & "]", False, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Timer exit
    ''' </summary>
    Private Sub Timer_Close_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Close.Tick

        Try
            PRG_Exit = True
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refresh detected network adapters
    ''' </summary>
    Private Function refreshNetworkAdapters() As Boolean
        Dim pErr As String = ""

        Try
            'list all network cards
            Dim NIC As New PerformanceCounterCategory("Network Interface")
            Dim i As Integer
            Dim instance As String = ""

            ' Uppercased so the match against each instance name below is case-insensitive.
            Dim pNetworkInterface As String = UCase(Config_Read("networkInterface", "", False))

            'Reset all network counters and tsm menu items
            If PRV_PCounter IsNot Nothing Then
                For Each pCounter As str_Counter In PRV_PCounter
                    If pCounter.pCounterR IsNot Nothing Then pCounter.pCounterR.Dispose()
                    If pCounter.pCounterS IsNot Nothing Then pCounter.pCounterS.Dispose()
                Next
            End If
            While TSM_NetInterface.DropDownItems.Count <> 0
                ' Disposing a menu item also removes it from DropDownItems, so index 0 is always
                ' the next item and the loop ends when the list is empty.
                TSM_NetInterface.DropDownItems(0).Dispose()
            End While
            ReDim PRV_PCounter(0)
            PRV_NetworkInterface = -1

            For Each instance In NIC.GetInstanceNames()

                ' The loopback instance is excluded by name, case-insensitively.
                If Not instance.ToUpper.Contains("MS TCP LOOPBACK INTERFACE") Then
                    Try
                        'EXCLUDER THE LOOPBACK INTERFACE

                        ReDim Preserve PRV_PCounter(i)
                        With PRV_PCounter(i)
                            .pInterface = instance
                            .pCounterR = New System.Diagnostics.PerformanceCounter()
                            .pCounterR.CategoryName = "Network Interface"
                            .pCounterR.CounterName = "Bytes Received/sec"
                            .pCounterR.ReadOnly = True
                            .pCounterR.InstanceName = instance

                            .pCounterS = New System.Diagnostics.PerformanceCounter()
                            .pCounterS.CategoryName = "Network Interface"
                            .pCounterS.CounterName = "Bytes Sent/sec"
                            .pCounterS.ReadOnly = True
                            .pCounterS.InstanceName = instance

                            .pTSM = New ToolStripMenuItem
                            .pTSM.Text = instance
                            .pTSM.Tag = i
                            If pNetworkInterface = instance.ToUpper Then
                                PRV_NetworkInterface = i
                                .pTSM.Checked = True
                            End If
                            TSM_NetInterface.DropDownItems.Add(.pTSM)
                            AddHandler .pTSM.Click, AddressOf TSM_NetInterface_Monitor
                        End With

                        i += 1
                    Catch ex As Exception
                        pErr &= "ERROR [refreshNetworkAdapters(" & instance & ")] " & ex.Message & vbNewLine
                    End Try
                End If 'end excluding loopback adapter displaying
            Next

            If PRV_NetworkInterface = -1 Then
                'Something goes wrong or you need to choose another network interface to watch!
                If TSM_NetInterface.DropDownItems.Count > 0 Then
                    Dim pNet As String = ""
                    For Each pItem As ToolStripMenuItem In TSM_NetInterface.DropDownItems
                        pNet = pItem.Text.ToUpper
                        ' With no saved match, take the first adapter whose name contains one of
                        ' these fragments; otherwise the block below takes the first item.
                        If InStr(pNet, "INTEL") > 0 Or InStr(pNet, "REALTEK") > 0 Or InStr(pNet, "NETWORK") > 0 Or InStr(pNet, "GIGABIT") > 0 Then
                            pItem.Checked = True
                            PRV_NetworkInterface = CInt(pItem.Tag)
                            Exit For
                        End If
                    Next

                    If PRV_NetworkInterface = -1 Then
                        For Each pItem As ToolStripMenuItem In TSM_NetInterface.DropDownItems
                            pItem.Checked = True
                            PRV_NetworkInterface = CInt(pItem.Tag)
                            Exit For
                        Next
                    End If
                    ' Saving the chosen name lets the next start match it directly and skip this
                    ' fallback and message.
                    Config_Save("networkInterface", PRV_PCounter(PRV_NetworkInterface).pInterface, "", False, False)

                    If TSM_NetInterface.DropDownItems.Count > 1 Then
                        my_MsgBox("You have many network interfaces, by default this adapter has been selected:" & vbNewLine & vbNewLine & PRV_PCounter(PRV_NetworkInterface).pInterface & vbNewLine & vbNewLine & "you can choose which interface monitor by selecting it in the menu." & vbNewLine & vbNewLine & "To open the menu simply right click on the software window or on the systray icon!", MessageBoxIcon.Information, False)
                    End If

                Else
                    'NO INTERFACCE DETECTED PLEASE CONTACT DEVELOPER THAT HAS BEEN MADE A WRONG ERROR CHECK, NO NETWORK INTERFACE WAS MONITORABLE
                    If pErr = "" Then
                        my_MsgBox("ERROR: no network interface detected!", MessageBoxIcon.Error, False)
                    Else
                        ' With collected errors, leaving the Try skips Return True so the error
                        ' reporting below runs and the function returns False.
                        Exit Try
                    End If

                End If
            End If

            Return True

        Catch ex As Exception
            pErr = "ERROR [refreshNetworkAdapters(init)] " & ex.Message & vbNewLine
        End Try

        If pErr <> "" Then
            Update_LOG(pErr, False, "", False)
            GA_Report_ERR("refreshNetworkAdapters_[" & pErr & "]")
            ' Errors are told apart by message text; any other text falls to the generic branch.
            If InStr(pErr.ToUpper, "INPUT STRING WAS NOT IN A CORRECT FORMAT") > 0 Then

                'Read this Microsoft page to fix your problem - http://support.microsoft.com/kb/300956
                If my_MsgBox("No network interface found! Your Windows Performance Counter is corrupt." & vbNewLine & vbNewLine & "Read this to fix your problem: http://support.microsoft.com/kb/300956" & vbNewLine & vbNewLine & "Do you want to open the Microsoft KB page?", MessageBoxIcon.Warning, True) = System.Windows.Forms.DialogResult.Yes Then
                    Process.Start("http://support.microsoft.com/kb/300956")
                End If

            ElseIf InStr(pErr.ToUpper, "CATEGORY DOES NOT EXIST") > 0 Then
                'Read this Microsoft page to fix your problem - http://technet.microsoft.com/en-us/library/cc784382%28WS.10%29.aspx
                If my_MsgBox("No network interface found! Your Windows Performance Counter is disabled." & vbNewLine & vbNewLine & "Read this to fix your problem: http://technet.microsoft.com/en-us/library/cc784382%28WS.10%29.aspx" & vbNewLine & vbNewLine & "Do you want to open the Microsoft Technet page?", MessageBoxIcon.Warning, True) = System.Windows.Forms.DialogResult.Yes Then
                    Process.Start("http://technet.microsoft.com/en-us/library/cc784382%28WS.10%29.aspx")
                End If

            Else
                my_MsgBox("No network interface found! Possible errors:" & vbNewLine & vbNewLine & pErr, MessageBoxIcon.Warning, False)
                If my_MsgBox("You can try to fix these errors by following these tips:" & vbNewLine & vbNewLine & "http://support.microsoft.com/kb/300956" & vbNewLine & vbNewLine & "http://technet.microsoft.com/en-us/library/cc784382%28WS.10%29.aspx" & vbNewLine & vbNewLine & "Do you want to open open the Microsoft KB pages.", MessageBoxIcon.Warning, True) = System.Windows.Forms.DialogResult.Yes Then
                    Process.Start("http://support.microsoft.com/kb/300956")
                    Process.Start("http://technet.microsoft.com/en-us/library/cc784382%28WS.10%29.aspx")
                End If
            End If
            my_MsgBox("The application will close. Please fix this error and execute again the software.", MessageBoxIcon.Information, False)
            ' Form_Main_Load and the manual refresh exit the program when this returns False.
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Set refresh speed based upon the saved configuration
    ''' </summary>
    Private Sub setRefreshSpeed()

        'Reset all tsm checkboxes
        TSM_Refresh_100.Checked = False
        TSM_Refresh_500.Checked = False
        TSM_Refresh_1000.Checked = False
        TSM_Refresh_2000.Checked = False

        ' Any value other than 100, 500 or 2000, including an empty one, falls back to 1000 ms.
        Dim pSpeed As String = Config_Read("refreshSpeed", "", False)
        If pSpeed = "100" Then
            Timer_Speed.Interval = 100
            TSM_Refresh_100.Checked = True
        ElseIf pSpeed = "500" Then
            Timer_Speed.Interval = 500
            TSM_Refresh_500.Checked = True
        ElseIf pSpeed = "2000" Then
            Timer_Speed.Interval = 2000
            TSM_Refresh_2000.Checked = True
        Else
            Timer_Speed.Interval = 1000
            TSM_Refresh_1000.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Change speed label based upon the computed speed.
    ''' </summary>
    Private Sub Timer_Speed_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Speed.Tick
        ' The timer is off while the counters are read, so a slow read or the DoEvents below
        ' cannot start a second tick inside this one; it is turned back on after the Try,
        ' including after an error.
        Timer_Speed.Enabled = False

        Try
            ' Received bytes per second, shown in whole KB. Rate counters return 0 on their first
            ' NextValue, so the first tick shows 0. Example: 1,536,000 B/s / 1024 = 1500,
            ' formatted as "1,500" in a culture that groups thousands; anything under 0.5 KB/s
            ' rounds to "0".
            Dim KB_IN As String = FormatNumber(PRV_PCounter(PRV_NetworkInterface).pCounterR.NextValue / 1024, 0)
            Dim KB_OUT As String = FormatNumber(PRV_PCounter(PRV_NetworkInterface).pCounterS.NextValue / 1024, 0)

            'SHOW A BLACK LOADING BAR IF SPEED IS 0 KB/s
            If KB_IN = "0" Then
                PB_Arrow_Left.Image = PB_Arrow_Left_BW.Image
            Else
                PB_Arrow_Left.Image = PB_Arrow_Left_CL.Image
            End If
            If KB_OUT = "0" Then
                PB_Arrow_Right.Image = PB_Arrow_Right_BW.Image
            Else
                PB_Arrow_Right.Image = PB_Arrow_Right_CL.Image
            End If

            Label_Speed_R.Text = KB_IN & " KB/s"
            Label_Speed_S.Text = KB_OUT & " KB/s"

            ' NotifyIcon.Text must not exceed 63 characters or the assignment throws, so the
            ' tooltip is cut to 63; a long adapter speed string loses its tail rather than failing
            ' the tick.
            NotifyIcon_MNS.Text = Strings.Left(PRG_Name & " [IN " & Label_Speed_R.Text & " | OUT " & Label_Speed_S.Text & "]", 63)

            Application.DoEvents()

        Catch ex As Exception
            Label_Speed_R.Text = "[ERR] KB/s"
            Label_Speed_S.Text = "[ERR] KB/s"
            NotifyIcon_MNS.Text = PRG_Name & " [IN -ERR- | OUT -ERR-]"

        End Try


        Timer_Speed.Enabled = True
    End Sub

    ''' <summary>
    ''' Change refresh speed
    ''' </summary>
    Private Sub TSM_Refresh_100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_Refresh_100.Click, TSM_Refresh_1000.Click, TSM_Refresh_2000.Click, TSM_Refresh_500.Click
        ' The menu Tags hold "100", "500", "1000" and "2000", the same strings setRefreshSpeed
        ' compares.
        Config_Save("refreshSpeed", sender.tag, "", False, False)
        setRefreshSpeed()
    End Sub

    ''' <summary>
    ''' Manual selection of the network interface
    ''' </summary>
    Private Sub TSM_NetInterface_Monitor(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Tag is the index into PRV_PCounter; the instance name, not the index, is saved so the
        ' choice survives a reordered adapter list.
        PRV_NetworkInterface = CInt(sender.tag)
        'SAVE SETTING
        Config_Save("networkInterface", sender.text, "", False, False)

        'Reset all checkbox
        For Each pItem In TSM_NetInterface.DropDownItems
            pItem.checked = False
        Next
        'Set new interface monitor
        sender.checked = True

        ' Started here too, because the timer may never have run if no adapter was selected at
        ' load.
        Timer_Speed.Enabled = True
    End Sub

    ''' <summary>
    ''' Change window style orizontal/vertical
    ''' </summary>
    Private Sub TSM_WindowHV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_WindowH.Click, TSM_WindowV.Click
        ' Tags are "H" or "V", the only values the layout code distinguishes.
        PRV_WindowStyle = sender.tag
        TSM_WindowH.Checked = False
        TSM_WindowV.Checked = False
        sender.checked = True

        If FRM_Visible Then
            setFormLocation(False)
        Else
            setFormLocation(True)
        End If
    End Sub

    ''' <summary>
    ''' Set form location and style. Detect if the user present the window on screen
    ''' </summary>
    ''' <param name="my_Hide"></param>
    Private Sub setFormLocation(Optional ByVal my_Hide As Boolean = False)
        'AGGIUNGO SPAZIO AI COMPONENTI PER ROTONDO
        Dim pPositionX As String = Config_Read("positionX", "", False)
        Dim pPositionY As String = Config_Read("positionY", "", False)
        Dim pExtraWidth As Integer = 0
        Dim pExtraHeight As Integer = 0

        If PRG_Donate Then
            'USER IS A DONOT, HIDE ICON DONATATE
            PB_PayPal.Visible = False
        Else
            PB_PayPal.Visible = True
            ' Icon size plus a 1-px gap. With the 57 x 18 designer icon the horizontal form is 190
            ' + 58 = 248 wide and the vertical form 36 + 19 = 55 high.
            pExtraWidth = PB_PayPal.Width + 1
            pExtraHeight = PB_PayPal.Height + 1
        End If

        If PRV_WindowStyle = "H" Then
            Config_Save("windowStyle", "H", "", False, False)
            'ORIZONTALE STYLE MODE
            Me.Size = New Size(190 + pExtraWidth, 18)
            PB_PayPal.Location = New Point(0, 0)
            Label_Line.Size = New Size(1, 16)
            Label_Line.Visible = True

            PB_Arrow_Left.Location = New Point(pExtraWidth + 2, 1)
            Label_Speed_R.Location = New Point(pExtraWidth + 20, 3)
            ' Horizontal controls are chained left to right. With no icon: line at 20 + 70 + 2 =
            ' 92, right arrow at 98, send label at 98 + 16 + 2 = 116, ending at 186 inside the 190
            ' width.
            Label_Line.Location = New Point(Label_Speed_R.Location.X + Label_Speed_R.Width + 2, 1)
            PB_Arrow_Right.Location = New Point(Label_Line.Location.X + 6, PB_Arrow_Left.Location.Y)
            Label_Speed_S.Location = New Point(PB_Arrow_Right.Location.X + PB_Arrow_Right.Width + 2, Label_Speed_R.Location.Y)
        Else
            Config_Save("windowStyle", "V", "", False, False)
            'VERTICAL STYLE MODE
            Me.Size = New Size(90, 36 + pExtraHeight)
            PB_PayPal.Location = New Point(17, 0)
            Label_Line.Visible = False

            PB_Arrow_Left.Location = New Point(2, 1 + pExtraHeight)
            Label_Speed_R.Location = New Point(18, 3 + pExtraHeight)
            PB_Arrow_Right.Location = New Point(2, 18 + pExtraHeight)
            Label_Speed_S.Location = New Point(18, 20 + pExtraHeight)
        End If


        ' The visibility is saved so the next start restores the same state.
        If my_Hide Then
            TSM_Hide.Checked = True
            FRM_Visible = False
            Config_Save("minimizedTray", "Y", "", False, False)
            Hide_Form(Me)
        Else
            TSM_Hide.Checked = False
            Me.Visible = True
            FRM_Visible = True
            Config_Save("minimizedTray", "N", "", False, False)
            ' Empty saved coordinates mean the default spot: 100 px left of the primary working
            ' area's right edge, 2 px from the top.
            If pPositionX = "" Or pPositionY = "" Then
                Me.Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 100, 2)
            Else
                ' Saved coordinates must fit Int16 (-32768 to 32767).
                Me.Location = New Point(Convert.ToInt16(pPositionX), Convert.ToInt16(pPositionY))
            End If

            'CK IF THE SAVED POSITION IS VALID WITH THIS MONITORS STATUS
            If SystemInformation.MonitorCount = 1 Then
                If Me.Location.X + Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then
                    Me.Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 1, Me.Location.Y)
                End If
                If Me.Location.Y + Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                    Me.Location = New Point(Me.Location.X, Screen.PrimaryScreen.WorkingArea.Height - Me.Height)
                End If
            End If

            'BRING FORM ON TOP!
            Me.TopMost = False
            ' Lets the TopMost = False take effect before it is set again, which raises the window
            ' above others.
            Application.DoEvents()
            Me.TopMost = True
        End If
    End Sub

    ''' <summary>
    ''' Allow user to move the app window on the screen using mose drag
    ''' </summary>
    Private Sub Form_Main_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label_Line.MouseDown, Label_Speed_S.MouseDown, Label_Speed_R.MouseDown, PB_Arrow_Left.MouseDown, PB_Arrow_Right.MouseDown, Me.MouseDown

        'CK IF LOCK POSITION IS TRUE
        If Config_Read("lockPosition", "", False) = "Y" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Left Then
            'CALCULATE DELTA XY
            PRV_DeltaX = System.Windows.Forms.Cursor.Position.X - Me.Location.X
            PRV_DeltaY = System.Windows.Forms.Cursor.Position.Y - Me.Location.Y

            ' Timer_POS polls the cursor every 25 ms instead of MouseMove, so dragging continues
            ' when the cursor leaves the control it grabbed.
            Timer_POS.Enabled = True
        End If
    End Sub

    Private Sub Form_Main_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label_Line.MouseUp, Label_Speed_S.MouseUp, Label_Speed_R.MouseUp, PB_Arrow_Left.MouseUp, PB_Arrow_Right.MouseUp, Me.MouseUp
        ' Position is saved only on left-button release, not on every move.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'STOP TIMER POS
            Timer_POS.Enabled = False
            'SAVE POSITION
            Config_Save("positionX", Me.Location.X.ToString, "", False, False)
            Config_Save("positionY", Me.Location.Y.ToString, "", False, False)
        End If
    End Sub

    Private Sub Timer_POS_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_POS.Tick
        'SET NEW POSITION XY
        Dim x As Integer = System.Windows.Forms.Cursor.Position.X - PRV_DeltaX
        Dim y As Integer = System.Windows.Forms.Cursor.Position.Y - PRV_DeltaY

        'CHECK FOR OUT OF SCREEN SPACE
        If SystemInformation.MonitorCount = 1 Then
            'ONE SCREEN AVAILABLE
            If x < 0 Then
                x = 0
            ElseIf x + Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then
                x = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
            End If
            If y < 0 Then
                y = 0
            ElseIf y + Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                y = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
            End If
        End If

        'Set new location of this form.
        Me.Location = New Point(x, y)
    End Sub

    ''' <summary>
    ''' Minimize windows to the system tray
    ''' </summary>
    Private Sub TSM_Hide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_Hide.Click
        If FRM_Visible Then
            setFormLocation(True)
        Else
            setFormLocation(False)
        End If
    End Sub

    ''' <summary>
    ''' Show the app upon the systray click.
    ''' </summary>
    Private Sub NotifyIcon_MNS_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon_MNS.MouseClick
        'SHOW FORM
        setFormLocation()
        'BRING FORM ON TOP!
        Me.TopMost = False
        Application.DoEvents()
        Me.TopMost = True
    End Sub

    ''' <summary>
    ''' Lock window position
    ''' </summary>
    Private Sub TSM_Lock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSM_Lock.Click
        If TSM_Lock.Checked = True Then
            'UNLOCK THE POSITION
            Config_Save("lockPosition", "N", "", False, False)
            TSM_Lock.Checked = False
        Else
            'LOCK THE POSITION
            Config_Save("lockPosition", "Y", "", False, False)
            TSM_Lock.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Show about page
    ''' </summary>
    Private Sub TSM_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_About.Click
        Form_About.Show()
    End Sub

    ''' <summary>
    ''' Manage autostart with windows, enable and disable from the menu
    ''' </summary>
    Private Sub TSM_Autostart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_Autostart.Click
        AutoStartup_AddRemove(TSM_Autostart)
    End Sub

    ''' <summary>
    ''' Open donate window.
    ''' </summary>
    Private Sub TSM_Donate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_Donate.Click, PB_PayPal.Click
        Form_Donate.Show()
    End Sub

    ''' <summary>
    ''' Manually check for updates.
    ''' </summary>
    Private Sub TSM_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_Update.Click
        WEB_CheckUpdate(False, Nothing)
    End Sub

    ''' <summary>
    ''' Exit from application.
    ''' </summary>
    Private Sub TSM_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_Exit.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Manually refresh list of the network adapters
    ''' </summary>
    Private Sub TSM_RefreshAdapter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_RefreshAdapter.Click
        If Not refreshNetworkAdapters() Then
            'Network adapter not found! Close the program.
            PRG_Exit = True
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Restore window position at default and disable lock (if needed)
    ''' </summary>
    Private Sub TSM_Restore_Window_Pos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSM_Restore_Window_Pos.Click

        If TSM_Lock.Checked Then
            ' Goes through the click handler so both the saved setting and the check mark are
            ' cleared.
            TSM_Lock_Click(Nothing, Nothing)
        End If

        ' Empty values make setFormLocation use the default position.
        Config_Save("positionX", "", "", False, False)
        Config_Save("positionY", "", "", False, False)

        'Display form
        setFormLocation()
    End Sub

    ''' <summary>
    ''' Timer that purge the systray detached icon
    ''' </summary>
    Private Sub Timer_SystrayRecreate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_SystrayRecreate.Tick
        ' Runs twice, 30 s and 60 s after load, hiding and reshowing the tray icon, then stops.
        Timer_SystrayRecreate.Enabled = False
        PRV_SysTray_Recreate += 1
        Try
            NotifyIcon_MNS.Visible = False
            my_Pause(1)
            NotifyIcon_MNS.Visible = True
        Catch ex As Exception
        End Try
        If PRV_SysTray_Recreate < 2 Then
            'DO IT 2 TIMES THEN STOP
            Timer_SystrayRecreate.Enabled = True
        End If
    End Sub
End Class
