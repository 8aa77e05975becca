Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NeuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.SpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InhaltToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ÖffnenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SpeichernToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DruckenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonLoad = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonDelete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonColumns = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonRefresh = New System.Windows.Forms.ToolStripButton
        Me.label1 = New System.Windows.Forms.Label
        Me.txtFileToImport = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.gpbSeparator = New System.Windows.Forms.GroupBox
        Me.rdbSemicolon = New System.Windows.Forms.RadioButton
        Me.rdbTab = New System.Windows.Forms.RadioButton
        Me.rdbSeparatorOther = New System.Windows.Forms.RadioButton
        Me.txtSeparatorOtherChar = New System.Windows.Forms.TextBox
        Me.gpbEncoding = New System.Windows.Forms.GroupBox
        Me.rdbAnsi = New System.Windows.Forms.RadioButton
        Me.rdbOEM = New System.Windows.Forms.RadioButton
        Me.rdbUnicode = New System.Windows.Forms.RadioButton
        Me.chkFirstRowColumnNames = New System.Windows.Forms.CheckBox
        Me.btnPreview = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.IPBox = New System.Windows.Forms.ComboBox
        Me.IPtext = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Delete_Logfile = New System.Windows.Forms.Button
        Me.Filter = New System.Windows.Forms.Label
        Me.dataGridView_Filter = New System.Windows.Forms.DataGridView
        Me.dataGridView_preView = New System.Windows.Forms.DataGridView
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PD1 = New System.Drawing.Printing.PrintDocument
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.gpbSeparator.SuspendLayout()
        Me.gpbEncoding.SuspendLayout()
        CType(Me.dataGridView_Filter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dataGridView_preView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.HilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuToolStripMenuItem, Me.ÖffnenToolStripMenuItem, Me.toolStripSeparator, Me.SpeichernToolStripMenuItem, Me.toolStripSeparator3, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.toolStripSeparator4, Me.BeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.DateiToolStripMenuItem.Text = "&File"
        '
        'NeuToolStripMenuItem
        '
        Me.NeuToolStripMenuItem.Name = "NeuToolStripMenuItem"
        Me.NeuToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NeuToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.NeuToolStripMenuItem.Text = "&New"
        '
        'ÖffnenToolStripMenuItem
        '
        Me.ÖffnenToolStripMenuItem.Image = My.Resources.Resources.Load
        Me.ÖffnenToolStripMenuItem.Name = "ÖffnenToolStripMenuItem"
        Me.ÖffnenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ÖffnenToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ÖffnenToolStripMenuItem.Text = "&Open..."
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(177, 6)
        '
        'SpeichernToolStripMenuItem
        '
        Me.SpeichernToolStripMenuItem.Image = My.Resources.Resources.Save
        Me.SpeichernToolStripMenuItem.Name = "SpeichernToolStripMenuItem"
        Me.SpeichernToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SpeichernToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SpeichernToolStripMenuItem.Text = "&Save..."
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(177, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = My.Resources.Resources.Tune
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem1.Text = "&Format columns..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = My.Resources.Resources.Print
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem2.Text = "&Print..."
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(177, 6)
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Image = My.Resources.Resources.Turn_off
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.BeendenToolStripMenuItem.Text = "E&xit"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InhaltToolStripMenuItem, Me.IndexToolStripMenuItem, Me.toolStripSeparator7, Me.InfoToolStripMenuItem})
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HilfeToolStripMenuItem.Text = "&Help"
        '
        'InhaltToolStripMenuItem
        '
        Me.InhaltToolStripMenuItem.Name = "InhaltToolStripMenuItem"
        Me.InhaltToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.InhaltToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.InhaltToolStripMenuItem.Text = "&Contents"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.IndexToolStripMenuItem.Text = "&Index"
        Me.IndexToolStripMenuItem.Visible = False
        '
        'toolStripSeparator7
        '
        Me.toolStripSeparator7.Name = "toolStripSeparator7"
        Me.toolStripSeparator7.Size = New System.Drawing.Size(177, 6)
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.InfoToolStripMenuItem.Text = "&About..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ÖffnenToolStripButton, Me.SpeichernToolStripButton, Me.DruckenToolStripButton, Me.ToolStripSeparator2, Me.ToolStripButtonLoad, Me.ToolStripButtonDelete, Me.ToolStripButtonColumns, Me.ToolStripButtonRefresh})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(984, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ÖffnenToolStripButton
        '
        Me.ÖffnenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ÖffnenToolStripButton.Image = My.Resources.Resources.Load
        Me.ÖffnenToolStripButton.Name = "ÖffnenToolStripButton"
        Me.ÖffnenToolStripButton.Size = New System.Drawing.Size(56, 22)
        Me.ÖffnenToolStripButton.Text = "&Open"
        Me.ÖffnenToolStripButton.ToolTipText = "Open a logfile on this computer"
        '
        'SpeichernToolStripButton
        '
        Me.SpeichernToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.SpeichernToolStripButton.Image = My.Resources.Resources.Save
        Me.SpeichernToolStripButton.Name = "SpeichernToolStripButton"
        Me.SpeichernToolStripButton.Size = New System.Drawing.Size(51, 22)
        Me.SpeichernToolStripButton.Text = "&Save"
        Me.SpeichernToolStripButton.ToolTipText = "Save a copy of the logfile"
        '
        'DruckenToolStripButton
        '
        Me.DruckenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.DruckenToolStripButton.Enabled = False
        Me.DruckenToolStripButton.Image = My.Resources.Resources.Print
        Me.DruckenToolStripButton.Name = "DruckenToolStripButton"
        Me.DruckenToolStripButton.Size = New System.Drawing.Size(52, 22)
        Me.DruckenToolStripButton.Text = "&Print"
        Me.DruckenToolStripButton.ToolTipText = "Print the logfile as a report"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonLoad
        '
        Me.ToolStripButtonLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButtonLoad.Image = My.Resources.Resources.Button_Reload_icon
        Me.ToolStripButtonLoad.Name = "ToolStripButtonLoad"
        Me.ToolStripButtonLoad.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripButtonLoad.Text = "Load"
        Me.ToolStripButtonLoad.ToolTipText = "Load the logfile from the device"
        '
        'ToolStripButtonDelete
        '
        Me.ToolStripButtonDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButtonDelete.Image = My.Resources.Resources.Delete
        Me.ToolStripButtonDelete.Name = "ToolStripButtonDelete"
        Me.ToolStripButtonDelete.Size = New System.Drawing.Size(60, 22)
        Me.ToolStripButtonDelete.Text = "Delete"
        Me.ToolStripButtonDelete.ToolTipText = "Delete the logfile on the device"
        '
        'ToolStripButtonColumns
        '
        Me.ToolStripButtonColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButtonColumns.Image = My.Resources.Resources.Tune
        Me.ToolStripButtonColumns.Name = "ToolStripButtonColumns"
        Me.ToolStripButtonColumns.Size = New System.Drawing.Size(71, 22)
        Me.ToolStripButtonColumns.Text = "Columns"
        Me.ToolStripButtonColumns.ToolTipText = "Format the columns"
        '
        'ToolStripButtonRefresh
        '
        Me.ToolStripButtonRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButtonRefresh.Image = My.Resources.Resources.Button_Refresh_icon
        Me.ToolStripButtonRefresh.Name = "ToolStripButtonRefresh"
        Me.ToolStripButtonRefresh.Size = New System.Drawing.Size(66, 22)
        Me.ToolStripButtonRefresh.Text = "Refresh"
        Me.ToolStripButtonRefresh.ToolTipText = "Read the logfile again"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(18, 62)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(47, 13)
        Me.label1.TabIndex = 2
        Me.label1.Text = "CSV file:"
        '
        'txtFileToImport
        '
        Me.txtFileToImport.Location = New System.Drawing.Point(80, 59)
        Me.txtFileToImport.Name = "txtFileToImport"
        Me.txtFileToImport.Size = New System.Drawing.Size(420, 20)
        Me.txtFileToImport.TabIndex = 3
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(506, 57)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'gpbSeparator
        '
        Me.gpbSeparator.Controls.Add(Me.rdbSemicolon)
        Me.gpbSeparator.Controls.Add(Me.rdbTab)
        Me.gpbSeparator.Controls.Add(Me.rdbSeparatorOther)
        Me.gpbSeparator.Controls.Add(Me.txtSeparatorOtherChar)
        Me.gpbSeparator.Location = New System.Drawing.Point(18, 88)
        Me.gpbSeparator.Name = "gpbSeparator"
        Me.gpbSeparator.Size = New System.Drawing.Size(290, 48)
        Me.gpbSeparator.TabIndex = 5
        Me.gpbSeparator.TabStop = False
        Me.gpbSeparator.Text = "Separator"
        '
        'rdbSemicolon
        '
        Me.rdbSemicolon.AutoSize = True
        Me.rdbSemicolon.Location = New System.Drawing.Point(10, 20)
        Me.rdbSemicolon.Name = "rdbSemicolon"
        Me.rdbSemicolon.Size = New System.Drawing.Size(74, 17)
        Me.rdbSemicolon.TabIndex = 0
        Me.rdbSemicolon.Text = "Semicolon"
        Me.rdbSemicolon.UseVisualStyleBackColor = True
        '
        'rdbTab
        '
        Me.rdbTab.AutoSize = True
        Me.rdbTab.Location = New System.Drawing.Point(100, 20)
        Me.rdbTab.Name = "rdbTab"
        Me.rdbTab.Size = New System.Drawing.Size(44, 17)
        Me.rdbTab.TabIndex = 1
        Me.rdbTab.Text = "Tab"
        Me.rdbTab.UseVisualStyleBackColor = True
        '
        'rdbSeparatorOther
        '
        Me.rdbSeparatorOther.AutoSize = True
        Me.rdbSeparatorOther.Location = New System.Drawing.Point(160, 20)
        Me.rdbSeparatorOther.Name = "rdbSeparatorOther"
        Me.rdbSeparatorOther.Size = New System.Drawing.Size(54, 17)
        Me.rdbSeparatorOther.TabIndex = 2
        Me.rdbSeparatorOther.Text = "Other:"
        Me.rdbSeparatorOther.UseVisualStyleBackColor = True
        '
        'txtSeparatorOtherChar
        '
        Me.txtSeparatorOtherChar.Location = New System.Drawing.Point(225, 18)
        Me.txtSeparatorOtherChar.MaxLength = 1
        Me.txtSeparatorOtherChar.Name = "txtSeparatorOtherChar"
        Me.txtSeparatorOtherChar.Size = New System.Drawing.Size(30, 20)
        Me.txtSeparatorOtherChar.TabIndex = 3
        '
        'gpbEncoding
        '
        Me.gpbEncoding.Controls.Add(Me.rdbAnsi)
        Me.gpbEncoding.Controls.Add(Me.rdbOEM)
        Me.gpbEncoding.Controls.Add(Me.rdbUnicode)
        Me.gpbEncoding.Location = New System.Drawing.Point(320, 88)
        Me.gpbEncoding.Name = "gpbEncoding"
        Me.gpbEncoding.Size = New System.Drawing.Size(220, 48)
        Me.gpbEncoding.TabIndex = 6
        Me.gpbEncoding.TabStop = False
        Me.gpbEncoding.Text = "Character set"
        '
        'rdbAnsi
        '
        Me.rdbAnsi.AutoSize = True
        Me.rdbAnsi.Location = New System.Drawing.Point(10, 20)
        Me.rdbAnsi.Name = "rdbAnsi"
        Me.rdbAnsi.Size = New System.Drawing.Size(50, 17)
        Me.rdbAnsi.TabIndex = 0
        Me.rdbAnsi.Text = "ANSI"
        Me.rdbAnsi.UseVisualStyleBackColor = True
        '
        'rdbOEM
        '
        Me.rdbOEM.AutoSize = True
        Me.rdbOEM.Location = New System.Drawing.Point(75, 20)
        Me.rdbOEM.Name = "rdbOEM"
        Me.rdbOEM.Size = New System.Drawing.Size(49, 17)
        Me.rdbOEM.TabIndex = 1
        Me.rdbOEM.Text = "OEM"
        Me.rdbOEM.UseVisualStyleBackColor = True
        '
        'rdbUnicode
        '
        Me.rdbUnicode.AutoSize = True
        Me.rdbUnicode.Location = New System.Drawing.Point(140, 20)
        Me.rdbUnicode.Name = "rdbUnicode"
        Me.rdbUnicode.Size = New System.Drawing.Size(65, 17)
        Me.rdbUnicode.TabIndex = 2
        Me.rdbUnicode.Text = "Unicode"
        Me.rdbUnicode.UseVisualStyleBackColor = True
        '
        'chkFirstRowColumnNames
        '
        Me.chkFirstRowColumnNames.AutoSize = True
        Me.chkFirstRowColumnNames.Location = New System.Drawing.Point(555, 95)
        Me.chkFirstRowColumnNames.Name = "chkFirstRowColumnNames"
        Me.chkFirstRowColumnNames.Size = New System.Drawing.Size(160, 17)
        Me.chkFirstRowColumnNames.TabIndex = 7
        Me.chkFirstRowColumnNames.Text = "First row has column names"
        Me.chkFirstRowColumnNames.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(555, 114)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(75, 23)
        Me.btnPreview.TabIndex = 8
        Me.btnPreview.Text = "Preview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 143)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Device address:"
        '
        'IPBox
        '
        Me.IPBox.FormattingEnabled = True
        Me.IPBox.Location = New System.Drawing.Point(18, 159)
        Me.IPBox.Name = "IPBox"
        Me.IPBox.Size = New System.Drawing.Size(200, 21)
        Me.IPBox.TabIndex = 10
        '
        'IPtext
        '
        Me.IPtext.Location = New System.Drawing.Point(226, 159)
        Me.IPtext.Name = "IPtext"
        Me.IPtext.ReadOnly = True
        Me.IPtext.Size = New System.Drawing.Size(150, 20)
        Me.IPtext.TabIndex = 11
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(384, 157)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 23)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Load logfile"
        Me.ToolTip1.SetToolTip(Me.Button1, "Load the logfile from the device")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Delete_Logfile
        '
        Me.Delete_Logfile.Location = New System.Drawing.Point(490, 157)
        Me.Delete_Logfile.Name = "Delete_Logfile"
        Me.Delete_Logfile.Size = New System.Drawing.Size(100, 23)
        Me.Delete_Logfile.TabIndex = 13
        Me.Delete_Logfile.Text = "Delete logfile"
        Me.Delete_Logfile.UseVisualStyleBackColor = True
        '
        'Filter
        '
        Me.Filter.AutoSize = True
        Me.Filter.Location = New System.Drawing.Point(18, 188)
        Me.Filter.Name = "Filter"
        Me.Filter.Size = New System.Drawing.Size(29, 13)
        Me.Filter.TabIndex = 14
        Me.Filter.Text = "Filter"
        '
        'dataGridView_Filter
        '
        Me.dataGridView_Filter.AllowUserToAddRows = False
        Me.dataGridView_Filter.AllowUserToDeleteRows = False
        Me.dataGridView_Filter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView_Filter.Location = New System.Drawing.Point(18, 204)
        Me.dataGridView_Filter.Name = "dataGridView_Filter"
        Me.dataGridView_Filter.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dataGridView_Filter.Size = New System.Drawing.Size(946, 45)
        Me.dataGridView_Filter.TabIndex = 15
        '
        'dataGridView_preView
        '
        Me.dataGridView_preView.AllowUserToAddRows = False
        Me.dataGridView_preView.AllowUserToDeleteRows = False
        Me.dataGridView_preView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView_preView.Location = New System.Drawing.Point(18, 249)
        Me.dataGridView_preView.Name = "dataGridView_preView"
        Me.dataGridView_preView.ReadOnly = True
        Me.dataGridView_preView.Size = New System.Drawing.Size(946, 383)
        Me.dataGridView_preView.TabIndex = 16
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Resources.MyLogo
        Me.PictureBox1.Location = New System.Drawing.Point(814, 57)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 80)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.VALBERA_49_HSEFD_2
        Me.PictureBox2.Location = New System.Drawing.Point(60, 300)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(240, 240)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 18
        Me.PictureBox2.TabStop = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(814, 143)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Device log reader"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 640)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 20
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(984, 662)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.dataGridView_preView)
        Me.Controls.Add(Me.dataGridView_Filter)
        Me.Controls.Add(Me.Filter)
        Me.Controls.Add(Me.Delete_Logfile)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.IPtext)
        Me.Controls.Add(Me.IPBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.chkFirstRowColumnNames)
        Me.Controls.Add(Me.gpbEncoding)
        Me.Controls.Add(Me.gpbSeparator)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtFileToImport)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DormeVex"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.gpbSeparator.ResumeLayout(False)
        Me.gpbSeparator.PerformLayout()
        Me.gpbEncoding.ResumeLayout(False)
        Me.gpbEncoding.PerformLayout()
        CType(Me.dataGridView_Filter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dataGridView_preView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses bind handlers to these controls. Each field is assigned only
    ''' in InitializeComponent, so it stays Nothing until the constructor has called it.
    ''' </summary>
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents gpbEncoding As System.Windows.Forms.GroupBox
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents gpbSeparator As System.Windows.Forms.GroupBox
    Friend WithEvents Filter As System.Windows.Forms.Label
    ''' <summary>
    ''' IPtext is created read-only, so its text changes only through code and not through typing.
    ''' </summary>
    Friend WithEvents IPtext As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Button1 gets its tooltip through ToolTip1 because an ordinary control has no ToolTipText
    ''' property. Its text matches the one on ToolStripButtonLoad.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents IPBox As System.Windows.Forms.ComboBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Delete_Logfile As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' PictureBox1 is anchored to the top and right, so it follows the right edge when the form is
    ''' widened. PictureBox2 has no anchor and keeps its position.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' StatusStrip1 is placed at y 640 with a height of 22, which fills the 662-pixel client height
    ''' exactly.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' ToolStrip1 is placed at y 24, directly below the 24-pixel-high MenuStrip1.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColumns As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ÖffnenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SpeichernToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InhaltToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' IndexToolStripMenuItem is created with Visible set to False, so it stays hidden until code
    ''' shows it.
    ''' </summary>
    Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PD1 As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' DruckenToolStripButton starts disabled, so code must enable it before it can be clicked.
    ''' </summary>
    Friend WithEvents DruckenToolStripButton As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' PictureBox2 lies inside the preview grid's area at 60,300. It was added to Controls first,
    ''' so it draws above dataGridView_preView.
    ''' </summary>
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The Ctrl+P shortcut belongs to this menu item, so it works even while the toolbar print
    ''' button is disabled.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem

#Region "Count RowS"
#Region "Varialbes declaration"
    ''' <summary>
    ''' These fields are shared between the form's methods. The strings stay Nothing until they are
    ''' assigned.
    ''' </summary>
    Private fileCSV As String
    Private dirCSV As String
    Private fileNameCSV As String
    Private strFormat As String
    Private strEncoding As String
    ''' <summary>
    ''' rowCount is a Long, so a count above the Int32 range still fits.
    ''' </summary>
    Private rowCount As Long = 0
#End Region
#End Region
    ''' <summary>
    ''' These arrays have no bounds, so they are Nothing until a ReDim or an assignment. Code must
    ''' check them before indexing.
    ''' </summary>
    Public mytypes As String()
    Public mysorts As String()
    Public myHeaders As String()
    ''' <summary>
    ''' VB bounds are upper indexes, so each dimension holds 11 entries (0 to 10). ReDim Preserve
    ''' can only enlarge the last dimension, so it is declared with a bound of 0 for later growth.
    ''' </summary>
    Public myformats(10, 10, 0) As String
    ''' <summary>
    ''' issaved starts as True, so a freshly opened form reports that nothing is unsaved.
    ''' </summary>
    Public issaved As Boolean = True
    ''' <summary>
    ''' These name the field slots 0 to 10 of one format in myformats. A new field needs its own
    ''' index and a larger bound than 10.
    ''' </summary>
    Public Const myformats_Name = 0
    Public Const myformats_Von = 1
    Public Const myformats_BIS = 2
    Public Const myformats_Bcolor = 3
    Public Const myformats_Font = 4
    Public Const myformats_Size = 5
    Public Const myformats_Bold = 6
    Public Const myformats_Italic = 7
    Public Const myformats_Strikeout = 8
    ''' <summary>
    ''' Indices 0 to 9 are named here. Slot 10, the eleventh, has no constant.
    ''' </summary>
    Public Const myformats_Underline = 9

    ''' <summary>
    ''' Both arrays end in a dimension of bound 0 so ReDim Preserve can grow them along that
    ''' trailing index.
    ''' </summary>
    Public myBackcolors(0) As Color
    ''' <summary>
    ''' ReDim Preserve keeps the Font objects already stored. Shrinking the trailing bound drops the
    ''' last entries without disposing them.
    ''' </summary>
    Public myfonts(10, 0) As Font
    Public OFFS As Integer = 0
    Private lf As New TM_Logfile
    Private ir As New Ini_reader("DormeVex.Ini")
    ''' <summary>
    ''' Neither name includes a folder, unlike Printfile and Helpfile, which are built as full
    ''' paths.
    ''' </summary>
    Private Const History_file As String = "DormeVex_History.txt"
    Private Const FormatFileNAme As String = "DormeVex_Format.txt"
    ''' <summary>
    ''' History_file is a constant, so it already has its value when this field initializer runs.
    ''' </summary>
    Private histfile As New TM_Logfile(History_file)
    Private myUser As String = "Brarivik"
    Private mypw As String = "<password>"
    ''' <summary>
    ''' The name is fixed, so each printed report overwrites the previous file in the temp folder.
    ''' </summary>
    Private Printfile As String = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.Temp, "DormeVex.html")
    ''' <summary>
    ''' This is built from the application folder, so the help document is found regardless of the
    ''' current working directory.
    ''' </summary>
    Private Helpfile As String = My.Computer.FileSystem.CombinePath(My.Application.Info.DirectoryPath, "DormeVex.pdf")
    ''' <summary>
    ''' Upper bounds 2 and 1 give 3 by 2 entries.
    ''' </summary>
    Public MyArgs(2, 1) As String

    ''' <summary>
    ''' Declared Ansi to match ShellExecuteA, so strings passed here are converted to the system
    ''' code page.
    ''' </summary>
    Private Declare Ansi Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As IntPtr, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As IntPtr
    ''' <summary>
    ''' GetDesktopWindow returns the desktop window handle, which can serve as the hWnd argument of
    ''' ShellExecute. It takes no strings, so the Ansi keyword has no effect here.
    ''' </summary>
    Private Declare Ansi Function GetDesktopWindow Lib "user32" () As IntPtr

    ''' <summary>
    ''' Field initializers, including the log, history and INI objects, have already run before this
    ''' line. Controls exist only after InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components must
            ' not be touched. Components is Nothing when the designer created none.
            If disposing AndAlso components IsNot Nothing Then
                ' ToolTip1 was created with Me.components as its container, so this call disposes
                ' it. Child controls are disposed by the base form.
                components.Dispose()
            End If
        Finally
            ' The base call comes last, so the form releases its window and child controls after
            ' the components it owns.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
