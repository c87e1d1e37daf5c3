<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.lblCompName = New System.Windows.Forms.Label()
        Me.lblCompNameLabel = New System.Windows.Forms.Label()
        Me.lblSystemRootLabel = New System.Windows.Forms.Label()
        Me.lblSystemRoot = New System.Windows.Forms.Label()
        Me.lblUptimeLabel = New System.Windows.Forms.Label()
        Me.lblRuntimeLabel = New System.Windows.Forms.Label()
        Me.lblOsVersionLabel = New System.Windows.Forms.Label()
        Me.lblUserLabel = New System.Windows.Forms.Label()
        Me.lblUptime = New System.Windows.Forms.Label()
        Me.lblRuntime = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.lblOsVersion = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblOsName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblOsSP = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblCompName
        '
        Me.lblCompName.Location = New System.Drawing.Point(118, 136)
        Me.lblCompName.Name = "lblCompName"
        Me.lblCompName.Size = New System.Drawing.Size(240, 13)
        Me.lblCompName.TabIndex = 27
        Me.lblCompName.Text = "---"
        '
        'lblCompNameLabel
        '
        Me.lblCompNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompNameLabel.Location = New System.Drawing.Point(12, 136)
        Me.lblCompNameLabel.Name = "lblCompNameLabel"
        Me.lblCompNameLabel.Size = New System.Drawing.Size(100, 13)
        Me.lblCompNameLabel.TabIndex = 26
        Me.lblCompNameLabel.Text = "Computer Name"
        '
        'lblSystemRootLabel
        '
        Me.lblSystemRootLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSystemRootLabel.Location = New System.Drawing.Point(12, 157)
        Me.lblSystemRootLabel.Name = "lblSystemRootLabel"
        Me.lblSystemRootLabel.Size = New System.Drawing.Size(100, 13)
        Me.lblSystemRootLabel.TabIndex = 25
        Me.lblSystemRootLabel.Text = "SystemRoot"
        '
        'lblSystemRoot
        '
        Me.lblSystemRoot.Location = New System.Drawing.Point(118, 157)
        Me.lblSystemRoot.Name = "lblSystemRoot"
        Me.lblSystemRoot.Size = New System.Drawing.Size(240, 13)
        Me.lblSystemRoot.TabIndex = 24
        Me.lblSystemRoot.Text = "---"
        '
        'lblUptimeLabel
        '
        Me.lblUptimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUptimeLabel.Location = New System.Drawing.Point(12, 115)
        Me.lblUptimeLabel.Name = "lblUptimeLabel"
        Me.lblUptimeLabel.Size = New System.Drawing.Size(100, 13)
        Me.lblUptimeLabel.TabIndex = 22
        Me.lblUptimeLabel.Text = "Uptime"
        '
        'lblRuntimeLabel
        '
        Me.lblRuntimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRuntimeLabel.Location = New System.Drawing.Point(12, 94)
        Me.lblRuntimeLabel.Name = "lblRuntimeLabel"
        Me.lblRuntimeLabel.Size = New System.Drawing.Size(100, 13)
        Me.lblRuntimeLabel.TabIndex = 21
        Me.lblRuntimeLabel.Text = ".Net Runtime"
        '
        'lblOsVersionLabel
        '
        Me.lblOsVersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOsVersionLabel.Location = New System.Drawing.Point(12, 30)
        Me.lblOsVersionLabel.Name = "lblOsVersionLabel"
        Me.lblOsVersionLabel.Size = New System.Drawing.Size(100, 13)
        Me.lblOsVersionLabel.TabIndex = 20
        Me.lblOsVersionLabel.Text = "OS Version"
        '
        'lblUserLabel
        '
        Me.lblUserLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserLabel.Location = New System.Drawing.Point(12, 9)
        Me.lblUserLabel.Name = "lblUserLabel"
        Me.lblUserLabel.Size = New System.Drawing.Size(100, 13)
        Me.lblUserLabel.TabIndex = 19
        Me.lblUserLabel.Text = "User"
        '
        'lblUptime
        '
        Me.lblUptime.Location = New System.Drawing.Point(118, 115)
        Me.lblUptime.Name = "lblUptime"
        Me.lblUptime.Size = New System.Drawing.Size(240, 13)
        Me.lblUptime.TabIndex = 18
        Me.lblUptime.Text = "---"
        '
        'lblRuntime
        '
        Me.lblRuntime.Location = New System.Drawing.Point(118, 94)
        Me.lblRuntime.Name = "lblRuntime"
        Me.lblRuntime.Size = New System.Drawing.Size(240, 13)
        Me.lblRuntime.TabIndex = 17
        Me.lblRuntime.Text = "---"
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(118, 9)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(240, 13)
        Me.lblUser.TabIndex = 16
        Me.lblUser.Text = "---"
        '
        'lblOsVersion
        '
        Me.lblOsVersion.Location = New System.Drawing.Point(118, 30)
        Me.lblOsVersion.Name = "lblOsVersion"
        Me.lblOsVersion.Size = New System.Drawing.Size(240, 13)
        Me.lblOsVersion.TabIndex = 15
        Me.lblOsVersion.Text = "---"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(306, 185)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(52, 24)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "OS Name"
        '
        'lblOsName
        '
        Me.lblOsName.Location = New System.Drawing.Point(118, 52)
        Me.lblOsName.Name = "lblOsName"
        Me.lblOsName.Size = New System.Drawing.Size(240, 13)
        Me.lblOsName.TabIndex = 29
        Me.lblOsName.Text = "---"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Service Pack"
        '
        'lblOsSP
        '
        Me.lblOsSP.Location = New System.Drawing.Point(118, 72)
        Me.lblOsSP.Name = "lblOsSP"
        Me.lblOsSP.Size = New System.Drawing.Size(240, 13)
        Me.lblOsSP.TabIndex = 31
        Me.lblOsSP.Text = "---"
        '
        'frmInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 217)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblOsSP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblOsName)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblCompName)
        Me.Controls.Add(Me.lblCompNameLabel)
        Me.Controls.Add(Me.lblSystemRootLabel)
        Me.Controls.Add(Me.lblSystemRoot)
        Me.Controls.Add(Me.lblUptimeLabel)
        Me.Controls.Add(Me.lblRuntimeLabel)
        Me.Controls.Add(Me.lblOsVersionLabel)
        Me.Controls.Add(Me.lblUserLabel)
        Me.Controls.Add(Me.lblUptime)
        Me.Controls.Add(Me.lblRuntime)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.lblOsVersion)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Info"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCompName As System.Windows.Forms.Label
    Friend WithEvents lblCompNameLabel As System.Windows.Forms.Label
    Friend WithEvents lblSystemRootLabel As System.Windows.Forms.Label
    Friend WithEvents lblSystemRoot As System.Windows.Forms.Label
    Friend WithEvents lblUptimeLabel As System.Windows.Forms.Label
    Friend WithEvents lblRuntimeLabel As System.Windows.Forms.Label
    Friend WithEvents lblOsVersionLabel As System.Windows.Forms.Label
    Friend WithEvents lblUserLabel As System.Windows.Forms.Label
    Friend WithEvents lblUptime As System.Windows.Forms.Label
    Friend WithEvents lblRuntime As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblOsVersion As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblOsName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblOsSP As System.Windows.Forms.Label
End Class
