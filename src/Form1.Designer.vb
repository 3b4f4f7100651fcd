Partial Class Form1
    Inherits System.Windows.Forms.Form

    #Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents AxVSPortAx1 As AxVSPortLib.AxVSPortAx
    Friend WithEvents AxVSPortAx2 As AxVSPortLib.AxVSPortAx
    Friend WithEvents EditLog As System.Windows.Forms.TextBox
    Friend WithEvents EditTerminal As System.Windows.Forms.TextBox
    Friend WithEvents strPort1 As System.Windows.Forms.TextBox
    Friend WithEvents strPort2 As System.Windows.Forms.TextBox
    Friend WithEvents btnRi As System.Windows.Forms.Button
    Friend WithEvents btnDcd As System.Windows.Forms.Button
    Friend WithEvents btnDsr As System.Windows.Forms.Button
    Friend WithEvents btnCts As System.Windows.Forms.Button
    Friend WithEvents btnCreatePort As System.Windows.Forms.Button
    Friend WithEvents btnCreatePair As System.Windows.Forms.Button
    Friend WithEvents btnSendFile As System.Windows.Forms.Button
    Friend WithEvents btnResetBus As System.Windows.Forms.Button
    Friend WithEvents chkBreak As System.Windows.Forms.CheckBox
    Friend WithEvents chkStrict As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents textLen As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents textRecv As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents textSent As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents tbSettings As System.Windows.Forms.TextBox
    Friend WithEvents btnSetSettings As System.Windows.Forms.Button
    Friend WithEvents cmbAllow As System.Windows.Forms.ComboBox
    Friend WithEvents tbMask As System.Windows.Forms.TextBox
    Friend WithEvents btnAddmask As System.Windows.Forms.Button
    Friend WithEvents btnDelMask As System.Windows.Forms.Button
    Friend WithEvents lbSettings As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.strPort1 = New System.Windows.Forms.TextBox
        Me.btnCreatePort = New System.Windows.Forms.Button
        Me.btnCreatePair = New System.Windows.Forms.Button
        Me.strPort2 = New System.Windows.Forms.TextBox
        Me.btnResetBus = New System.Windows.Forms.Button
        Me.btnSendFile = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.textLen = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnSetSettings = New System.Windows.Forms.Button
        Me.tbSettings = New System.Windows.Forms.TextBox
        Me.textRecv = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.textSent = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.lbSettings = New System.Windows.Forms.Label
        Me.btnRi = New System.Windows.Forms.Button
        Me.btnDcd = New System.Windows.Forms.Button
        Me.btnDsr = New System.Windows.Forms.Button
        Me.btnCts = New System.Windows.Forms.Button
        Me.EditLog = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.EditTerminal = New System.Windows.Forms.TextBox
        Me.chkStrict = New System.Windows.Forms.CheckBox
        Me.chkBreak = New System.Windows.Forms.CheckBox
        Me.AxVSPortAx1 = New AxVSPortLib.AxVSPortAx
        Me.AxVSPortAx2 = New AxVSPortLib.AxVSPortAx
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnDelMask = New System.Windows.Forms.Button
        Me.btnAddmask = New System.Windows.Forms.Button
        Me.cmbAllow = New System.Windows.Forms.ComboBox
        Me.tbMask = New System.Windows.Forms.TextBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.AxVSPortAx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxVSPortAx2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(474, 73)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(458, 56)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(444, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Port 1"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 158)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Port 2"
        '
        'strPort1
        '
        Me.strPort1.Location = New System.Drawing.Point(54, 132)
        Me.strPort1.Name = "strPort1"
        Me.strPort1.Size = New System.Drawing.Size(96, 20)
        Me.strPort1.TabIndex = 4
        Me.strPort1.Text = "COM6"
        '
        'btnCreatePort
        '
        Me.btnCreatePort.Location = New System.Drawing.Point(156, 132)
        Me.btnCreatePort.Name = "btnCreatePort"
        Me.btnCreatePort.Size = New System.Drawing.Size(76, 20)
        Me.btnCreatePort.TabIndex = 5
        Me.btnCreatePort.Text = "Create port"
        '
        'btnCreatePair
        '
        Me.btnCreatePair.Location = New System.Drawing.Point(156, 156)
        Me.btnCreatePair.Name = "btnCreatePair"
        Me.btnCreatePair.Size = New System.Drawing.Size(76, 20)
        Me.btnCreatePair.TabIndex = 7
        Me.btnCreatePair.Text = "Create pair"
        '
        'strPort2
        '
        Me.strPort2.Location = New System.Drawing.Point(54, 154)
        Me.strPort2.Name = "strPort2"
        Me.strPort2.Size = New System.Drawing.Size(96, 20)
        Me.strPort2.TabIndex = 6
        Me.strPort2.Text = "COM7"
        '
        'btnResetBus
        '
        Me.btnResetBus.Location = New System.Drawing.Point(238, 156)
        Me.btnResetBus.Name = "btnResetBus"
        Me.btnResetBus.Size = New System.Drawing.Size(224, 20)
        Me.btnResetBus.TabIndex = 8
        Me.btnResetBus.Text = "Reset Bus"
        '
        'btnSendFile
        '
        Me.btnSendFile.Enabled = False
        Me.btnSendFile.Location = New System.Drawing.Point(238, 134)
        Me.btnSendFile.Name = "btnSendFile"
        Me.btnSendFile.Size = New System.Drawing.Size(68, 20)
        Me.btnSendFile.TabIndex = 9
        Me.btnSendFile.Text = "Send file"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(310, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 14)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "by blocks of"
        '
        'textLen
        '
        Me.textLen.Location = New System.Drawing.Point(376, 132)
        Me.textLen.Name = "textLen"
        Me.textLen.Size = New System.Drawing.Size(50, 20)
        Me.textLen.TabIndex = 11
        Me.textLen.Text = "128"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(430, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 14)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "bytes"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnSetSettings)
        Me.GroupBox3.Controls.Add(Me.tbSettings)
        Me.GroupBox3.Controls.Add(Me.textRecv)
        Me.GroupBox3.Controls.Add(Me.Label37)
        Me.GroupBox3.Controls.Add(Me.textSent)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.lbSettings)
        Me.GroupBox3.Controls.Add(Me.btnRi)
        Me.GroupBox3.Controls.Add(Me.btnDcd)
        Me.GroupBox3.Controls.Add(Me.btnDsr)
        Me.GroupBox3.Controls.Add(Me.btnCts)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 284)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(458, 94)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Port 1 settings"
        '
        'btnSetSettings
        '
        Me.btnSetSettings.Enabled = False
        Me.btnSetSettings.Location = New System.Drawing.Point(308, 40)
        Me.btnSetSettings.Name = "btnSetSettings"
        Me.btnSetSettings.Size = New System.Drawing.Size(136, 20)
        Me.btnSetSettings.TabIndex = 34
        Me.btnSetSettings.Text = "Set settings"
        '
        'tbSettings
        '
        Me.tbSettings.Enabled = False
        Me.tbSettings.Location = New System.Drawing.Point(16, 40)
        Me.tbSettings.Name = "tbSettings"
        Me.tbSettings.Size = New System.Drawing.Size(272, 20)
        Me.tbSettings.TabIndex = 33
        Me.tbSettings.Text = "9600,N,8,1"
        '
        'textRecv
        '
        Me.textRecv.Enabled = False
        Me.textRecv.Location = New System.Drawing.Point(388, 20)
        Me.textRecv.Name = "textRecv"
        Me.textRecv.Size = New System.Drawing.Size(60, 16)
        Me.textRecv.TabIndex = 32
        Me.textRecv.Text = "0"
        '
        'Label37
        '
        Me.Label37.Enabled = False
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label37.Location = New System.Drawing.Point(312, 20)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(68, 12)
        Me.Label37.TabIndex = 31
        Me.Label37.Text = "AX received:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'textSent
        '
        Me.textSent.Enabled = False
        Me.textSent.Location = New System.Drawing.Point(256, 20)
        Me.textSent.Name = "textSent"
        Me.textSent.Size = New System.Drawing.Size(52, 16)
        Me.textSent.TabIndex = 30
        Me.textSent.Text = "0"
        '
        'Label26
        '
        Me.Label26.Enabled = False
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label26.Location = New System.Drawing.Point(200, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(52, 16)
        Me.Label26.TabIndex = 29
        Me.Label26.Text = "AX sent:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbSettings
        '
        Me.lbSettings.Enabled = False
        Me.lbSettings.Location = New System.Drawing.Point(12, 20)
        Me.lbSettings.Name = "lbSettings"
        Me.lbSettings.Size = New System.Drawing.Size(192, 16)
        Me.lbSettings.TabIndex = 28
        Me.lbSettings.Text = "Current port settings: closed"
        '
        'btnRi
        '
        Me.btnRi.Enabled = False
        Me.btnRi.Location = New System.Drawing.Point(343, 68)
        Me.btnRi.Name = "btnRi"
        Me.btnRi.Size = New System.Drawing.Size(100, 18)
        Me.btnRi.TabIndex = 27
        Me.btnRi.Text = "Set RING ON"
        '
        'btnDcd
        '
        Me.btnDcd.Enabled = False
        Me.btnDcd.Location = New System.Drawing.Point(234, 68)
        Me.btnDcd.Name = "btnDcd"
        Me.btnDcd.Size = New System.Drawing.Size(100, 18)
        Me.btnDcd.TabIndex = 26
        Me.btnDcd.Text = "Set DCD OFF"
        '
        'btnDsr
        '
        Me.btnDsr.Enabled = False
        Me.btnDsr.Location = New System.Drawing.Point(125, 68)
        Me.btnDsr.Name = "btnDsr"
        Me.btnDsr.Size = New System.Drawing.Size(100, 18)
        Me.btnDsr.TabIndex = 25
        Me.btnDsr.Text = "Set DSR OFF"
        '
        'btnCts
        '
        Me.btnCts.Enabled = False
        Me.btnCts.Location = New System.Drawing.Point(16, 68)
        Me.btnCts.Name = "btnCts"
        Me.btnCts.Size = New System.Drawing.Size(100, 18)
        Me.btnCts.TabIndex = 24
        Me.btnCts.Text = "Set CTS OFF"
        '
        'EditLog
        '
        Me.EditLog.Location = New System.Drawing.Point(8, 400)
        Me.EditLog.Multiline = True
        Me.EditLog.Name = "EditLog"
        Me.EditLog.ReadOnly = True
        Me.EditLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.EditLog.Size = New System.Drawing.Size(458, 66)
        Me.EditLog.TabIndex = 16
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label38.Location = New System.Drawing.Point(8, 470)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(208, 16)
        Me.Label38.TabIndex = 17
        Me.Label38.Text = "Terminal emulation (refers to Port 1)"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EditTerminal
        '
        Me.EditTerminal.Location = New System.Drawing.Point(8, 490)
        Me.EditTerminal.Multiline = True
        Me.EditTerminal.Name = "EditTerminal"
        Me.EditTerminal.ReadOnly = True
        Me.EditTerminal.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.EditTerminal.Size = New System.Drawing.Size(458, 46)
        Me.EditTerminal.TabIndex = 18
        '
        'chkStrict
        '
        Me.chkStrict.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkStrict.Location = New System.Drawing.Point(218, 538)
        Me.chkStrict.Name = "chkStrict"
        Me.chkStrict.Size = New System.Drawing.Size(120, 24)
        Me.chkStrict.TabIndex = 19
        Me.chkStrict.Text = "Emulate baudrate"
        '
        'chkBreak
        '
        Me.chkBreak.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkBreak.Location = New System.Drawing.Point(354, 538)
        Me.chkBreak.Name = "chkBreak"
        Me.chkBreak.Size = New System.Drawing.Size(122, 24)
        Me.chkBreak.TabIndex = 20
        Me.chkBreak.Text = "Emulate line break"
        '
        'AxVSPortAx1
        '
        Me.AxVSPortAx1.Enabled = True
        Me.AxVSPortAx1.Location = New System.Drawing.Point(330, 234)
        Me.AxVSPortAx1.Name = "AxVSPortAx1"
        Me.AxVSPortAx1.OcxState = CType(resources.GetObject("AxVSPortAx1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxVSPortAx1.Size = New System.Drawing.Size(32, 32)
        Me.AxVSPortAx1.TabIndex = 21
        '
        'AxVSPortAx2
        '
        Me.AxVSPortAx2.Enabled = True
        Me.AxVSPortAx2.Location = New System.Drawing.Point(362, 234)
        Me.AxVSPortAx2.Name = "AxVSPortAx2"
        Me.AxVSPortAx2.OcxState = CType(resources.GetObject("AxVSPortAx2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxVSPortAx2.Size = New System.Drawing.Size(32, 32)
        Me.AxVSPortAx2.TabIndex = 22
        '
        'Label16
        '
        Me.Label16.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label16.Location = New System.Drawing.Point(6, 540)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(152, 23)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "For NT4/2000/XP/2003/Vista:"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 382)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 14)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Log data"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnDelMask)
        Me.GroupBox2.Controls.Add(Me.btnAddmask)
        Me.GroupBox2.Controls.Add(Me.cmbAllow)
        Me.GroupBox2.Controls.Add(Me.tbMask)
        Me.GroupBox2.Controls.Add(Me.ListBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 180)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(458, 100)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Port 1 access list"
        '
        'btnDelMask
        '
        Me.btnDelMask.Enabled = False
        Me.btnDelMask.Location = New System.Drawing.Point(370, 68)
        Me.btnDelMask.Name = "btnDelMask"
        Me.btnDelMask.Size = New System.Drawing.Size(75, 20)
        Me.btnDelMask.TabIndex = 4
        Me.btnDelMask.Text = "Del mask"
        '
        'btnAddmask
        '
        Me.btnAddmask.Enabled = False
        Me.btnAddmask.Location = New System.Drawing.Point(290, 68)
        Me.btnAddmask.Name = "btnAddmask"
        Me.btnAddmask.Size = New System.Drawing.Size(75, 20)
        Me.btnAddmask.TabIndex = 3
        Me.btnAddmask.Text = "Add mask"
        '
        'cmbAllow
        '
        Me.cmbAllow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAllow.Enabled = False
        Me.cmbAllow.Items.AddRange(New Object() {"Deny", "Allow"})
        Me.cmbAllow.Location = New System.Drawing.Point(219, 68)
        Me.cmbAllow.Name = "cmbAllow"
        Me.cmbAllow.Size = New System.Drawing.Size(66, 21)
        Me.cmbAllow.TabIndex = 2
        '
        'tbMask
        '
        Me.tbMask.Enabled = False
        Me.tbMask.Location = New System.Drawing.Point(14, 68)
        Me.tbMask.Name = "tbMask"
        Me.tbMask.Size = New System.Drawing.Size(200, 20)
        Me.tbMask.TabIndex = 1
        Me.tbMask.Text = "C:\*.*"
        '
        'ListBox1
        '
        Me.ListBox1.Enabled = False
        Me.ListBox1.Location = New System.Drawing.Point(14, 20)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(430, 43)
        Me.ListBox1.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(472, 560)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.AxVSPortAx2)
        Me.Controls.Add(Me.AxVSPortAx1)
        Me.Controls.Add(Me.chkBreak)
        Me.Controls.Add(Me.chkStrict)
        Me.Controls.Add(Me.EditTerminal)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.EditLog)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.textLen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnSendFile)
        Me.Controls.Add(Me.btnResetBus)
        Me.Controls.Add(Me.btnCreatePair)
        Me.Controls.Add(Me.strPort2)
        Me.Controls.Add(Me.btnCreatePort)
        Me.Controls.Add(Me.strPort1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "VB.Net Sample (VSP ActiveX Control)"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.AxVSPortAx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxVSPortAx2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    #End Region

End Class
