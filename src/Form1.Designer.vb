Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Pan As System.Windows.Forms.GroupBox
    Friend WithEvents CheckStartup As System.Windows.Forms.CheckBox
    Friend WithEvents CmdStart As System.Windows.Forms.Button
    Friend WithEvents CmdVolume As System.Windows.Forms.Button
    Friend WithEvents CmdSkip As System.Windows.Forms.Button
    Friend WithEvents CMDRecord As System.Windows.Forms.Button
    Friend WithEvents CmdBack As System.Windows.Forms.Button
    Friend WithEvents CmdChan As System.Windows.Forms.Button
    Friend WithEvents CmdReplay As System.Windows.Forms.Button
    Friend WithEvents CmdPlayPause As System.Windows.Forms.Button
    Friend WithEvents CmdSelect As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdApply As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CmdNoValue As System.Windows.Forms.Button
    Friend WithEvents CmdCancelBut As System.Windows.Forms.Button
    Friend WithEvents LblConnected As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents lblDonate As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Pan = New System.Windows.Forms.GroupBox()
        Me.LblConnected = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckStartup = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CmdStart = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CmdVolume = New System.Windows.Forms.Button()
        Me.CmdSkip = New System.Windows.Forms.Button()
        Me.CMDRecord = New System.Windows.Forms.Button()
        Me.CmdBack = New System.Windows.Forms.Button()
        Me.CmdChan = New System.Windows.Forms.Button()
        Me.CmdReplay = New System.Windows.Forms.Button()
        Me.CmdPlayPause = New System.Windows.Forms.Button()
        Me.CmdSelect = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdApply = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CmdCancelBut = New System.Windows.Forms.Button()
        Me.CmdNoValue = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.lblDonate = New System.Windows.Forms.LinkLabel()
        Me.Pan.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(120, 112)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Pan
        '
        Me.Pan.Controls.Add(Me.LblConnected)
        Me.Pan.Controls.Add(Me.CheckBox2)
        Me.Pan.Controls.Add(Me.CheckStartup)
        Me.Pan.Location = New System.Drawing.Point(160, 8)
        Me.Pan.Name = "Pan"
        Me.Pan.Size = New System.Drawing.Size(456, 104)
        Me.Pan.TabIndex = 1
        Me.Pan.TabStop = False
        Me.Pan.Text = "General Settings"
        '
        'LblConnected
        '
        Me.LblConnected.Location = New System.Drawing.Point(8, 64)
        Me.LblConnected.Name = "LblConnected"
        Me.LblConnected.Size = New System.Drawing.Size(168, 32)
        Me.LblConnected.TabIndex = 2
        Me.LblConnected.Text = "Label14"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(88, 40)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(336, 44)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "Control mouse with Gamepad when MCE not loaded"
        Me.CheckBox2.Visible = False
        '
        'CheckStartup
        '
        Me.CheckStartup.Location = New System.Drawing.Point(8, 16)
        Me.CheckStartup.Name = "CheckStartup"
        Me.CheckStartup.Size = New System.Drawing.Size(336, 40)
        Me.CheckStartup.TabIndex = 0
        Me.CheckStartup.Text = "Start with Windows"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CmdStart)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.CmdVolume)
        Me.GroupBox2.Controls.Add(Me.CmdSkip)
        Me.GroupBox2.Controls.Add(Me.CMDRecord)
        Me.GroupBox2.Controls.Add(Me.CmdBack)
        Me.GroupBox2.Controls.Add(Me.CmdChan)
        Me.GroupBox2.Controls.Add(Me.CmdReplay)
        Me.GroupBox2.Controls.Add(Me.CmdPlayPause)
        Me.GroupBox2.Controls.Add(Me.CmdSelect)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(608, 128)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "MCE Mapping"
        '
        'CmdStart
        '
        Me.CmdStart.Location = New System.Drawing.Point(488, 88)
        Me.CmdStart.Name = "CmdStart"
        Me.CmdStart.Size = New System.Drawing.Size(96, 24)
        Me.CmdStart.TabIndex = 28
        Me.CmdStart.Text = "Button15"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(408, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 24)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Start/Home/ Launch MCE:"
        '
        'CmdVolume
        '
        Me.CmdVolume.Location = New System.Drawing.Point(488, 24)
        Me.CmdVolume.Name = "CmdVolume"
        Me.CmdVolume.Size = New System.Drawing.Size(96, 24)
        Me.CmdVolume.TabIndex = 26
        Me.CmdVolume.Text = "Button8"
        '
        'CmdSkip
        '
        Me.CmdSkip.Location = New System.Drawing.Point(280, 88)
        Me.CmdSkip.Name = "CmdSkip"
        Me.CmdSkip.Size = New System.Drawing.Size(96, 24)
        Me.CmdSkip.TabIndex = 25
        Me.CmdSkip.Text = "Button7"
        '
        'CMDRecord
        '
        Me.CMDRecord.Location = New System.Drawing.Point(280, 56)
        Me.CMDRecord.Name = "CMDRecord"
        Me.CMDRecord.Size = New System.Drawing.Size(96, 24)
        Me.CMDRecord.TabIndex = 24
        Me.CMDRecord.Text = "Button6"
        '
        'CmdBack
        '
        Me.CmdBack.Location = New System.Drawing.Point(280, 24)
        Me.CmdBack.Name = "CmdBack"
        Me.CmdBack.Size = New System.Drawing.Size(96, 24)
        Me.CmdBack.TabIndex = 23
        Me.CmdBack.Text = "Button5"
        '
        'CmdChan
        '
        Me.CmdChan.Location = New System.Drawing.Point(488, 56)
        Me.CmdChan.Name = "CmdChan"
        Me.CmdChan.Size = New System.Drawing.Size(96, 24)
        Me.CmdChan.TabIndex = 22
        Me.CmdChan.Text = "Button4"
        '
        'CmdReplay
        '
        Me.CmdReplay.Location = New System.Drawing.Point(88, 88)
        Me.CmdReplay.Name = "CmdReplay"
        Me.CmdReplay.Size = New System.Drawing.Size(96, 24)
        Me.CmdReplay.TabIndex = 21
        Me.CmdReplay.Text = "Button3"
        '
        'CmdPlayPause
        '
        Me.CmdPlayPause.Location = New System.Drawing.Point(88, 56)
        Me.CmdPlayPause.Name = "CmdPlayPause"
        Me.CmdPlayPause.Size = New System.Drawing.Size(96, 24)
        Me.CmdPlayPause.TabIndex = 20
        Me.CmdPlayPause.Text = "Button2"
        '
        'CmdSelect
        '
        Me.CmdSelect.Location = New System.Drawing.Point(88, 24)
        Me.CmdSelect.Name = "CmdSelect"
        Me.CmdSelect.Size = New System.Drawing.Size(96, 24)
        Me.CmdSelect.TabIndex = 19
        Me.CmdSelect.Text = "Button1"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(408, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 32)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Volume (Shift):"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(408, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 32)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Page/Channel (Shift):"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(216, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 24)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Skip:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 24)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Replay:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(216, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 32)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Record:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 24)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Play/Pause:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(216, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 24)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Back:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Select:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button10)
        Me.GroupBox3.Controls.Add(Me.Button11)
        Me.GroupBox3.Controls.Add(Me.Button12)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Location = New System.Drawing.Point(-592, 256)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(608, 72)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mouse Mapping"
        Me.GroupBox3.Visible = False
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(280, 24)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(96, 24)
        Me.Button10.TabIndex = 31
        Me.Button10.Text = "Button10"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(488, 24)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(96, 24)
        Me.Button11.TabIndex = 30
        Me.Button11.Text = "Button11"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(88, 24)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(96, 24)
        Me.Button12.TabIndex = 29
        Me.Button12.Text = "Button12"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(408, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 24)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Turbo:"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(216, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 24)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Right Click:"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 24)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Left Click:"
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(208, 264)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(96, 24)
        Me.CmdOK.TabIndex = 31
        Me.CmdOK.Text = "Close"
        '
        'CmdApply
        '
        Me.CmdApply.Enabled = False
        Me.CmdApply.Location = New System.Drawing.Point(528, 272)
        Me.CmdApply.Name = "CmdApply"
        Me.CmdApply.Size = New System.Drawing.Size(96, 24)
        Me.CmdApply.TabIndex = 32
        Me.CmdApply.Text = "Apply"
        Me.CmdApply.Visible = False
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(464, 264)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 33
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightGray
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.CmdCancelBut)
        Me.Panel1.Controls.Add(Me.CmdNoValue)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Location = New System.Drawing.Point(120, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(384, 248)
        Me.Panel1.TabIndex = 34
        Me.Panel1.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(168, 104)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'CmdCancelBut
        '
        Me.CmdCancelBut.Location = New System.Drawing.Point(96, 208)
        Me.CmdCancelBut.Name = "CmdCancelBut"
        Me.CmdCancelBut.Size = New System.Drawing.Size(192, 23)
        Me.CmdCancelBut.TabIndex = 2
        Me.CmdCancelBut.Text = "Cancel"
        '
        'CmdNoValue
        '
        Me.CmdNoValue.Location = New System.Drawing.Point(96, 168)
        Me.CmdNoValue.Name = "CmdNoValue"
        Me.CmdNoValue.Size = New System.Drawing.Size(192, 23)
        Me.CmdNoValue.TabIndex = 1
        Me.CmdNoValue.Text = "Don't use a button for this function"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(80, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(256, 56)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Press button now"
        '
        'CmdExit
        '
        Me.CmdExit.Location = New System.Drawing.Point(320, 264)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(120, 24)
        Me.CmdExit.TabIndex = 35
        Me.CmdExit.Text = "Exit MCEJOY"
        '
        'lblDonate
        '
        Me.lblDonate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDonate.Location = New System.Drawing.Point(16, 296)
        Me.lblDonate.Name = "lblDonate"
        Me.lblDonate.Size = New System.Drawing.Size(576, 56)
        Me.lblDonate.TabIndex = 36
        Me.lblDonate.TabStop = True
        Me.lblDonate.Text = "I have provided this software free of charge in the hope that if you get good use" & _
        " out of it and are employed you will send me a few bucks. If that sounds fair to" & _
        " you please click here and send me some british pounds via paypal, to at least p" & _
        "ay for a pint!."
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(624, 359)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDonate)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdApply)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Pan)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MCEJOY - Gamepad Remote Control for MCE - Version 1.01"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.Pan.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
