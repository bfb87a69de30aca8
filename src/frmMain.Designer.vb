Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            niMain.Dispose() ' Mono's NotifyIcon does not join the container it is given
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
    Friend WithEvents txtCaption As System.Windows.Forms.TextBox
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents rdoTypeError As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTypeInformational As System.Windows.Forms.RadioButton
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents niMain As System.Windows.Forms.NotifyIcon
    Friend WithEvents ttMain As System.Windows.Forms.ToolTip
    Friend WithEvents tmrCapsKey As System.Windows.Forms.Timer
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents tmrInsertKey As System.Windows.Forms.Timer
    Friend WithEvents tmrNumKey As System.Windows.Forms.Timer
    Friend WithEvents WinOSlbl As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtCaption = New System.Windows.Forms.TextBox
        Me.lblCaption = New System.Windows.Forms.Label
        Me.lblText = New System.Windows.Forms.Label
        Me.txtText = New System.Windows.Forms.TextBox
        Me.rdoTypeError = New System.Windows.Forms.RadioButton
        Me.rdoTypeInformational = New System.Windows.Forms.RadioButton
        Me.lblType = New System.Windows.Forms.Label
        Me.btnShow = New System.Windows.Forms.Button
        Me.btnHide = New System.Windows.Forms.Button
        Me.niMain = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ttMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrCapsKey = New System.Windows.Forms.Timer(Me.components)
        Me.btnEnd = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.WinOSlbl = New System.Windows.Forms.Label
        Me.tmrInsertKey = New System.Windows.Forms.Timer(Me.components)
        Me.tmrNumKey = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCaption
        '
        Me.txtCaption.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtCaption.Location = New System.Drawing.Point(104, 24)
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(386, 21)
        Me.txtCaption.TabIndex = 1
        Me.ttMain.SetToolTip(Me.txtCaption, "Enter the text to appear as the caption of the balloon.")
        '
        'lblCaption
        '
        Me.lblCaption.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Location = New System.Drawing.Point(16, 31)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(85, 13)
        Me.lblCaption.TabIndex = 0
        Me.lblCaption.Text = "Balloon &Caption:"
        '
        'lblText
        '
        Me.lblText.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(16, 63)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(70, 13)
        Me.lblText.TabIndex = 2
        Me.lblText.Text = "Balloon &Text:"
        '
        'txtText
        '
        Me.txtText.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtText.Location = New System.Drawing.Point(104, 63)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(386, 21)
        Me.txtText.TabIndex = 3
        Me.ttMain.SetToolTip(Me.txtText, "Enter the text to appear as the textual content of the balloon.")
        '
        'rdoTypeError
        '
        Me.rdoTypeError.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rdoTypeError.Location = New System.Drawing.Point(104, 87)
        Me.rdoTypeError.Name = "rdoTypeError"
        Me.rdoTypeError.Size = New System.Drawing.Size(56, 24)
        Me.rdoTypeError.TabIndex = 4
        Me.rdoTypeError.Text = "&Error"
        Me.ttMain.SetToolTip(Me.rdoTypeError, "Select this option to display an error icon in the balloon.")
        '
        'rdoTypeInformational
        '
        Me.rdoTypeInformational.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rdoTypeInformational.Checked = True
        Me.rdoTypeInformational.Location = New System.Drawing.Point(160, 87)
        Me.rdoTypeInformational.Name = "rdoTypeInformational"
        Me.rdoTypeInformational.Size = New System.Drawing.Size(96, 24)
        Me.rdoTypeInformational.TabIndex = 5
        Me.rdoTypeInformational.TabStop = True
        Me.rdoTypeInformational.Text = "&Informational"
        Me.ttMain.SetToolTip(Me.rdoTypeInformational, "Select this option to display an informational icon in the balloon.")
        '
        'lblType
        '
        Me.lblType.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(16, 95)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(72, 13)
        Me.lblType.TabIndex = 0
        Me.lblType.Tag = ""
        Me.lblType.Text = "Balloon Type:"
        '
        'btnShow
        '
        Me.btnShow.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnShow.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnShow.Location = New System.Drawing.Point(24, 146)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(104, 23)
        Me.btnShow.TabIndex = 7
        Me.btnShow.Text = "&Show Balloon"
        Me.ttMain.SetToolTip(Me.btnShow, "Click to show the balloon.")
        '
        'btnHide
        '
        Me.btnHide.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHide.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnHide.Location = New System.Drawing.Point(136, 146)
        Me.btnHide.Name = "btnHide"
        Me.btnHide.Size = New System.Drawing.Size(104, 23)
        Me.btnHide.TabIndex = 8
        Me.btnHide.Text = "&Hide Balloon"
        Me.ttMain.SetToolTip(Me.btnHide, "Click to hide the balloon.")
        '
        'niMain
        '
        Me.niMain.Icon = CType(resources.GetObject("niMain.Icon"), System.Drawing.Icon)
        Me.niMain.Text = "ALVITIA:Keyboard - Status"
        Me.niMain.Visible = True
        '
        'btnEnd
        '
        Me.btnEnd.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEnd.Location = New System.Drawing.Point(352, 143)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(40, 24)
        Me.btnEnd.TabIndex = 9
        Me.btnEnd.Text = "End"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtCaption)
        Me.GroupBox1.Controls.Add(Me.lblText)
        Me.GroupBox1.Controls.Add(Me.lblType)
        Me.GroupBox1.Controls.Add(Me.rdoTypeInformational)
        Me.GroupBox1.Controls.Add(Me.rdoTypeError)
        Me.GroupBox1.Controls.Add(Me.lblCaption)
        Me.GroupBox1.Controls.Add(Me.btnEnd)
        Me.GroupBox1.Controls.Add(Me.txtText)
        Me.GroupBox1.Controls.Add(Me.btnShow)
        Me.GroupBox1.Controls.Add(Me.btnHide)
        Me.GroupBox1.Location = New System.Drawing.Point(440, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(504, 208)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        Me.GroupBox1.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(102, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 16)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "TelreRel (2008)"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(0, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Visit our website:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel1.Location = New System.Drawing.Point(96, 200)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(160, 16)
        Me.LinkLabel1.TabIndex = 23
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.dkpcode.example"
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.FromArgb(CType(47, Byte), CType(118, Byte), CType(249, Byte))
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.White
        Me.lblDescription.Location = New System.Drawing.Point(32, 112)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(320, 56)
        Me.lblDescription.TabIndex = 20
        Me.lblDescription.Text = "This program shows a popup balloon displaying the Caps Lock, Insert and Num Lock - Status of the keyboard."
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(47, Byte), CType(118, Byte), CType(249, Byte))
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(96, 40)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(259, 32)
        Me.lblTitle.TabIndex = 21
        Me.lblTitle.Text = "Application Title"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.FromArgb(CType(47, Byte), CType(118, Byte), CType(249, Byte))
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.White
        Me.lblVersion.Location = New System.Drawing.Point(230, 69)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(136, 15)
        Me.lblVersion.TabIndex = 22
        Me.lblVersion.Text = "Version"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(56, 56)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdOK.Location = New System.Drawing.Point(320, 192)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(40, 24)
        Me.cmdOK.TabIndex = 27
        Me.cmdOK.Text = "OK"
        '
        'Timer2
        '
        Me.Timer2.Interval = 10000
        '
        'WinOSlbl
        '
        Me.WinOSlbl.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.WinOSlbl.Location = New System.Drawing.Point(112, 0)
        Me.WinOSlbl.Name = "WinOSlbl"
        Me.WinOSlbl.Size = New System.Drawing.Size(256, 16)
        Me.WinOSlbl.TabIndex = 28
        Me.WinOSlbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(47, Byte), CType(118, Byte), CType(249, Byte))
        Me.ClientSize = New System.Drawing.Size(370, 220)
        Me.Controls.Add(Me.WinOSlbl)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ALVITIA:Keyboard - Status"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
