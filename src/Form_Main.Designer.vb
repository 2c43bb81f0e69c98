<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main))
        Me.Label_Speed_R = New System.Windows.Forms.Label()
        Me.Label_Speed_S = New System.Windows.Forms.Label()
        Me.Timer_Speed = New System.Windows.Forms.Timer(Me.components)
        Me.PB_Arrow_Left = New System.Windows.Forms.PictureBox()
        Me.PB_Arrow_Right = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip_MNS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSM_NetInterface = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_RefreshAdapter = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Refresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Refresh_100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Refresh_500 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Refresh_1000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Refresh_2000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSM_Lock = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Restore_Window_Pos = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_WindowH = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_WindowV = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Hide = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSM_Update = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSM_Autostart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSM_Donate = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon_MNS = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Label_Line = New System.Windows.Forms.Label()
        Me.Timer_POS = New System.Windows.Forms.Timer(Me.components)
        Me.PB_PayPal = New System.Windows.Forms.PictureBox()
        Me.PB_Arrow_Left_BW = New System.Windows.Forms.PictureBox()
        Me.PB_Arrow_Right_BW = New System.Windows.Forms.PictureBox()
        Me.PB_Arrow_Left_CL = New System.Windows.Forms.PictureBox()
        Me.PB_Arrow_Right_CL = New System.Windows.Forms.PictureBox()
        Me.Timer_Update = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Close = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_SystrayRecreate = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PB_Arrow_Left, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Arrow_Right, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_MNS.SuspendLayout()
        CType(Me.PB_PayPal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Arrow_Left_BW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Arrow_Right_BW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Arrow_Left_CL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Arrow_Right_CL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label_Speed_R
        '
        Me.Label_Speed_R.BackColor = System.Drawing.Color.Transparent
        Me.Label_Speed_R.Location = New System.Drawing.Point(16, 3)
        Me.Label_Speed_R.Name = "Label_Speed_R"
        Me.Label_Speed_R.Size = New System.Drawing.Size(70, 14)
        Me.Label_Speed_R.TabIndex = 1
        Me.Label_Speed_R.Text = "88.888 KB/s"
        Me.Label_Speed_R.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_Speed_S
        '
        Me.Label_Speed_S.BackColor = System.Drawing.Color.Transparent
        Me.Label_Speed_S.Location = New System.Drawing.Point(16, 20)
        Me.Label_Speed_S.Name = "Label_Speed_S"
        Me.Label_Speed_S.Size = New System.Drawing.Size(70, 14)
        Me.Label_Speed_S.TabIndex = 3
        Me.Label_Speed_S.Text = "--.--- KB/s"
        Me.Label_Speed_S.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Timer_Speed
        '
        Me.Timer_Speed.Interval = 1000
        '
        'PB_Arrow_Left
        '
        Me.PB_Arrow_Left.Image = CType(resources.GetObject("PB_Arrow_Left.Image"), System.Drawing.Image)
        Me.PB_Arrow_Left.Location = New System.Drawing.Point(2, 1)
        Me.PB_Arrow_Left.Name = "PB_Arrow_Left"
        Me.PB_Arrow_Left.Size = New System.Drawing.Size(16, 16)
        Me.PB_Arrow_Left.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_Arrow_Left.TabIndex = 4
        Me.PB_Arrow_Left.TabStop = False
        '
        'PB_Arrow_Right
        '
        Me.PB_Arrow_Right.Image = CType(resources.GetObject("PB_Arrow_Right.Image"), System.Drawing.Image)
        Me.PB_Arrow_Right.Location = New System.Drawing.Point(2, 18)
        Me.PB_Arrow_Right.Name = "PB_Arrow_Right"
        Me.PB_Arrow_Right.Size = New System.Drawing.Size(16, 16)
        Me.PB_Arrow_Right.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_Arrow_Right.TabIndex = 5
        Me.PB_Arrow_Right.TabStop = False
        '
        'ContextMenuStrip_MNS
        '
        Me.ContextMenuStrip_MNS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSM_NetInterface, Me.TSM_RefreshAdapter, Me.TSM_Refresh, Me.ToolStripSeparator4, Me.TSM_Lock, Me.TSM_Restore_Window_Pos, Me.TSM_WindowH, Me.TSM_WindowV, Me.TSM_Hide, Me.ToolStripSeparator2, Me.TSM_Update, Me.ToolStripSeparator3, Me.TSM_Autostart, Me.ToolStripSeparator1, Me.TSM_Donate, Me.TSM_About, Me.TSM_Exit})
        Me.ContextMenuStrip_MNS.Name = "ContextMenuStrip_MNS"
        Me.ContextMenuStrip_MNS.Size = New System.Drawing.Size(226, 314)
        '
        'TSM_NetInterface
        '
        Me.TSM_NetInterface.Name = "TSM_NetInterface"
        Me.TSM_NetInterface.Size = New System.Drawing.Size(225, 22)
        Me.TSM_NetInterface.Text = "Network adapter to monitor"
        '
        'TSM_RefreshAdapter
        '
        Me.TSM_RefreshAdapter.Name = "TSM_RefreshAdapter"
        Me.TSM_RefreshAdapter.Size = New System.Drawing.Size(225, 22)
        Me.TSM_RefreshAdapter.Text = "Refresh network adapters list"
        '
        'TSM_Refresh
        '
        Me.TSM_Refresh.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSM_Refresh_100, Me.TSM_Refresh_500, Me.TSM_Refresh_1000, Me.TSM_Refresh_2000})
        Me.TSM_Refresh.Name = "TSM_Refresh"
        Me.TSM_Refresh.Size = New System.Drawing.Size(225, 22)
        Me.TSM_Refresh.Text = "Speed refresh rate"
        '
        'TSM_Refresh_100
        '
        Me.TSM_Refresh_100.Name = "TSM_Refresh_100"
        Me.TSM_Refresh_100.Size = New System.Drawing.Size(175, 22)
        Me.TSM_Refresh_100.Tag = "100"
        Me.TSM_Refresh_100.Text = "Really fast (100 ms)"
        '
        'TSM_Refresh_500
        '
        Me.TSM_Refresh_500.Name = "TSM_Refresh_500"
        Me.TSM_Refresh_500.Size = New System.Drawing.Size(175, 22)
        Me.TSM_Refresh_500.Tag = "500"
        Me.TSM_Refresh_500.Text = "Fast (500 ms)"
        '
        'TSM_Refresh_1000
        '
        Me.TSM_Refresh_1000.Name = "TSM_Refresh_1000"
        Me.TSM_Refresh_1000.Size = New System.Drawing.Size(175, 22)
        Me.TSM_Refresh_1000.Tag = "1000"
        Me.TSM_Refresh_1000.Text = "Normal (1 second)"
        '
        'TSM_Refresh_2000
        '
        Me.TSM_Refresh_2000.Name = "TSM_Refresh_2000"
        Me.TSM_Refresh_2000.Size = New System.Drawing.Size(175, 22)
        Me.TSM_Refresh_2000.Tag = "2000"
        Me.TSM_Refresh_2000.Text = "Slow (2 seconds)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(222, 6)
        '
        'TSM_Lock
        '
        Me.TSM_Lock.Name = "TSM_Lock"
        Me.TSM_Lock.Size = New System.Drawing.Size(225, 22)
        Me.TSM_Lock.Text = "Lock window position"
        '
        'TSM_Restore_Window_Pos
        '
        Me.TSM_Restore_Window_Pos.Name = "TSM_Restore_Window_Pos"
        Me.TSM_Restore_Window_Pos.Size = New System.Drawing.Size(225, 22)
        Me.TSM_Restore_Window_Pos.Text = "Restore window position"
        '
        'TSM_WindowH
        '
        Me.TSM_WindowH.Name = "TSM_WindowH"
        Me.TSM_WindowH.Size = New System.Drawing.Size(225, 22)
        Me.TSM_WindowH.Tag = "H"
        Me.TSM_WindowH.Text = "Window style: horizontal"
        '
        'TSM_WindowV
        '
        Me.TSM_WindowV.Name = "TSM_WindowV"
        Me.TSM_WindowV.Size = New System.Drawing.Size(225, 22)
        Me.TSM_WindowV.Tag = "V"
        Me.TSM_WindowV.Text = "Window style: vertical"
        '
        'TSM_Hide
        '
        Me.TSM_Hide.Name = "TSM_Hide"
        Me.TSM_Hide.Size = New System.Drawing.Size(225, 22)
        Me.TSM_Hide.Text = "Minimize to system tray"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(222, 6)
        '
        'TSM_Update
        '
        Me.TSM_Update.Name = "TSM_Update"
        Me.TSM_Update.Size = New System.Drawing.Size(225, 22)
        Me.TSM_Update.Text = "Check for updates"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(222, 6)
        '
        'TSM_Autostart
        '
        Me.TSM_Autostart.Name = "TSM_Autostart"
        Me.TSM_Autostart.Size = New System.Drawing.Size(225, 22)
        Me.TSM_Autostart.Text = "Autostart with Windows"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(222, 6)
        '
        'TSM_Donate
        '
        Me.TSM_Donate.Name = "TSM_Donate"
        Me.TSM_Donate.Size = New System.Drawing.Size(225, 22)
        Me.TSM_Donate.Text = "Donate && register"
        '
        'TSM_About
        '
        Me.TSM_About.Name = "TSM_About"
        Me.TSM_About.Size = New System.Drawing.Size(225, 22)
        Me.TSM_About.Text = "About"
        '
        'TSM_Exit
        '
        Me.TSM_Exit.Name = "TSM_Exit"
        Me.TSM_Exit.Size = New System.Drawing.Size(225, 22)
        Me.TSM_Exit.Text = "Exit"
        '
        'NotifyIcon_MNS
        '
        Me.NotifyIcon_MNS.ContextMenuStrip = Me.ContextMenuStrip_MNS
        Me.NotifyIcon_MNS.Icon = CType(resources.GetObject("NotifyIcon_MNS.Icon"), System.Drawing.Icon)
        Me.NotifyIcon_MNS.Text = "My Network Speed"
        Me.NotifyIcon_MNS.Visible = True
        '
        'Label_Line
        '
        Me.Label_Line.BackColor = System.Drawing.Color.White
        Me.Label_Line.Location = New System.Drawing.Point(105, 6)
        Me.Label_Line.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Line.Name = "Label_Line"
        Me.Label_Line.Size = New System.Drawing.Size(20, 14)
        Me.Label_Line.TabIndex = 108
        Me.Label_Line.Visible = False
        '
        'Timer_POS
        '
        Me.Timer_POS.Interval = 25
        '
        'PB_PayPal
        '
        Me.PB_PayPal.BackColor = System.Drawing.Color.White
        Me.PB_PayPal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_PayPal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB_PayPal.Image = CType(resources.GetObject("PB_PayPal.Image"), System.Drawing.Image)
        Me.PB_PayPal.Location = New System.Drawing.Point(128, 2)
        Me.PB_PayPal.Name = "PB_PayPal"
        Me.PB_PayPal.Size = New System.Drawing.Size(57, 18)
        Me.PB_PayPal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_PayPal.TabIndex = 109
        Me.PB_PayPal.TabStop = False
        Me.PB_PayPal.Tag = "PAYPAL"
        '
        'PB_Arrow_Left_BW
        '
        Me.PB_Arrow_Left_BW.Image = CType(resources.GetObject("PB_Arrow_Left_BW.Image"), System.Drawing.Image)
        Me.PB_Arrow_Left_BW.Location = New System.Drawing.Point(86, 2)
        Me.PB_Arrow_Left_BW.Name = "PB_Arrow_Left_BW"
        Me.PB_Arrow_Left_BW.Size = New System.Drawing.Size(16, 16)
        Me.PB_Arrow_Left_BW.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_Arrow_Left_BW.TabIndex = 118
        Me.PB_Arrow_Left_BW.TabStop = False
        Me.PB_Arrow_Left_BW.Visible = False
        '
        'PB_Arrow_Right_BW
        '
        Me.PB_Arrow_Right_BW.Image = CType(resources.GetObject("PB_Arrow_Right_BW.Image"), System.Drawing.Image)
        Me.PB_Arrow_Right_BW.Location = New System.Drawing.Point(86, 18)
        Me.PB_Arrow_Right_BW.Name = "PB_Arrow_Right_BW"
        Me.PB_Arrow_Right_BW.Size = New System.Drawing.Size(16, 16)
        Me.PB_Arrow_Right_BW.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_Arrow_Right_BW.TabIndex = 119
        Me.PB_Arrow_Right_BW.TabStop = False
        Me.PB_Arrow_Right_BW.Visible = False
        '
        'PB_Arrow_Left_CL
        '
        Me.PB_Arrow_Left_CL.Image = CType(resources.GetObject("PB_Arrow_Left_CL.Image"), System.Drawing.Image)
        Me.PB_Arrow_Left_CL.Location = New System.Drawing.Point(97, 8)
        Me.PB_Arrow_Left_CL.Name = "PB_Arrow_Left_CL"
        Me.PB_Arrow_Left_CL.Size = New System.Drawing.Size(16, 16)
        Me.PB_Arrow_Left_CL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_Arrow_Left_CL.TabIndex = 120
        Me.PB_Arrow_Left_CL.TabStop = False
        Me.PB_Arrow_Left_CL.Visible = False
        '
        'PB_Arrow_Right_CL
        '
        Me.PB_Arrow_Right_CL.Image = CType(resources.GetObject("PB_Arrow_Right_CL.Image"), System.Drawing.Image)
        Me.PB_Arrow_Right_CL.Location = New System.Drawing.Point(108, 18)
        Me.PB_Arrow_Right_CL.Name = "PB_Arrow_Right_CL"
        Me.PB_Arrow_Right_CL.Size = New System.Drawing.Size(16, 16)
        Me.PB_Arrow_Right_CL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_Arrow_Right_CL.TabIndex = 121
        Me.PB_Arrow_Right_CL.TabStop = False
        Me.PB_Arrow_Right_CL.Visible = False
        '
        'Timer_Update
        '
        Me.Timer_Update.Interval = 30000
        '
        'Timer_Close
        '
        Me.Timer_Close.Interval = 10000
        '
        'Timer_SystrayRecreate
        '
        Me.Timer_SystrayRecreate.Interval = 30000
        '
        'Form_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(160, 36)
        Me.ContextMenuStrip = Me.ContextMenuStrip_MNS
        Me.Controls.Add(Me.PB_Arrow_Right_CL)
        Me.Controls.Add(Me.PB_Arrow_Left_CL)
        Me.Controls.Add(Me.PB_Arrow_Right_BW)
        Me.Controls.Add(Me.PB_Arrow_Left_BW)
        Me.Controls.Add(Me.Label_Line)
        Me.Controls.Add(Me.PB_Arrow_Right)
        Me.Controls.Add(Me.PB_Arrow_Left)
        Me.Controls.Add(Me.Label_Speed_S)
        Me.Controls.Add(Me.Label_Speed_R)
        Me.Controls.Add(Me.PB_PayPal)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Main"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "My Network Speed"
        Me.TopMost = True
        CType(Me.PB_Arrow_Left, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Arrow_Right, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_MNS.ResumeLayout(False)
        CType(Me.PB_PayPal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Arrow_Left_BW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Arrow_Right_BW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Arrow_Left_CL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Arrow_Right_CL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_Speed_R As System.Windows.Forms.Label
    Friend WithEvents Label_Speed_S As System.Windows.Forms.Label
    Friend WithEvents Timer_Speed As System.Windows.Forms.Timer
    Friend WithEvents PB_Arrow_Left As System.Windows.Forms.PictureBox
    Friend WithEvents PB_Arrow_Right As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip_MNS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TSM_WindowH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_WindowV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon_MNS As System.Windows.Forms.NotifyIcon
    Friend WithEvents TSM_Hide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label_Line As System.Windows.Forms.Label
    Friend WithEvents Timer_POS As System.Windows.Forms.Timer
    Friend WithEvents PB_PayPal As System.Windows.Forms.PictureBox
    Friend WithEvents TSM_Lock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSM_Update As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSM_Autostart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSM_Donate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_NetInterface As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSM_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_Refresh_100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_Refresh_500 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_Refresh_1000 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_Refresh_2000 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_RefreshAdapter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PB_Arrow_Left_BW As System.Windows.Forms.PictureBox
    Friend WithEvents PB_Arrow_Right_BW As System.Windows.Forms.PictureBox
    Friend WithEvents PB_Arrow_Left_CL As System.Windows.Forms.PictureBox
    Friend WithEvents PB_Arrow_Right_CL As System.Windows.Forms.PictureBox
    Friend WithEvents Timer_Update As System.Windows.Forms.Timer
    Friend WithEvents TSM_Restore_Window_Pos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer_Close As System.Windows.Forms.Timer
    Friend WithEvents Timer_SystrayRecreate As System.Windows.Forms.Timer

End Class
