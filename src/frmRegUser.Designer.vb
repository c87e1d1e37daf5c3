<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegUser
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
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents lblRegCode As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtRegCode As System.Windows.Forms.TextBox
    Friend WithEvents btnRegNow As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegUser))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.lblRegCode = New System.Windows.Forms.Label
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.txtRegCode = New System.Windows.Forms.TextBox
        Me.btnRegNow = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnPurchase = New System.Windows.Forms.Button
        Me.txtRegInfo = New System.Windows.Forms.TextBox
        Me.lnkWES = New System.Windows.Forms.LinkLabel
        Me.lnkEmail = New System.Windows.Forms.LinkLabel
        Me.lnkWES2 = New System.Windows.Forms.LinkLabel
        Me.btnRegCodeAgain = New System.Windows.Forms.Button
        Me.lblName = New System.Windows.Forms.Label
        Me.lblInfo = New System.Windows.Forms.Label
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(7, 12)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(51, 50)
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'lblUserID
        '
        Me.lblUserID.Location = New System.Drawing.Point(4, 326)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(220, 23)
        Me.lblUserID.TabIndex = 0
        Me.lblUserID.Text = "&User ID:"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRegCode
        '
        Me.lblRegCode.Location = New System.Drawing.Point(4, 370)
        Me.lblRegCode.Name = "lblRegCode"
        Me.lblRegCode.Size = New System.Drawing.Size(220, 23)
        Me.lblRegCode.TabIndex = 2
        Me.lblRegCode.Text = "&Registration Code:"
        Me.lblRegCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(6, 346)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(234, 20)
        Me.txtUserID.TabIndex = 1
        '
        'txtRegCode
        '
        Me.txtRegCode.Location = New System.Drawing.Point(6, 390)
        Me.txtRegCode.Name = "txtRegCode"
        Me.txtRegCode.Size = New System.Drawing.Size(234, 20)
        Me.txtRegCode.TabIndex = 3
        '
        'btnRegNow
        '
        Me.btnRegNow.Location = New System.Drawing.Point(246, 388)
        Me.btnRegNow.Name = "btnRegNow"
        Me.btnRegNow.Size = New System.Drawing.Size(94, 23)
        Me.btnRegNow.TabIndex = 4
        Me.btnRegNow.Text = "&Register Now"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(346, 388)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'btnPurchase
        '
        Me.btnPurchase.Location = New System.Drawing.Point(6, 300)
        Me.btnPurchase.Name = "btnPurchase"
        Me.btnPurchase.Size = New System.Drawing.Size(234, 23)
        Me.btnPurchase.TabIndex = 6
        Me.btnPurchase.Text = ">> &Purchase Registration Code <<"
        '
        'txtRegInfo
        '
        Me.txtRegInfo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtRegInfo.Location = New System.Drawing.Point(6, 95)
        Me.txtRegInfo.Multiline = True
        Me.txtRegInfo.Name = "txtRegInfo"
        Me.txtRegInfo.ReadOnly = True
        Me.txtRegInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRegInfo.Size = New System.Drawing.Size(434, 190)
        Me.txtRegInfo.TabIndex = 7
        Me.txtRegInfo.Text = "Some info for registering the program."
        '
        'lnkWES
        '
        Me.lnkWES.AutoSize = True
        Me.lnkWES.Location = New System.Drawing.Point(243, 300)
        Me.lnkWES.Name = "lnkWES"
        Me.lnkWES.Size = New System.Drawing.Size(114, 13)
        Me.lnkWES.TabIndex = 8
        Me.lnkWES.TabStop = True
        Me.lnkWES.Text = "SydeRa Software"
        '
        'lnkEmail
        '
        Me.lnkEmail.AutoSize = True
        Me.lnkEmail.Location = New System.Drawing.Point(243, 318)
        Me.lnkEmail.Name = "lnkEmail"
        Me.lnkEmail.Size = New System.Drawing.Size(188, 13)
        Me.lnkEmail.TabIndex = 9
        Me.lnkEmail.TabStop = True
        Me.lnkEmail.Text = "Copyright © 2007-2008 Jordan Q. Sample "
        '
        'lnkWES2
        '
        Me.lnkWES2.AutoSize = True
        Me.lnkWES2.Location = New System.Drawing.Point(243, 336)
        Me.lnkWES2.Name = "lnkWES2"
        Me.lnkWES2.Size = New System.Drawing.Size(147, 13)
        Me.lnkWES2.TabIndex = 10
        Me.lnkWES2.TabStop = True
        Me.lnkWES2.Text = "http://www.SydeRa.example"
        '
        'btnRegCodeAgain
        '
        Me.btnRegCodeAgain.Location = New System.Drawing.Point(6, 389)
        Me.btnRegCodeAgain.Name = "btnRegCodeAgain"
        Me.btnRegCodeAgain.Size = New System.Drawing.Size(234, 22)
        Me.btnRegCodeAgain.TabIndex = 11
        Me.btnRegCodeAgain.Text = "Enter Code Again"
        Me.btnRegCodeAgain.UseVisualStyleBackColor = True
        Me.btnRegCodeAgain.Visible = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(64, 12)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(249, 25)
        Me.lblName.TabIndex = 12
        Me.lblName.Text = "KML Feature Extractor"
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(69, 48)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(371, 35)
        Me.lblInfo.TabIndex = 13
        Me.lblInfo.Text = "Register the program for additional features. Registering the program updates it " & _
            "to KML Feature Extractor Plus."
        '
        'frmRegUser
        '
        Me.AcceptButton = Me.btnRegNow
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(448, 422)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.btnRegCodeAgain)
        Me.Controls.Add(Me.lnkWES2)
        Me.Controls.Add(Me.lnkEmail)
        Me.Controls.Add(Me.lnkWES)
        Me.Controls.Add(Me.txtRegInfo)
        Me.Controls.Add(Me.btnPurchase)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRegNow)
        Me.Controls.Add(Me.txtRegCode)
        Me.Controls.Add(Me.txtUserID)
        Me.Controls.Add(Me.lblRegCode)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegUser"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnPurchase As System.Windows.Forms.Button
    Friend WithEvents txtRegInfo As System.Windows.Forms.TextBox
    Friend WithEvents lnkWES As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkWES2 As System.Windows.Forms.LinkLabel
    Friend WithEvents btnRegCodeAgain As System.Windows.Forms.Button
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
End Class
