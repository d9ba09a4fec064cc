<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisplayLicenseInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DisplayLicenseInfo))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblAuthorizedComponents = New System.Windows.Forms.Label()
        Me.lblDatagroupId = New System.Windows.Forms.Label()
        Me.btnOpenWebsite = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblTitleAuthorizedComponents = New System.Windows.Forms.Label()
        Me.lblTitleDatagroupId = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rtbMessage = New System.Windows.Forms.RichTextBox()
        Me.cbDontRemind = New System.Windows.Forms.CheckBox()
        Me.lblTitleSupportExpirationDt = New System.Windows.Forms.Label()
        Me.lblSupportExpirationDt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rtbContactInfo = New System.Windows.Forms.RichTextBox()
        Me.btnEditContactInfo = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(55, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(689, 113)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblAuthorizedComponents
        '
        Me.lblAuthorizedComponents.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAuthorizedComponents.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthorizedComponents.Location = New System.Drawing.Point(177, 369)
        Me.lblAuthorizedComponents.Name = "lblAuthorizedComponents"
        Me.lblAuthorizedComponents.Size = New System.Drawing.Size(335, 61)
        Me.lblAuthorizedComponents.TabIndex = 16
        Me.lblAuthorizedComponents.Text = "Authorized Components:  "
        '
        'lblDatagroupId
        '
        Me.lblDatagroupId.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDatagroupId.AutoSize = True
        Me.lblDatagroupId.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatagroupId.Location = New System.Drawing.Point(177, 345)
        Me.lblDatagroupId.Name = "lblDatagroupId"
        Me.lblDatagroupId.Size = New System.Drawing.Size(155, 17)
        Me.lblDatagroupId.TabIndex = 15
        Me.lblDatagroupId.Text = "Unique Id of database: "
        '
        'btnOpenWebsite
        '
        Me.btnOpenWebsite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenWebsite.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnOpenWebsite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOpenWebsite.Location = New System.Drawing.Point(677, 474)
        Me.btnOpenWebsite.Name = "btnOpenWebsite"
        Me.btnOpenWebsite.Size = New System.Drawing.Size(105, 23)
        Me.btnOpenWebsite.TabIndex = 14
        Me.btnOpenWebsite.Text = "CONTACT US"
        Me.btnOpenWebsite.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(12, 474)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "CONTINUE"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblTitleAuthorizedComponents
        '
        Me.lblTitleAuthorizedComponents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitleAuthorizedComponents.AutoSize = True
        Me.lblTitleAuthorizedComponents.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleAuthorizedComponents.Location = New System.Drawing.Point(12, 369)
        Me.lblTitleAuthorizedComponents.Name = "lblTitleAuthorizedComponents"
        Me.lblTitleAuthorizedComponents.Size = New System.Drawing.Size(171, 17)
        Me.lblTitleAuthorizedComponents.TabIndex = 12
        Me.lblTitleAuthorizedComponents.Text = "Authorized Components:  "
        '
        'lblTitleDatagroupId
        '
        Me.lblTitleDatagroupId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitleDatagroupId.AutoSize = True
        Me.lblTitleDatagroupId.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleDatagroupId.Location = New System.Drawing.Point(12, 345)
        Me.lblTitleDatagroupId.Name = "lblTitleDatagroupId"
        Me.lblTitleDatagroupId.Size = New System.Drawing.Size(155, 17)
        Me.lblTitleDatagroupId.TabIndex = 11
        Me.lblTitleDatagroupId.Text = "Unique Id of database: "
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(12, 438)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(770, 1)
        Me.Label1.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(12, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(770, 1)
        Me.Label2.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(12, 305)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(500, 1)
        Me.Label3.TabIndex = 20
        '
        'rtbMessage
        '
        Me.rtbMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rtbMessage.BackColor = System.Drawing.Color.White
        Me.rtbMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbMessage.Location = New System.Drawing.Point(15, 127)
        Me.rtbMessage.Name = "rtbMessage"
        Me.rtbMessage.ReadOnly = True
        Me.rtbMessage.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbMessage.Size = New System.Drawing.Size(497, 172)
        Me.rtbMessage.TabIndex = 21
        Me.rtbMessage.Text = ""
        '
        'cbDontRemind
        '
        Me.cbDontRemind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbDontRemind.AutoSize = True
        Me.cbDontRemind.Location = New System.Drawing.Point(12, 446)
        Me.cbDontRemind.Name = "cbDontRemind"
        Me.cbDontRemind.Size = New System.Drawing.Size(155, 17)
        Me.cbDontRemind.TabIndex = 22
        Me.cbDontRemind.Text = "Dont remind me for 30 days"
        Me.cbDontRemind.UseVisualStyleBackColor = True
        '
        'lblTitleSupportExpirationDt
        '
        Me.lblTitleSupportExpirationDt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitleSupportExpirationDt.AutoSize = True
        Me.lblTitleSupportExpirationDt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleSupportExpirationDt.Location = New System.Drawing.Point(12, 321)
        Me.lblTitleSupportExpirationDt.Name = "lblTitleSupportExpirationDt"
        Me.lblTitleSupportExpirationDt.Size = New System.Drawing.Size(162, 17)
        Me.lblTitleSupportExpirationDt.TabIndex = 23
        Me.lblTitleSupportExpirationDt.Text = "Support Expiration Date:"
        '
        'lblSupportExpirationDt
        '
        Me.lblSupportExpirationDt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSupportExpirationDt.AutoSize = True
        Me.lblSupportExpirationDt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupportExpirationDt.Location = New System.Drawing.Point(177, 321)
        Me.lblSupportExpirationDt.Name = "lblSupportExpirationDt"
        Me.lblSupportExpirationDt.Size = New System.Drawing.Size(64, 17)
        Me.lblSupportExpirationDt.TabIndex = 24
        Me.lblSupportExpirationDt.Text = "xx/xx/xxxx"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(511, 117)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(1, 321)
        Me.Label4.TabIndex = 25
        '
        'rtbContactInfo
        '
        Me.rtbContactInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbContactInfo.BackColor = System.Drawing.Color.White
        Me.rtbContactInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbContactInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbContactInfo.Location = New System.Drawing.Point(518, 127)
        Me.rtbContactInfo.Name = "rtbContactInfo"
        Me.rtbContactInfo.ReadOnly = True
        Me.rtbContactInfo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbContactInfo.Size = New System.Drawing.Size(264, 274)
        Me.rtbContactInfo.TabIndex = 26
        Me.rtbContactInfo.Text = ""
        '
        'btnEditContactInfo
        '
        Me.btnEditContactInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditContactInfo.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnEditContactInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEditContactInfo.Location = New System.Drawing.Point(518, 407)
        Me.btnEditContactInfo.Name = "btnEditContactInfo"
        Me.btnEditContactInfo.Size = New System.Drawing.Size(264, 23)
        Me.btnEditContactInfo.TabIndex = 27
        Me.btnEditContactInfo.Text = "UPDATE CONTACT INFORMATION"
        Me.btnEditContactInfo.UseVisualStyleBackColor = False
        '
        'DisplayLicenseInfoDev
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(794, 505)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnEditContactInfo)
        Me.Controls.Add(Me.rtbContactInfo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblSupportExpirationDt)
        Me.Controls.Add(Me.lblTitleSupportExpirationDt)
        Me.Controls.Add(Me.cbDontRemind)
        Me.Controls.Add(Me.rtbMessage)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblAuthorizedComponents)
        Me.Controls.Add(Me.lblDatagroupId)
        Me.Controls.Add(Me.btnOpenWebsite)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblTitleAuthorizedComponents)
        Me.Controls.Add(Me.lblTitleDatagroupId)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "DisplayLicenseInfoDev"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Second Opinion Professional Licence Info - Support Agreement"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAuthorizedComponents As System.Windows.Forms.Label
    Friend WithEvents lblDatagroupId As System.Windows.Forms.Label
    Friend WithEvents btnOpenWebsite As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblTitleAuthorizedComponents As System.Windows.Forms.Label
    Friend WithEvents lblTitleDatagroupId As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rtbMessage As System.Windows.Forms.RichTextBox
    Friend WithEvents cbDontRemind As System.Windows.Forms.CheckBox
    Friend WithEvents lblTitleSupportExpirationDt As System.Windows.Forms.Label
    Friend WithEvents lblSupportExpirationDt As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rtbContactInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents btnEditContactInfo As System.Windows.Forms.Button
End Class
