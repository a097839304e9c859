Partial Class frmErrorMessage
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
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblErrorMsg As System.Windows.Forms.Label
    Friend WithEvents lblEng As System.Windows.Forms.LinkLabel
    Friend WithEvents lblUnitSN As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDetails As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents txtDetails As System.Windows.Forms.RichTextBox
    Friend WithEvents btnScreenshot As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblEngErrorMsg As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmErrorMessage))
        Me.lblEng = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblErrorMsg = New System.Windows.Forms.Label
        Me.lblUnitSN = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblEngErrorMsg = New System.Windows.Forms.Label
        Me.btnDetails = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.txtDetails = New System.Windows.Forms.RichTextBox
        Me.btnScreenshot = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblEng
        '
        Me.lblEng.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEng.AutoSize = True
        Me.lblEng.BackColor = System.Drawing.Color.Transparent
        Me.lblEng.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEng.LinkColor = System.Drawing.Color.RoyalBlue
        Me.lblEng.Location = New System.Drawing.Point(24, 420)
        Me.lblEng.Name = "lblEng"
        Me.lblEng.Size = New System.Drawing.Size(106, 16)
        Me.lblEng.TabIndex = 10
        Me.lblEng.TabStop = True
        Me.lblEng.Text = "English Version"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(17, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Brown
        Me.Label1.Location = New System.Drawing.Point(128, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(205, 25)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Station Message"
        '
        'lblErrorMsg
        '
        Me.lblErrorMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorMsg.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorMsg.ForeColor = System.Drawing.Color.Firebrick
        Me.lblErrorMsg.Location = New System.Drawing.Point(24, 112)
        Me.lblErrorMsg.Name = "lblErrorMsg"
        Me.lblErrorMsg.Size = New System.Drawing.Size(432, 141)
        Me.lblErrorMsg.TabIndex = 14
        Me.lblErrorMsg.Text = "Label2"
        '
        'lblUnitSN
        '
        Me.lblUnitSN.AutoSize = True
        Me.lblUnitSN.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitSN.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnitSN.Location = New System.Drawing.Point(24, 80)
        Me.lblUnitSN.Name = "lblUnitSN"
        Me.lblUnitSN.Size = New System.Drawing.Size(84, 18)
        Me.lblUnitSN.TabIndex = 15
        Me.lblUnitSN.Text = "lblUnitSN"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LemonChiffon
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(466, 64)
        Me.Panel1.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.SteelBlue
        Me.Label2.Location = New System.Drawing.Point(0, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(464, 8)
        Me.Label2.TabIndex = 14
        '
        'lblEngErrorMsg
        '
        Me.lblEngErrorMsg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblEngErrorMsg.BackColor = System.Drawing.Color.Gray
        Me.lblEngErrorMsg.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEngErrorMsg.ForeColor = System.Drawing.Color.Firebrick
        Me.lblEngErrorMsg.Location = New System.Drawing.Point(22, 260)
        Me.lblEngErrorMsg.Name = "lblEngErrorMsg"
        Me.lblEngErrorMsg.Size = New System.Drawing.Size(432, 141)
        Me.lblEngErrorMsg.TabIndex = 17
        Me.lblEngErrorMsg.Text = "Label2"
        '
        'btnDetails
        '
        Me.btnDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.btnDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDetails.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDetails.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btnDetails.Location = New System.Drawing.Point(292, 412)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnDetails.Size = New System.Drawing.Size(80, 24)
        Me.btnDetails.TabIndex = 22
        Me.btnDetails.Text = "Details"
        Me.btnDetails.UseVisualStyleBackColor = False
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.btOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btOK.Location = New System.Drawing.Point(374, 412)
        Me.btOK.Name = "btOK"
        Me.btOK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btOK.Size = New System.Drawing.Size(80, 24)
        Me.btOK.TabIndex = 21
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = False
        '
        'txtDetails
        '
        Me.txtDetails.BackColor = System.Drawing.SystemColors.Desktop
        Me.txtDetails.Location = New System.Drawing.Point(22, 260)
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        Me.txtDetails.Size = New System.Drawing.Size(432, 141)
        Me.txtDetails.TabIndex = 24
        Me.txtDetails.Text = ""
        '
        'btnScreenshot
        '
        Me.btnScreenshot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnScreenshot.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.btnScreenshot.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnScreenshot.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScreenshot.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btnScreenshot.Location = New System.Drawing.Point(206, 412)
        Me.btnScreenshot.Name = "btnScreenshot"
        Me.btnScreenshot.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnScreenshot.Size = New System.Drawing.Size(84, 24)
        Me.btnScreenshot.TabIndex = 25
        Me.btnScreenshot.Text = "Screenshot"
        Me.btnScreenshot.UseVisualStyleBackColor = False
        '
        'frmErrorMessage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 16)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(466, 446)
        Me.Controls.Add(Me.btnScreenshot)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.btnDetails)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.lblEngErrorMsg)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblUnitSN)
        Me.Controls.Add(Me.lblEng)
        Me.Controls.Add(Me.lblErrorMsg)
        Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmErrorMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Flexflow  Message"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
