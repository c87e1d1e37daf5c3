<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMapViewer))
        Me.mapMain = New AxMapWinGIS.AxMap
        Me.grpCursor = New System.Windows.Forms.GroupBox
        Me.rdbPan = New System.Windows.Forms.RadioButton
        Me.rdbZoomOut = New System.Windows.Forms.RadioButton
        Me.rdbZoomIn = New System.Windows.Forms.RadioButton
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtSHPply = New System.Windows.Forms.TextBox
        Me.txtSHPpnt = New System.Windows.Forms.TextBox
        Me.grpExtent = New System.Windows.Forms.GroupBox
        Me.btnFullPlyExt = New System.Windows.Forms.Button
        Me.btnFullPntExt = New System.Windows.Forms.Button
        Me.btnFullMapExt = New System.Windows.Forms.Button
        Me.grpLayers = New System.Windows.Forms.GroupBox
        Me.chkLatLon = New System.Windows.Forms.CheckBox
        Me.chkCountries = New System.Windows.Forms.CheckBox
        CType(Me.mapMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCursor.SuspendLayout()
        Me.grpExtent.SuspendLayout()
        Me.grpLayers.SuspendLayout()
        Me.SuspendLayout()
        '
        'mapMain
        '
        Me.mapMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.mapMain.Enabled = True
        Me.mapMain.Location = New System.Drawing.Point(2, 49)
        Me.mapMain.Name = "mapMain"
        Me.mapMain.OcxState = CType(resources.GetObject("mapMain.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mapMain.Size = New System.Drawing.Size(513, 313)
        Me.mapMain.TabIndex = 0
        '
        'grpCursor
        '
        Me.grpCursor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpCursor.Controls.Add(Me.rdbPan)
        Me.grpCursor.Controls.Add(Me.rdbZoomOut)
        Me.grpCursor.Controls.Add(Me.rdbZoomIn)
        Me.grpCursor.Location = New System.Drawing.Point(3, 362)
        Me.grpCursor.Name = "grpCursor"
        Me.grpCursor.Size = New System.Drawing.Size(206, 50)
        Me.grpCursor.TabIndex = 1
        Me.grpCursor.TabStop = False
        Me.grpCursor.Text = "Mouse Cursor Mode"
        '
        'rdbPan
        '
        Me.rdbPan.AutoSize = True
        Me.rdbPan.Location = New System.Drawing.Point(154, 19)
        Me.rdbPan.Name = "rdbPan"
        Me.rdbPan.Size = New System.Drawing.Size(44, 17)
        Me.rdbPan.TabIndex = 2
        Me.rdbPan.Text = "Pan"
        Me.rdbPan.UseVisualStyleBackColor = True
        '
        'rdbZoomOut
        '
        Me.rdbZoomOut.AutoSize = True
        Me.rdbZoomOut.Location = New System.Drawing.Point(76, 19)
        Me.rdbZoomOut.Name = "rdbZoomOut"
        Me.rdbZoomOut.Size = New System.Drawing.Size(72, 17)
        Me.rdbZoomOut.TabIndex = 1
        Me.rdbZoomOut.Text = "Zoom Out"
        Me.rdbZoomOut.UseVisualStyleBackColor = True
        '
        'rdbZoomIn
        '
        Me.rdbZoomIn.AutoSize = True
        Me.rdbZoomIn.Location = New System.Drawing.Point(6, 19)
        Me.rdbZoomIn.Name = "rdbZoomIn"
        Me.rdbZoomIn.Size = New System.Drawing.Size(64, 17)
        Me.rdbZoomIn.TabIndex = 0
        Me.rdbZoomIn.Text = "Zoom In"
        Me.rdbZoomIn.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(430, 439)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtSHPply
        '
        Me.txtSHPply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtSHPply.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.txtSHPply.Location = New System.Drawing.Point(2, 1)
        Me.txtSHPply.Name = "txtSHPply"
        Me.txtSHPply.ReadOnly = True
        Me.txtSHPply.Size = New System.Drawing.Size(513, 20)
        Me.txtSHPply.TabIndex = 5
        '
        'txtSHPpnt
        '
        Me.txtSHPpnt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtSHPpnt.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.txtSHPpnt.Location = New System.Drawing.Point(2, 23)
        Me.txtSHPpnt.Name = "txtSHPpnt"
        Me.txtSHPpnt.ReadOnly = True
        Me.txtSHPpnt.Size = New System.Drawing.Size(513, 20)
        Me.txtSHPpnt.TabIndex = 7
        '
        'grpExtent
        '
        Me.grpExtent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpExtent.Controls.Add(Me.btnFullPlyExt)
        Me.grpExtent.Controls.Add(Me.btnFullPntExt)
        Me.grpExtent.Controls.Add(Me.btnFullMapExt)
        Me.grpExtent.Location = New System.Drawing.Point(215, 362)
        Me.grpExtent.Name = "grpExtent"
        Me.grpExtent.Size = New System.Drawing.Size(186, 50)
        Me.grpExtent.TabIndex = 8
        Me.grpExtent.TabStop = False
        Me.grpExtent.Text = "Extent"
        '
        'btnFullPlyExt
        '
        Me.btnFullPlyExt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFullPlyExt.Location = New System.Drawing.Point(62, 18)
        Me.btnFullPlyExt.Name = "btnFullPlyExt"
        Me.btnFullPlyExt.Size = New System.Drawing.Size(56, 26)
        Me.btnFullPlyExt.TabIndex = 8
        Me.btnFullPlyExt.Text = "Polyline"
        Me.btnFullPlyExt.UseVisualStyleBackColor = True
        '
        'btnFullPntExt
        '
        Me.btnFullPntExt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFullPntExt.Location = New System.Drawing.Point(124, 18)
        Me.btnFullPntExt.Name = "btnFullPntExt"
        Me.btnFullPntExt.Size = New System.Drawing.Size(50, 26)
        Me.btnFullPntExt.TabIndex = 7
        Me.btnFullPntExt.Text = "Point"
        Me.btnFullPntExt.UseVisualStyleBackColor = True
        '
        'btnFullMapExt
        '
        Me.btnFullMapExt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFullMapExt.Location = New System.Drawing.Point(6, 18)
        Me.btnFullMapExt.Name = "btnFullMapExt"
        Me.btnFullMapExt.Size = New System.Drawing.Size(50, 26)
        Me.btnFullMapExt.TabIndex = 5
        Me.btnFullMapExt.Text = "Map"
        Me.btnFullMapExt.UseVisualStyleBackColor = True
        '
        'grpLayers
        '
        Me.grpLayers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpLayers.Controls.Add(Me.chkLatLon)
        Me.grpLayers.Controls.Add(Me.chkCountries)
        Me.grpLayers.Location = New System.Drawing.Point(3, 418)
        Me.grpLayers.Name = "grpLayers"
        Me.grpLayers.Size = New System.Drawing.Size(206, 46)
        Me.grpLayers.TabIndex = 9
        Me.grpLayers.TabStop = False
        Me.grpLayers.Text = "Layers"
        '
        'chkLatLon
        '
        Me.chkLatLon.AutoSize = True
        Me.chkLatLon.Location = New System.Drawing.Point(86, 19)
        Me.chkLatLon.Name = "chkLatLon"
        Me.chkLatLon.Size = New System.Drawing.Size(92, 17)
        Me.chkLatLon.TabIndex = 1
        Me.chkLatLon.Text = "Lat/Lon Lines"
        Me.chkLatLon.UseVisualStyleBackColor = True
        '
        'chkCountries
        '
        Me.chkCountries.AutoSize = True
        Me.chkCountries.Checked = True
        Me.chkCountries.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCountries.Location = New System.Drawing.Point(10, 19)
        Me.chkCountries.Name = "chkCountries"
        Me.chkCountries.Size = New System.Drawing.Size(70, 17)
        Me.chkCountries.TabIndex = 0
        Me.chkCountries.Text = "Countries"
        Me.chkCountries.UseVisualStyleBackColor = False
        '
        'frmMapViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 470)
        Me.Controls.Add(Me.grpLayers)
        Me.Controls.Add(Me.grpExtent)
        Me.Controls.Add(Me.txtSHPpnt)
        Me.Controls.Add(Me.txtSHPply)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.grpCursor)
        Me.Controls.Add(Me.mapMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMapViewer"
        Me.Text = "Map Viewer (Shapefile from KML0.0)"
        CType(Me.mapMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCursor.ResumeLayout(False)
        Me.grpCursor.PerformLayout()
        Me.grpExtent.ResumeLayout(False)
        Me.grpLayers.ResumeLayout(False)
        Me.grpLayers.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mapMain As AxMapWinGIS.AxMap
    Friend WithEvents grpCursor As System.Windows.Forms.GroupBox
    Friend WithEvents rdbPan As System.Windows.Forms.RadioButton
    Friend WithEvents rdbZoomOut As System.Windows.Forms.RadioButton
    Friend WithEvents rdbZoomIn As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtSHPply As System.Windows.Forms.TextBox
    Friend WithEvents txtSHPpnt As System.Windows.Forms.TextBox
    Friend WithEvents grpExtent As System.Windows.Forms.GroupBox
    Friend WithEvents btnFullPlyExt As System.Windows.Forms.Button
    Friend WithEvents btnFullPntExt As System.Windows.Forms.Button
    Friend WithEvents btnFullMapExt As System.Windows.Forms.Button
    Friend WithEvents grpLayers As System.Windows.Forms.GroupBox
    Friend WithEvents chkLatLon As System.Windows.Forms.CheckBox
    Friend WithEvents chkCountries As System.Windows.Forms.CheckBox
End Class
