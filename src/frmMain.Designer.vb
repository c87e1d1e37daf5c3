<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label
        Me.pgrVertices = New System.Windows.Forms.ProgressBar
        Me.pgrFeatures = New System.Windows.Forms.ProgressBar
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpMain = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpCont = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuWES = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCheck4Update = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRegister = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.txtKMLFile = New System.Windows.Forms.TextBox
        Me.btnBrowseKML = New System.Windows.Forms.Button
        Me.btnConvertKML = New System.Windows.Forms.Button
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.lvwData = New System.Windows.Forms.ListView
        Me.ColType = New System.Windows.Forms.ColumnHeader
        Me.ColNum = New System.Windows.Forms.ColumnHeader
        Me.ColName = New System.Windows.Forms.ColumnHeader
        Me.ColDesc = New System.Windows.Forms.ColumnHeader
        Me.ColSnippet = New System.Windows.Forms.ColumnHeader
        Me.ColALTMode = New System.Windows.Forms.ColumnHeader
        Me.colSpace = New System.Windows.Forms.ColumnHeader
        Me.Label3 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblShpTypes = New System.Windows.Forms.Label
        Me.chkDoPlyWGS84 = New System.Windows.Forms.CheckBox
        Me.chkDoPntWGS84 = New System.Windows.Forms.CheckBox
        Me.txtPntZfac = New System.Windows.Forms.TextBox
        Me.txtPlyZfac = New System.Windows.Forms.TextBox
        Me.chkDoPlyMapVis = New System.Windows.Forms.CheckBox
        Me.chkDoPntMapVis = New System.Windows.Forms.CheckBox
        Me.txtPntZPad = New System.Windows.Forms.TextBox
        Me.txtPlyZPad = New System.Windows.Forms.TextBox
        Me.lblZfac = New System.Windows.Forms.Label
        Me.lblWGS84 = New System.Windows.Forms.Label
        Me.lblMapVis = New System.Windows.Forms.Label
        Me.lblZPad = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboPntType = New System.Windows.Forms.ComboBox
        Me.cboPlyType = New System.Windows.Forms.ComboBox
        Me.lblMsg = New System.Windows.Forms.Label
        Me.mnuMain.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(13, 514)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Features"
        '
        'pgrVertices
        '
        Me.pgrVertices.Location = New System.Drawing.Point(64, 533)
        Me.pgrVertices.Name = "pgrVertices"
        Me.pgrVertices.Size = New System.Drawing.Size(316, 19)
        Me.pgrVertices.TabIndex = 18
        '
        'pgrFeatures
        '
        Me.pgrFeatures.Location = New System.Drawing.Point(64, 508)
        Me.pgrFeatures.Name = "pgrFeatures"
        Me.pgrFeatures.Size = New System.Drawing.Size(316, 19)
        Me.pgrFeatures.TabIndex = 17
        '
        'mnuExit
        '
        Me.mnuExit.Image = CType(resources.GetObject("mnuExit.Image"), System.Drawing.Image)
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(103, 22)
        Me.mnuExit.Text = "&Exit"
        '
        'mnuHelpMain
        '
        Me.mnuHelpMain.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpCont, Me.ToolStripSeparator2, Me.mnuWES, Me.mnuCheck4Update, Me.mnuRegister, Me.ToolStripSeparator1, Me.mnuAbout})
        Me.mnuHelpMain.Name = "mnuHelpMain"
        Me.mnuHelpMain.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelpMain.Text = "&Help"
        '
        'mnuHelpCont
        '
        Me.mnuHelpCont.Image = CType(resources.GetObject("mnuHelpCont.Image"), System.Drawing.Image)
        Me.mnuHelpCont.Name = "mnuHelpCont"
        Me.mnuHelpCont.Size = New System.Drawing.Size(264, 22)
        Me.mnuHelpCont.Text = "Hel&p Content..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(261, 6)
        '
        'mnuWES
        '
        Me.mnuWES.Image = CType(resources.GetObject("mnuWES.Image"), System.Drawing.Image)
        Me.mnuWES.Name = "mnuWES"
        Me.mnuWES.Size = New System.Drawing.Size(264, 22)
        Me.mnuWES.Text = "SydeRa Software on the &Web..."
        '
        'mnuCheck4Update
        '
        Me.mnuCheck4Update.Image = CType(resources.GetObject("mnuCheck4Update.Image"), System.Drawing.Image)
        Me.mnuCheck4Update.Name = "mnuCheck4Update"
        Me.mnuCheck4Update.Size = New System.Drawing.Size(264, 22)
        Me.mnuCheck4Update.Text = "Chec&k for Update..."
        '
        'mnuRegister
        '
        Me.mnuRegister.Image = CType(resources.GetObject("mnuRegister.Image"), System.Drawing.Image)
        Me.mnuRegister.Name = "mnuRegister"
        Me.mnuRegister.Size = New System.Drawing.Size(264, 22)
        Me.mnuRegister.Text = "&Register Product..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(261, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Image = CType(resources.GetObject("mnuAbout.Image"), System.Drawing.Image)
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(264, 22)
        Me.mnuAbout.Text = "&About KML Feature Extractor"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(13, 539)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Vertices"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(302, 567)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(79, 27)
        Me.btnExit.TabIndex = 15
        Me.btnExit.Text = "&Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'txtKMLFile
        '
        Me.txtKMLFile.Location = New System.Drawing.Point(63, 27)
        Me.txtKMLFile.Name = "txtKMLFile"
        Me.txtKMLFile.Size = New System.Drawing.Size(286, 20)
        Me.txtKMLFile.TabIndex = 14
        '
        'btnBrowseKML
        '
        Me.btnBrowseKML.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowseKML.Location = New System.Drawing.Point(355, 27)
        Me.btnBrowseKML.Name = "btnBrowseKML"
        Me.btnBrowseKML.Size = New System.Drawing.Size(26, 20)
        Me.btnBrowseKML.TabIndex = 13
        Me.btnBrowseKML.Text = "&..."
        Me.btnBrowseKML.UseVisualStyleBackColor = False
        '
        'btnConvertKML
        '
        Me.btnConvertKML.Location = New System.Drawing.Point(169, 567)
        Me.btnConvertKML.Name = "btnConvertKML"
        Me.btnConvertKML.Size = New System.Drawing.Size(127, 27)
        Me.btnConvertKML.TabIndex = 11
        Me.btnConvertKML.Text = "Convert to &Shapefile"
        Me.btnConvertKML.UseVisualStyleBackColor = True
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuHelpMain})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnuMain.Size = New System.Drawing.Size(392, 24)
        Me.mnuMain.TabIndex = 21
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "&File"
        '
        'lvwData
        '
        Me.lvwData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColType, Me.ColNum, Me.ColName, Me.ColDesc, Me.ColSnippet, Me.ColALTMode, Me.colSpace})
        Me.lvwData.FullRowSelect = True
        Me.lvwData.Location = New System.Drawing.Point(14, 53)
        Me.lvwData.MultiSelect = False
        Me.lvwData.Name = "lvwData"
        Me.lvwData.Size = New System.Drawing.Size(366, 225)
        Me.lvwData.TabIndex = 22
        Me.lvwData.UseCompatibleStateImageBehavior = False
        Me.lvwData.View = System.Windows.Forms.View.Details
        '
        'ColType
        '
        Me.ColType.Text = "Type"
        Me.ColType.Width = 75
        '
        'ColNum
        '
        Me.ColNum.Text = "#"
        Me.ColNum.Width = 35
        '
        'ColName
        '
        Me.ColName.Text = "Name"
        Me.ColName.Width = 110
        '
        'ColDesc
        '
        Me.ColDesc.Text = "Description"
        Me.ColDesc.Width = 69
        '
        'ColSnippet
        '
        Me.ColSnippet.Text = "Snippet"
        '
        'ColALTMode
        '
        Me.ColALTMode.Text = "ALTMode"
        Me.ColALTMode.Width = 150
        '
        'colSpace
        '
        Me.colSpace.Text = ""
        Me.colSpace.Width = 100
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(12, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "KML File"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 216.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblShpTypes, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDoPlyWGS84, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDoPntWGS84, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPntZfac, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPlyZfac, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDoPlyMapVis, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDoPntMapVis, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPntZPad, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPlyZPad, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblZfac, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWGS84, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMapVis, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblZPad, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboPntType, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cboPlyType, 1, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(14, 284)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(365, 207)
        Me.TableLayoutPanel1.TabIndex = 30
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(233, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Polyline"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(317, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Point"
        '
        'lblShpTypes
        '
        Me.lblShpTypes.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblShpTypes.AutoSize = True
        Me.lblShpTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShpTypes.Location = New System.Drawing.Point(4, 33)
        Me.lblShpTypes.Name = "lblShpTypes"
        Me.lblShpTypes.Size = New System.Drawing.Size(164, 13)
        Me.lblShpTypes.TabIndex = 3
        Me.lblShpTypes.Text = "Type of shapefile to create:"
        '
        'chkDoPlyWGS84
        '
        Me.chkDoPlyWGS84.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkDoPlyWGS84.AutoSize = True
        Me.chkDoPlyWGS84.Checked = My.MySettings.Default.GenWGS84prjForPolyline
        Me.chkDoPlyWGS84.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoPlyWGS84.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "GenWGS84prjForPolyline", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDoPlyWGS84.Location = New System.Drawing.Point(247, 140)
        Me.chkDoPlyWGS84.Name = "chkDoPlyWGS84"
        Me.chkDoPlyWGS84.Size = New System.Drawing.Size(15, 14)
        Me.chkDoPlyWGS84.TabIndex = 9
        Me.chkDoPlyWGS84.UseVisualStyleBackColor = True
        '
        'chkDoPntWGS84
        '
        Me.chkDoPntWGS84.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkDoPntWGS84.AutoSize = True
        Me.chkDoPntWGS84.Checked = My.MySettings.Default.GenWGS84prjForPoint
        Me.chkDoPntWGS84.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoPntWGS84.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "GenWGS84prjForPoint", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDoPntWGS84.Location = New System.Drawing.Point(325, 140)
        Me.chkDoPntWGS84.Name = "chkDoPntWGS84"
        Me.chkDoPntWGS84.Size = New System.Drawing.Size(15, 14)
        Me.chkDoPntWGS84.TabIndex = 10
        Me.chkDoPntWGS84.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDoPntWGS84.UseVisualStyleBackColor = True
        '
        'txtPntZfac
        '
        Me.txtPntZfac.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPntZfac.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "ZFactorPoint", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtPntZfac.Enabled = False
        Me.txtPntZfac.Location = New System.Drawing.Point(308, 65)
        Me.txtPntZfac.Name = "txtPntZfac"
        Me.txtPntZfac.Size = New System.Drawing.Size(50, 20)
        Me.txtPntZfac.TabIndex = 27
        Me.txtPntZfac.Text = My.MySettings.Default.ZFactorPoint
        Me.txtPntZfac.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPntZfac.Visible = False
        '
        'txtPlyZfac
        '
        Me.txtPlyZfac.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPlyZfac.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "ZFactorPolyline", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtPlyZfac.Enabled = False
        Me.txtPlyZfac.Location = New System.Drawing.Point(230, 65)
        Me.txtPlyZfac.Name = "txtPlyZfac"
        Me.txtPlyZfac.Size = New System.Drawing.Size(50, 20)
        Me.txtPlyZfac.TabIndex = 28
        Me.txtPlyZfac.Text = My.MySettings.Default.ZFactorPolyline
        Me.txtPlyZfac.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPlyZfac.Visible = False
        '
        'chkDoPlyMapVis
        '
        Me.chkDoPlyMapVis.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkDoPlyMapVis.AutoSize = True
        Me.chkDoPlyMapVis.Checked = My.MySettings.Default.DispInMapPoint
        Me.chkDoPlyMapVis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoPlyMapVis.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DispInMapPoint", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDoPlyMapVis.Location = New System.Drawing.Point(247, 179)
        Me.chkDoPlyMapVis.Name = "chkDoPlyMapVis"
        Me.chkDoPlyMapVis.Size = New System.Drawing.Size(15, 14)
        Me.chkDoPlyMapVis.TabIndex = 11
        Me.chkDoPlyMapVis.UseVisualStyleBackColor = True
        '
        'chkDoPntMapVis
        '
        Me.chkDoPntMapVis.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkDoPntMapVis.AutoSize = True
        Me.chkDoPntMapVis.Checked = My.MySettings.Default.DispInMapPolyline
        Me.chkDoPntMapVis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoPntMapVis.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DispInMapPolyline", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDoPntMapVis.Location = New System.Drawing.Point(325, 179)
        Me.chkDoPntMapVis.Name = "chkDoPntMapVis"
        Me.chkDoPntMapVis.Size = New System.Drawing.Size(15, 14)
        Me.chkDoPntMapVis.TabIndex = 12
        Me.chkDoPntMapVis.UseVisualStyleBackColor = True
        '
        'txtPntZPad
        '
        Me.txtPntZPad.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPntZPad.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "ZPadPoint", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtPntZPad.Enabled = False
        Me.txtPntZPad.Location = New System.Drawing.Point(308, 101)
        Me.txtPntZPad.Name = "txtPntZPad"
        Me.txtPntZPad.Size = New System.Drawing.Size(50, 20)
        Me.txtPntZPad.TabIndex = 30
        Me.txtPntZPad.Text = My.MySettings.Default.ZPadPoint
        Me.txtPntZPad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPntZPad.Visible = False
        '
        'txtPlyZPad
        '
        Me.txtPlyZPad.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPlyZPad.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "ZPadPolyline", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtPlyZPad.Enabled = False
        Me.txtPlyZPad.Location = New System.Drawing.Point(230, 101)
        Me.txtPlyZPad.Name = "txtPlyZPad"
        Me.txtPlyZPad.Size = New System.Drawing.Size(50, 20)
        Me.txtPlyZPad.TabIndex = 29
        Me.txtPlyZPad.Text = My.MySettings.Default.ZPadPolyline
        Me.txtPlyZPad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPlyZPad.Visible = False
        '
        'lblZfac
        '
        Me.lblZfac.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblZfac.AutoSize = True
        Me.lblZfac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZfac.Location = New System.Drawing.Point(4, 69)
        Me.lblZfac.Name = "lblZfac"
        Me.lblZfac.Size = New System.Drawing.Size(79, 13)
        Me.lblZfac.TabIndex = 31
        Me.lblZfac.Text = "     Z Factor:"
        '
        'lblWGS84
        '
        Me.lblWGS84.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblWGS84.AutoSize = True
        Me.lblWGS84.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWGS84.Location = New System.Drawing.Point(4, 141)
        Me.lblWGS84.Name = "lblWGS84"
        Me.lblWGS84.Size = New System.Drawing.Size(202, 13)
        Me.lblWGS84.TabIndex = 4
        Me.lblWGS84.Text = "Generate a WGS84 projection file:"
        '
        'lblMapVis
        '
        Me.lblMapVis.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMapVis.AutoSize = True
        Me.lblMapVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapVis.Location = New System.Drawing.Point(4, 179)
        Me.lblMapVis.Name = "lblMapVis"
        Me.lblMapVis.Size = New System.Drawing.Size(200, 13)
        Me.lblMapVis.TabIndex = 5
        Me.lblMapVis.Text = "Display shapefile in a map viewer:"
        '
        'lblZPad
        '
        Me.lblZPad.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblZPad.AutoSize = True
        Me.lblZPad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZPad.Location = New System.Drawing.Point(4, 105)
        Me.lblZPad.Name = "lblZPad"
        Me.lblZPad.Size = New System.Drawing.Size(65, 13)
        Me.lblZPad.TabIndex = 33
        Me.lblZPad.Text = "     Z Pad:"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(84, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 13)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Options"
        '
        'cboPntType
        '
        Me.cboPntType.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboPntType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPntType.FormattingEnabled = True
        Me.cboPntType.Items.AddRange(New Object() {"None", "2D", "3D"})
        Me.cboPntType.Location = New System.Drawing.Point(305, 29)
        Me.cboPntType.Name = "cboPntType"
        Me.cboPntType.Size = New System.Drawing.Size(56, 21)
        Me.cboPntType.TabIndex = 14
        '
        'cboPlyType
        '
        Me.cboPlyType.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboPlyType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlyType.FormattingEnabled = True
        Me.cboPlyType.Items.AddRange(New Object() {"None", "2D", "3D"})
        Me.cboPlyType.Location = New System.Drawing.Point(227, 29)
        Me.cboPlyType.Name = "cboPlyType"
        Me.cboPlyType.Size = New System.Drawing.Size(56, 21)
        Me.cboPlyType.TabIndex = 13
        '
        'lblMsg
        '
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.ForeColor = System.Drawing.Color.Red
        Me.lblMsg.Location = New System.Drawing.Point(82, 221)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(237, 31)
        Me.lblMsg.TabIndex = 31
        Me.lblMsg.Text = "You are running the freeware version which is limited to 2 features per feature t" & _
            "ype."
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMsg.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(392, 604)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lvwData)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pgrVertices)
        Me.Controls.Add(Me.pgrFeatures)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.txtKMLFile)
        Me.Controls.Add(Me.btnBrowseKML)
        Me.Controls.Add(Me.btnConvertKML)
        Me.Controls.Add(Me.mnuMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "KML Feature Extractor"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pgrVertices As System.Windows.Forms.ProgressBar
    Friend WithEvents pgrFeatures As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpMain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents txtKMLFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseKML As System.Windows.Forms.Button
    Friend WithEvents btnConvertKML As System.Windows.Forms.Button
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lvwData As System.Windows.Forms.ListView
    Friend WithEvents ColNum As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColALTMode As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSpace As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColType As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpCont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWES As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCheck4Update As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblShpTypes As System.Windows.Forms.Label
    Friend WithEvents lblWGS84 As System.Windows.Forms.Label
    Friend WithEvents lblMapVis As System.Windows.Forms.Label
    Friend WithEvents chkDoPntMapVis As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoPlyMapVis As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoPntWGS84 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoPlyWGS84 As System.Windows.Forms.CheckBox
    Friend WithEvents cboPlyType As System.Windows.Forms.ComboBox
    Friend WithEvents cboPntType As System.Windows.Forms.ComboBox
    Friend WithEvents txtPlyZfac As System.Windows.Forms.TextBox
    Friend WithEvents txtPntZfac As System.Windows.Forms.TextBox
    Friend WithEvents txtPntZPad As System.Windows.Forms.TextBox
    Friend WithEvents txtPlyZPad As System.Windows.Forms.TextBox
    Friend WithEvents lblZfac As System.Windows.Forms.Label
    Friend WithEvents lblZPad As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents ColDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColSnippet As System.Windows.Forms.ColumnHeader

End Class
