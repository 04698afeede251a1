Imports App.Strings

Namespace AlphaCamRouter.Forms
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Like the other fields of the settings groups, it carries the GetString1252 Tag, so code that
    ''' picks controls by Tag handles it together with them.
    ''' </summary>
    Friend WithEvents MergePlatesCheck As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Its text comes from the same table entry as the LogForm title and the second
    ''' BackupFrequencyComboBox item.
    ''' </summary>
    Friend WithEvents LogButton As System.Windows.Forms.Button
    Friend WithEvents RestoreButton As System.Windows.Forms.Button
    Friend WithEvents CutLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Starts with a default text from the table, unlike the other settings fields.
    ''' </summary>
    Friend WithEvents CutTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Column1 and Column2 are ParameterGrid's two columns, 115 and 40 wide; its column headers are
    ''' hidden, so their HeaderText never shows.
    ''' </summary>
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Placed at 300,298, which is exactly where TeamSettingsGrid ends (54 + 244), and it is 40
    ''' high.
    ''' </summary>
    Friend WithEvents SizingGrid As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Covers nearly the same area as PictureBox1 (152,28 at 143x259 against 152,31 at 143x257) and
    ''' is anchored the same way. When made visible it hides the picture in front of it.
    ''' </summary>
    Friend WithEvents Main3DPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' Starts hidden inside a panel that also starts hidden, so both must be made visible before
    ''' the viewer shows. CreationProperties is Nothing, so it starts with the default WebView2
    ''' environment.
    ''' </summary>
    Friend WithEvents Viewer3D As Microsoft.Web.WebView2.WinForms.WebView2
    ''' <summary>
    ''' Tab position follows the order pages are added, not their TabIndex: Home is 0, Optimize 1,
    ''' Settings 2, Help 3. SelectedIndex and index-based code must use these positions.
    ''' </summary>
    Friend WithEvents MainTabs As System.Windows.Forms.TabControl
    Friend WithEvents HomeTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Starts hidden, unlike the other part fields on HomeTab.
    ''' </summary>
    Friend WithEvents WaveCheck As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' No controls are placed on this page here.
    ''' </summary>
    Friend WithEvents OptimizeTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Its only child is SettingsPanel, docked to fill it.
    ''' </summary>
    Friend WithEvents SettingsTab As System.Windows.Forms.TabPage
    Friend WithEvents HelpTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Docked to fill HelpTab, its only control.
    ''' </summary>
    Friend WithEvents HelpViewer As AlphaCam.Nesting.WebPreviewControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.ModelSelector = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PlateWidth = New System.Windows.Forms.TextBox()
        Me.SizeLabel = New System.Windows.Forms.Label()
        Me.PlateThicknessLabel = New System.Windows.Forms.Label()
        Me.PlateLength = New System.Windows.Forms.TextBox()
        Me.PartEdgeLabel = New System.Windows.Forms.Label()
        Me.PlateThickness = New System.Windows.Forms.TextBox()
        Me.PartEdge = New System.Windows.Forms.TextBox()
        Me.PanelEdgeLabel = New System.Windows.Forms.Label()
        Me.PlateEdge = New System.Windows.Forms.TextBox()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.LengthLabel = New System.Windows.Forms.Label()
        Me.PartWidthTextBox = New System.Windows.Forms.TextBox()
        Me.PartLength = New System.Windows.Forms.TextBox()
        Me.QuantityLabel = New System.Windows.Forms.Label()
        Me.PartCount = New System.Windows.Forms.TextBox()
        Me.BottomLabel = New System.Windows.Forms.Label()
        Me.TopLabel = New System.Windows.Forms.Label()
        Me.PartBottom = New System.Windows.Forms.TextBox()
        Me.PartTop = New System.Windows.Forms.TextBox()
        Me.EdgeLabel = New System.Windows.Forms.Label()
        Me.PartSide = New System.Windows.Forms.TextBox()
        Me.TestButton = New System.Windows.Forms.Button()
        Me.BottomSurface = New System.Windows.Forms.CheckBox()
        Me.BottomGroup = New System.Windows.Forms.GroupBox()
        Me.PartModeRadio = New System.Windows.Forms.RadioButton()
        Me.PlateModeRadio = New System.Windows.Forms.RadioButton()
        Me.HingeSelector = New System.Windows.Forms.ComboBox()
        Me.MaterialQuantityLabel = New System.Windows.Forms.Label()
        Me.MaterialBottomLabel = New System.Windows.Forms.Label()
        Me.HingeCount = New System.Windows.Forms.TextBox()
        Me.MaterialTopLabel = New System.Windows.Forms.Label()
        Me.HingeBottomGap = New System.Windows.Forms.TextBox()
        Me.HingeTopGap = New System.Windows.Forms.TextBox()
        Me.HingeLabel = New System.Windows.Forms.Label()
        Me.HandleEnabled = New System.Windows.Forms.CheckBox()
        Me.HandleGroup = New System.Windows.Forms.GroupBox()
        Me.CaptionLabel = New System.Windows.Forms.Label()
        Me.HandleTypeSelector = New System.Windows.Forms.ComboBox()
        Me.HandleCenter = New System.Windows.Forms.CheckBox()
        Me.HandleRight = New System.Windows.Forms.CheckBox()
        Me.HandleLeft = New System.Windows.Forms.CheckBox()
        Me.HandleBottom = New System.Windows.Forms.CheckBox()
        Me.HandleTop = New System.Windows.Forms.CheckBox()
        Me.HandleSpacingLabel = New System.Windows.Forms.Label()
        Me.HandleLengthLabel = New System.Windows.Forms.Label()
        Me.HandleDistance = New System.Windows.Forms.TextBox()
        Me.HandleLength = New System.Windows.Forms.TextBox()
        Me.SettingsPanel = New System.Windows.Forms.GroupBox()
        Me.CsvSettingsPanel = New System.Windows.Forms.Panel()
        Me.DetailLabel5 = New System.Windows.Forms.Label()
        Me.DetailLabel4 = New System.Windows.Forms.Label()
        Me.DetailLabel3 = New System.Windows.Forms.Label()
        Me.DetailLabel2 = New System.Windows.Forms.Label()
        Me.ModelNameLabel = New System.Windows.Forms.Label()
        Me.CsvBrowseButton = New System.Windows.Forms.Button()
        Me.CsvHeaderCheckBox = New System.Windows.Forms.CheckBox()
        Me.OrderQuantityTextBox = New System.Windows.Forms.TextBox()
        Me.OrderLengthTextBox = New System.Windows.Forms.TextBox()
        Me.OrderWidthTextBox = New System.Windows.Forms.TextBox()
        Me.OrderModelNameTextBox = New System.Windows.Forms.TextBox()
        Me.CsvDelimiterTextBox = New System.Windows.Forms.TextBox()
        Me.CsvFolderTextBox = New System.Windows.Forms.TextBox()
        Me.CsvSaveButton = New System.Windows.Forms.Button()
        Me.CsvCloseButton = New System.Windows.Forms.Button()
        Me.SmallPartGroupBox = New System.Windows.Forms.GroupBox()
        Me.PriorityCheckBox = New System.Windows.Forms.CheckBox()
        Me.MergePlatesCheck = New System.Windows.Forms.CheckBox()
        Me.MiniLabel = New System.Windows.Forms.Label()
        Me.MiniCount = New System.Windows.Forms.NumericUpDown()
        Me.ExtraSpacingLabel = New System.Windows.Forms.Label()
        Me.SmallSpacingTextBox = New System.Windows.Forms.TextBox()
        Me.RampWidthLabel = New System.Windows.Forms.Label()
        Me.RampWidthTextBox = New System.Windows.Forms.TextBox()
        Me.RampLengthLabel = New System.Windows.Forms.Label()
        Me.RampLengthTextBox = New System.Windows.Forms.TextBox()
        Me.SmallPartCheckBox = New System.Windows.Forms.CheckBox()
        Me.LogButton = New System.Windows.Forms.Button()
        Me.RestoreButton = New System.Windows.Forms.Button()
        Me.GeneralGroupBox = New System.Windows.Forms.GroupBox()
        Me.BackupFrequencyLabel = New System.Windows.Forms.Label()
        Me.BackupFrequencyComboBox = New System.Windows.Forms.ComboBox()
        Me.CutLabel = New System.Windows.Forms.Label()
        Me.CutTextBox = New System.Windows.Forms.TextBox()
        Me.AlphaWindowCheckBox = New System.Windows.Forms.CheckBox()
        Me.CsvSettingsButton = New System.Windows.Forms.Button()
        Me.SaveSettingsButton = New System.Windows.Forms.Button()
        Me.BottomSettingsGroup = New System.Windows.Forms.GroupBox()
        Me.LambdaLabel = New System.Windows.Forms.Label()
        Me.LambdaValue = New System.Windows.Forms.TextBox()
        Me.BottomCleaning = New System.Windows.Forms.ComboBox()
        Me.BottomMilling = New System.Windows.Forms.ComboBox()
        Me.ToolSpeedLabel = New System.Windows.Forms.Label()
        Me.BottomHinge = New System.Windows.Forms.ComboBox()
        Me.BottomCleaningSpeed = New System.Windows.Forms.TextBox()
        Me.SawSpeedLabel = New System.Windows.Forms.Label()
        Me.ToolBitLabel = New System.Windows.Forms.Label()
        Me.HingeDepthLabel = New System.Windows.Forms.Label()
        Me.BottomMillingSpeed = New System.Windows.Forms.TextBox()
        Me.BottomHingeDrill = New System.Windows.Forms.TextBox()
        Me.SawToolLabel = New System.Windows.Forms.Label()
        Me.HingeToolLabel = New System.Windows.Forms.Label()
        Me.HandleSettingsGroup = New System.Windows.Forms.GroupBox()
        Me.FreezeExitXTextBox = New System.Windows.Forms.TextBox()
        Me.FreezeEntryXTextBox = New System.Windows.Forms.TextBox()
        Me.DetailLabel10 = New System.Windows.Forms.Label()
        Me.FreezeExitYTextBox = New System.Windows.Forms.TextBox()
        Me.DetailLabel11 = New System.Windows.Forms.Label()
        Me.FreezeEntryExitSlopeTextBox = New System.Windows.Forms.TextBox()
        Me.DetailLabel12 = New System.Windows.Forms.Label()
        Me.FreezeEntryYTextBox = New System.Windows.Forms.TextBox()
        Me.DetailLabel6 = New System.Windows.Forms.Label()
        Me.FreezeExitTypeTextBox = New System.Windows.Forms.TextBox()
        Me.EntryWidenTextBox = New System.Windows.Forms.TextBox()
        Me.DetailLabel7 = New System.Windows.Forms.Label()
        Me.FreezeEntryTypeTextBox = New System.Windows.Forms.TextBox()
        Me.DetailLabel8 = New System.Windows.Forms.Label()
        Me.DetailLabel9 = New System.Windows.Forms.Label()
        Me.EntryExtendTextBox = New System.Windows.Forms.TextBox()
        Me.GuideCutLabel = New System.Windows.Forms.Label()
        Me.HandleClearance = New System.Windows.Forms.TextBox()
        Me.HandleEntryCut = New System.Windows.Forms.TextBox()
        Me.HandleEntry = New System.Windows.Forms.ComboBox()
        Me.HandleDepthLabel = New System.Windows.Forms.Label()
        Me.HandleMilling = New System.Windows.Forms.ComboBox()
        Me.HandleDrill = New System.Windows.Forms.TextBox()
        Me.GuideSpeedLabel = New System.Windows.Forms.Label()
        Me.HandleWidthLabel = New System.Windows.Forms.Label()
        Me.HandleSpeedLabel = New System.Windows.Forms.Label()
        Me.HandleEntrySpeed = New System.Windows.Forms.TextBox()
        Me.HandleMillingSpeed = New System.Windows.Forms.TextBox()
        Me.HandleEntryLabel = New System.Windows.Forms.Label()
        Me.HandleToolLabel = New System.Windows.Forms.Label()
        Me.Description = New System.Windows.Forms.TextBox()
        Me.CustomerSelector = New System.Windows.Forms.ComboBox()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.CustomerLabel = New System.Windows.Forms.Label()
        Me.SaveCustomerButton = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.NumberColumn = New System.Windows.Forms.ColumnHeader()
        Me.NameColumn = New System.Windows.Forms.ColumnHeader()
        Me.QuantityColumn = New System.Windows.Forms.ColumnHeader()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.EditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.SaveListButton = New System.Windows.Forms.Button()
        Me.OptimizeButton = New System.Windows.Forms.Button()
        Me.CustomerOpenButton = New System.Windows.Forms.Button()
        Me.CustomerContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.DeleteCustomerItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearCustomerItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModelLabel = New System.Windows.Forms.Label()
        Me.CsvFilesComboBox = New System.Windows.Forms.ComboBox()
        Me.HelpToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.ParameterGrid = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DetailLabel14 = New System.Windows.Forms.Label()
        Me.TeamSettingsGrid = New System.Windows.Forms.DataGridView()
        Me.SizingGrid = New System.Windows.Forms.DataGridView()
        Me.Main3DPanel = New System.Windows.Forms.Panel()
        Me.Viewer3D = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.HomeTab = New System.Windows.Forms.TabPage()
        Me.WaveCheck = New System.Windows.Forms.CheckBox()
        Me.OptimizeTab = New System.Windows.Forms.TabPage()
        Me.SettingsTab = New System.Windows.Forms.TabPage()
        Me.HelpTab = New System.Windows.Forms.TabPage()
        Me.HelpViewer = New AlphaCam.Nesting.WebPreviewControl()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.BottomGroup.SuspendLayout()
        Me.HandleGroup.SuspendLayout()
        Me.SettingsPanel.SuspendLayout()
        Me.CsvSettingsPanel.SuspendLayout()
        Me.SmallPartGroupBox.SuspendLayout()
        CType(Me.MiniCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GeneralGroupBox.SuspendLayout()
        Me.BottomSettingsGroup.SuspendLayout()
        Me.HandleSettingsGroup.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.CustomerContextMenu.SuspendLayout()
        CType(Me.ParameterGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamSettingsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SizingGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Main3DPanel.SuspendLayout()
        CType(Me.Viewer3D, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabs.SuspendLayout()
        Me.HomeTab.SuspendLayout()
        Me.SettingsTab.SuspendLayout()
        Me.HelpTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'ModelSelector
        '
        Me.ModelSelector.FormattingEnabled = True
        Me.ModelSelector.Location = New System.Drawing.Point(3, 26)
        Me.ModelSelector.Name = StringTable.GetString94()
        Me.ModelSelector.Size = New System.Drawing.Size(143, 21)
        Me.ModelSelector.TabIndex = 0
        Me.ModelSelector.Tag = StringTable.GetString1181()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(152, 31)
        Me.PictureBox1.Name = StringTable.GetString1182()
        Me.PictureBox1.Size = New System.Drawing.Size(143, 257)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.PlateWidth)
        Me.GroupBox1.Controls.Add(Me.SizeLabel)
        Me.GroupBox1.Controls.Add(Me.PlateThicknessLabel)
        Me.GroupBox1.Controls.Add(Me.PlateLength)
        Me.GroupBox1.Controls.Add(Me.PartEdgeLabel)
        Me.GroupBox1.Controls.Add(Me.PlateThickness)
        Me.GroupBox1.Controls.Add(Me.PartEdge)
        Me.GroupBox1.Controls.Add(Me.PanelEdgeLabel)
        Me.GroupBox1.Controls.Add(Me.PlateEdge)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 53)
        Me.GroupBox1.Name = StringTable.GetString1183()
        Me.GroupBox1.Size = New System.Drawing.Size(142, 117)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = StringTable.GetString1184()
        '
        'PlateWidth
        '
        Me.PlateWidth.BackColor = System.Drawing.SystemColors.Window
        Me.PlateWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlateWidth.Location = New System.Drawing.Point(55, 81)
        Me.PlateWidth.Name = StringTable.GetString1185()
        Me.PlateWidth.Size = New System.Drawing.Size(39, 20)
        Me.PlateWidth.TabIndex = 8
        Me.PlateWidth.Tag = StringTable.GetString1186()
        Me.PlateWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HelpToolTip.SetToolTip(Me.PlateWidth, StringTable.GetString1187())
        '
        'SizeLabel
        '
        Me.SizeLabel.Location = New System.Drawing.Point(5, 81)
        Me.SizeLabel.Name = StringTable.GetString1188()
        Me.SizeLabel.Size = New System.Drawing.Size(37, 20)
        Me.SizeLabel.TabIndex = 6
        Me.SizeLabel.Text = StringTable.GetString1189()
        Me.SizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PlateThicknessLabel
        '
        Me.PlateThicknessLabel.Location = New System.Drawing.Point(5, 59)
        Me.PlateThicknessLabel.Name = StringTable.GetString1190()
        Me.PlateThicknessLabel.Size = New System.Drawing.Size(89, 20)
        Me.PlateThicknessLabel.TabIndex = 4
        Me.PlateThicknessLabel.Text = StringTable.GetString1088()
        Me.PlateThicknessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PlateLength
        '
        Me.PlateLength.BackColor = System.Drawing.SystemColors.Window
        Me.PlateLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlateLength.Location = New System.Drawing.Point(99, 81)
        Me.PlateLength.Name = StringTable.GetString1191()
        Me.PlateLength.Size = New System.Drawing.Size(39, 20)
        Me.PlateLength.TabIndex = 7
        Me.PlateLength.Tag = StringTable.GetString1186()
        Me.PlateLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HelpToolTip.SetToolTip(Me.PlateLength, StringTable.GetString1192())
        '
        'PartEdgeLabel
        '
        Me.PartEdgeLabel.Location = New System.Drawing.Point(5, 37)
        Me.PartEdgeLabel.Name = StringTable.GetString1193()
        Me.PartEdgeLabel.Size = New System.Drawing.Size(80, 20)
        Me.PartEdgeLabel.TabIndex = 4
        Me.PartEdgeLabel.Text = StringTable.GetString1194()
        Me.PartEdgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PlateThickness
        '
        Me.PlateThickness.BackColor = System.Drawing.SystemColors.Window
        Me.PlateThickness.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlateThickness.Location = New System.Drawing.Point(99, 59)
        Me.PlateThickness.Name = StringTable.GetString1083()
        Me.PlateThickness.Size = New System.Drawing.Size(39, 20)
        Me.PlateThickness.TabIndex = 5
        Me.PlateThickness.Tag = StringTable.GetString1140()
        Me.PlateThickness.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PartEdge
        '
        Me.PartEdge.BackColor = System.Drawing.SystemColors.Window
        Me.PartEdge.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PartEdge.Location = New System.Drawing.Point(99, 37)
        Me.PartEdge.Name = StringTable.GetString1195()
        Me.PartEdge.Size = New System.Drawing.Size(39, 20)
        Me.PartEdge.TabIndex = 5
        Me.PartEdge.Tag = StringTable.GetString1186()
        Me.PartEdge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PanelEdgeLabel
        '
        Me.PanelEdgeLabel.Location = New System.Drawing.Point(5, 15)
        Me.PanelEdgeLabel.Name = StringTable.GetString1196()
        Me.PanelEdgeLabel.Size = New System.Drawing.Size(80, 20)
        Me.PanelEdgeLabel.TabIndex = 3
        Me.PanelEdgeLabel.Text = StringTable.GetString1197()
        Me.PanelEdgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PlateEdge
        '
        Me.PlateEdge.BackColor = System.Drawing.SystemColors.Window
        Me.PlateEdge.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlateEdge.Location = New System.Drawing.Point(99, 15)
        Me.PlateEdge.Name = StringTable.GetString1198()
        Me.PlateEdge.Size = New System.Drawing.Size(39, 20)
        Me.PlateEdge.TabIndex = 3
        Me.PlateEdge.Tag = StringTable.GetString1186()
        Me.PlateEdge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WidthLabel
        '
        Me.WidthLabel.BackColor = System.Drawing.Color.Transparent
        Me.WidthLabel.Location = New System.Drawing.Point(9, 235)
        Me.WidthLabel.Name = StringTable.GetString1199()
        Me.WidthLabel.Size = New System.Drawing.Size(80, 20)
        Me.WidthLabel.TabIndex = 8
        Me.WidthLabel.Text = StringTable.GetString187()
        Me.WidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LengthLabel
        '
        Me.LengthLabel.BackColor = System.Drawing.Color.Transparent
        Me.LengthLabel.Location = New System.Drawing.Point(9, 209)
        Me.LengthLabel.Name = StringTable.GetString1200()
        Me.LengthLabel.Size = New System.Drawing.Size(80, 20)
        Me.LengthLabel.TabIndex = 9
        Me.LengthLabel.Text = StringTable.GetString188()
        Me.LengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PartWidthTextBox
        '
        Me.PartWidthTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PartWidthTextBox.Location = New System.Drawing.Point(103, 235)
        Me.PartWidthTextBox.Name = StringTable.GetString181()
        Me.PartWidthTextBox.Size = New System.Drawing.Size(39, 20)
        Me.PartWidthTextBox.TabIndex = 2
        Me.PartWidthTextBox.Tag = StringTable.GetString1201()
        Me.PartWidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PartLength
        '
        Me.PartLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PartLength.Location = New System.Drawing.Point(103, 209)
        Me.PartLength.Name = StringTable.GetString182()
        Me.PartLength.Size = New System.Drawing.Size(39, 20)
        Me.PartLength.TabIndex = 1
        Me.PartLength.Tag = StringTable.GetString1201()
        Me.PartLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QuantityLabel
        '
        Me.QuantityLabel.BackColor = System.Drawing.Color.Transparent
        Me.QuantityLabel.Location = New System.Drawing.Point(9, 183)
        Me.QuantityLabel.Name = StringTable.GetString1202()
        Me.QuantityLabel.Size = New System.Drawing.Size(80, 20)
        Me.QuantityLabel.TabIndex = 6
        Me.QuantityLabel.Text = StringTable.CachedString488()
        Me.QuantityLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PartCount
        '
        Me.PartCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PartCount.Location = New System.Drawing.Point(103, 183)
        Me.PartCount.Name = StringTable.GetString775()
        Me.PartCount.Size = New System.Drawing.Size(39, 20)
        Me.PartCount.TabIndex = 0
        Me.PartCount.Tag = StringTable.GetString1201()
        Me.PartCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BottomLabel
        '
        Me.BottomLabel.BackColor = System.Drawing.Color.Transparent
        Me.BottomLabel.Location = New System.Drawing.Point(9, 307)
        Me.BottomLabel.Name = StringTable.GetString1203()
        Me.BottomLabel.Size = New System.Drawing.Size(80, 20)
        Me.BottomLabel.TabIndex = 14
        Me.BottomLabel.Text = StringTable.GetString57()
        Me.BottomLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TopLabel
        '
        Me.TopLabel.BackColor = System.Drawing.Color.Transparent
        Me.TopLabel.Location = New System.Drawing.Point(9, 283)
        Me.TopLabel.Name = StringTable.GetString1204()
        Me.TopLabel.Size = New System.Drawing.Size(80, 20)
        Me.TopLabel.TabIndex = 15
        Me.TopLabel.Text = StringTable.GetString58()
        Me.TopLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PartBottom
        '
        Me.PartBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PartBottom.Location = New System.Drawing.Point(103, 307)
        Me.PartBottom.Name = StringTable.GetString1081()
        Me.PartBottom.Size = New System.Drawing.Size(39, 20)
        Me.PartBottom.TabIndex = 16
        Me.PartBottom.Tag = StringTable.GetString1140()
        Me.PartBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PartTop
        '
        Me.PartTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PartTop.Location = New System.Drawing.Point(103, 283)
        Me.PartTop.Name = StringTable.GetString1080()
        Me.PartTop.Size = New System.Drawing.Size(39, 20)
        Me.PartTop.TabIndex = 17
        Me.PartTop.Tag = StringTable.GetString1140()
        Me.PartTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'EdgeLabel
        '
        Me.EdgeLabel.BackColor = System.Drawing.Color.Transparent
        Me.EdgeLabel.Location = New System.Drawing.Point(9, 259)
        Me.EdgeLabel.Name = StringTable.GetString1205()
        Me.EdgeLabel.Size = New System.Drawing.Size(80, 20)
        Me.EdgeLabel.TabIndex = 12
        Me.EdgeLabel.Text = StringTable.GetString1206()
        Me.EdgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PartSide
        '
        Me.PartSide.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PartSide.Location = New System.Drawing.Point(103, 259)
        Me.PartSide.Name = StringTable.GetString1082()
        Me.PartSide.Size = New System.Drawing.Size(39, 20)
        Me.PartSide.TabIndex = 13
        Me.PartSide.Tag = StringTable.GetString1140()
        Me.PartSide.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TestButton
        '
        Me.TestButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TestButton.BackColor = System.Drawing.Color.DarkSalmon
        Me.TestButton.Location = New System.Drawing.Point(150, 298)
        Me.TestButton.Name = StringTable.GetString1207()
        Me.TestButton.Size = New System.Drawing.Size(143, 35)
        Me.TestButton.TabIndex = 19
        Me.TestButton.Text = StringTable.GetString1208()
        Me.TestButton.UseVisualStyleBackColor = False
        '
        'BottomSurface
        '
        Me.BottomSurface.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BottomSurface.BackColor = System.Drawing.Color.Transparent
        Me.BottomSurface.Location = New System.Drawing.Point(214, 360)
        Me.BottomSurface.Name = StringTable.GetString776()
        Me.BottomSurface.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BottomSurface.Size = New System.Drawing.Size(104, 16)
        Me.BottomSurface.TabIndex = 20
        Me.BottomSurface.Tag = StringTable.GetString1140()
        Me.BottomSurface.Text = StringTable.GetString1209()
        Me.BottomSurface.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BottomSurface.UseVisualStyleBackColor = False
        '
        'BottomGroup
        '
        Me.BottomGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BottomGroup.BackColor = System.Drawing.Color.Transparent
        Me.BottomGroup.Controls.Add(Me.PartModeRadio)
        Me.BottomGroup.Controls.Add(Me.PlateModeRadio)
        Me.BottomGroup.Controls.Add(Me.HingeSelector)
        Me.BottomGroup.Controls.Add(Me.MaterialQuantityLabel)
        Me.BottomGroup.Controls.Add(Me.MaterialBottomLabel)
        Me.BottomGroup.Controls.Add(Me.HingeCount)
        Me.BottomGroup.Controls.Add(Me.MaterialTopLabel)
        Me.BottomGroup.Controls.Add(Me.HingeBottomGap)
        Me.BottomGroup.Controls.Add(Me.HingeTopGap)
        Me.BottomGroup.Controls.Add(Me.HingeLabel)
        Me.BottomGroup.Location = New System.Drawing.Point(208, 382)
        Me.BottomGroup.Name = StringTable.GetString1210()
        Me.BottomGroup.Size = New System.Drawing.Size(160, 195)
        Me.BottomGroup.TabIndex = 21
        Me.BottomGroup.TabStop = False
        Me.BottomGroup.Text = StringTable.GetString1211()
        Me.BottomGroup.Visible = False
        '
        'PartModeRadio
        '
        Me.PartModeRadio.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.PartModeRadio.Location = New System.Drawing.Point(90, 138)
        Me.PartModeRadio.Name = StringTable.GetString1212()
        Me.PartModeRadio.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PartModeRadio.Size = New System.Drawing.Size(55, 20)
        Me.PartModeRadio.TabIndex = 23
        Me.PartModeRadio.TabStop = True
        Me.PartModeRadio.Tag = StringTable.GetString1140()
        Me.PartModeRadio.Text = StringTable.GetString1213()
        Me.PartModeRadio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PartModeRadio.UseVisualStyleBackColor = True
        '
        'PlateModeRadio
        '
        Me.PlateModeRadio.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.PlateModeRadio.Checked = True
        Me.PlateModeRadio.Location = New System.Drawing.Point(5, 138)
        Me.PlateModeRadio.Name = StringTable.GetString1214()
        Me.PlateModeRadio.Size = New System.Drawing.Size(60, 20)
        Me.PlateModeRadio.TabIndex = 22
        Me.PlateModeRadio.TabStop = True
        Me.PlateModeRadio.Tag = StringTable.GetString1140()
        Me.PlateModeRadio.Text = StringTable.CachedString426()
        Me.PlateModeRadio.UseVisualStyleBackColor = True
        '
        'HingeSelector
        '
        Me.HingeSelector.FormattingEnabled = True
        Me.HingeSelector.Location = New System.Drawing.Point(90, 19)
        Me.HingeSelector.Name = StringTable.GetString795()
        Me.HingeSelector.Size = New System.Drawing.Size(55, 21)
        Me.HingeSelector.TabIndex = 22
        Me.HingeSelector.Tag = StringTable.GetString1140()
        '
        'MaterialQuantityLabel
        '
        Me.MaterialQuantityLabel.Location = New System.Drawing.Point(5, 94)
        Me.MaterialQuantityLabel.Name = StringTable.GetString1215()
        Me.MaterialQuantityLabel.Size = New System.Drawing.Size(37, 20)
        Me.MaterialQuantityLabel.TabIndex = 6
        Me.MaterialQuantityLabel.Text = StringTable.CachedString488()
        Me.MaterialQuantityLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MaterialBottomLabel
        '
        Me.MaterialBottomLabel.Location = New System.Drawing.Point(5, 69)
        Me.MaterialBottomLabel.Name = StringTable.GetString1216()
        Me.MaterialBottomLabel.Size = New System.Drawing.Size(80, 20)
        Me.MaterialBottomLabel.TabIndex = 4
        Me.MaterialBottomLabel.Text = StringTable.GetString1039()
        Me.MaterialBottomLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HingeCount
        '
        Me.HingeCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HingeCount.Location = New System.Drawing.Point(106, 94)
        Me.HingeCount.Name = StringTable.GetString1217()
        Me.HingeCount.Size = New System.Drawing.Size(39, 20)
        Me.HingeCount.TabIndex = 7
        Me.HingeCount.Tag = StringTable.GetString1140()
        Me.HingeCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MaterialTopLabel
        '
        Me.MaterialTopLabel.Location = New System.Drawing.Point(5, 44)
        Me.MaterialTopLabel.Name = StringTable.GetString1218()
        Me.MaterialTopLabel.Size = New System.Drawing.Size(80, 20)
        Me.MaterialTopLabel.TabIndex = 4
        Me.MaterialTopLabel.Text = StringTable.GetString1086()
        Me.MaterialTopLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HingeBottomGap
        '
        Me.HingeBottomGap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HingeBottomGap.Location = New System.Drawing.Point(106, 69)
        Me.HingeBottomGap.Name = StringTable.GetString1219()
        Me.HingeBottomGap.Size = New System.Drawing.Size(39, 20)
        Me.HingeBottomGap.TabIndex = 5
        Me.HingeBottomGap.Tag = StringTable.GetString1140()
        Me.HingeBottomGap.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HingeTopGap
        '
        Me.HingeTopGap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HingeTopGap.Location = New System.Drawing.Point(106, 44)
        Me.HingeTopGap.Name = StringTable.GetString1220()
        Me.HingeTopGap.Size = New System.Drawing.Size(39, 20)
        Me.HingeTopGap.TabIndex = 5
        Me.HingeTopGap.Tag = StringTable.GetString1140()
        Me.HingeTopGap.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HingeLabel
        '
        Me.HingeLabel.Location = New System.Drawing.Point(5, 19)
        Me.HingeLabel.Name = StringTable.GetString1221()
        Me.HingeLabel.Size = New System.Drawing.Size(80, 20)
        Me.HingeLabel.TabIndex = 3
        Me.HingeLabel.Text = StringTable.GetString1222()
        Me.HingeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleEnabled
        '
        Me.HandleEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HandleEnabled.BackColor = System.Drawing.Color.Transparent
        Me.HandleEnabled.Location = New System.Drawing.Point(390, 360)
        Me.HandleEnabled.Name = StringTable.GetString180()
        Me.HandleEnabled.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HandleEnabled.Size = New System.Drawing.Size(104, 16)
        Me.HandleEnabled.TabIndex = 22
        Me.HandleEnabled.Tag = StringTable.GetString1140()
        Me.HandleEnabled.Text = StringTable.GetString1223()
        Me.HandleEnabled.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HandleEnabled.UseVisualStyleBackColor = False
        '
        'HandleGroup
        '
        Me.HandleGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HandleGroup.BackColor = System.Drawing.Color.Transparent
        Me.HandleGroup.Controls.Add(Me.CaptionLabel)
        Me.HandleGroup.Controls.Add(Me.HandleTypeSelector)
        Me.HandleGroup.Controls.Add(Me.HandleCenter)
        Me.HandleGroup.Controls.Add(Me.HandleRight)
        Me.HandleGroup.Controls.Add(Me.HandleLeft)
        Me.HandleGroup.Controls.Add(Me.HandleBottom)
        Me.HandleGroup.Controls.Add(Me.HandleTop)
        Me.HandleGroup.Controls.Add(Me.HandleSpacingLabel)
        Me.HandleGroup.Controls.Add(Me.HandleLengthLabel)
        Me.HandleGroup.Controls.Add(Me.HandleDistance)
        Me.HandleGroup.Controls.Add(Me.HandleLength)
        Me.HandleGroup.Location = New System.Drawing.Point(377, 382)
        Me.HandleGroup.Name = StringTable.GetString1224()
        Me.HandleGroup.Size = New System.Drawing.Size(303, 195)
        Me.HandleGroup.TabIndex = 23
        Me.HandleGroup.TabStop = False
        Me.HandleGroup.Text = StringTable.GetString1211()
        Me.HandleGroup.Visible = False
        '
        'CaptionLabel
        '
        Me.CaptionLabel.Location = New System.Drawing.Point(183, 89)
        Me.CaptionLabel.Name = StringTable.GetString1225()
        Me.CaptionLabel.Size = New System.Drawing.Size(111, 20)
        Me.CaptionLabel.TabIndex = 40
        Me.CaptionLabel.Text = StringTable.GetString1226()
        Me.CaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HandleTypeSelector
        '
        Me.HandleTypeSelector.FormattingEnabled = True
        Me.HandleTypeSelector.Location = New System.Drawing.Point(183, 112)
        Me.HandleTypeSelector.Name = StringTable.GetString1227()
        Me.HandleTypeSelector.Size = New System.Drawing.Size(111, 21)
        Me.HandleTypeSelector.TabIndex = 29
        Me.HandleTypeSelector.Tag = StringTable.GetString1140()
        '
        'HandleCenter
        '
        Me.HandleCenter.Location = New System.Drawing.Point(152, 70)
        Me.HandleCenter.Name = StringTable.GetString1228()
        Me.HandleCenter.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HandleCenter.Size = New System.Drawing.Size(142, 18)
        Me.HandleCenter.TabIndex = 28
        Me.HandleCenter.Tag = StringTable.GetString1140()
        Me.HandleCenter.Text = StringTable.GetString1229()
        Me.HandleCenter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HelpToolTip.SetToolTip(Me.HandleCenter, StringTable.GetString1230())
        Me.HandleCenter.UseVisualStyleBackColor = True
        '
        'HandleRight
        '
        Me.HandleRight.Location = New System.Drawing.Point(74, 65)
        Me.HandleRight.Name = StringTable.GetString906()
        Me.HandleRight.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HandleRight.Size = New System.Drawing.Size(62, 18)
        Me.HandleRight.TabIndex = 27
        Me.HandleRight.Tag = StringTable.GetString1140()
        Me.HandleRight.Text = StringTable.GetString55()
        Me.HandleRight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HandleRight.UseVisualStyleBackColor = True
        '
        'HandleLeft
        '
        Me.HandleLeft.Location = New System.Drawing.Point(5, 66)
        Me.HandleLeft.Name = StringTable.GetString905()
        Me.HandleLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HandleLeft.Size = New System.Drawing.Size(51, 18)
        Me.HandleLeft.TabIndex = 26
        Me.HandleLeft.Tag = StringTable.GetString1140()
        Me.HandleLeft.Text = StringTable.GetString53()
        Me.HandleLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HandleLeft.UseVisualStyleBackColor = True
        '
        'HandleBottom
        '
        Me.HandleBottom.Location = New System.Drawing.Point(14, 115)
        Me.HandleBottom.Name = StringTable.GetString904()
        Me.HandleBottom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HandleBottom.Size = New System.Drawing.Size(63, 18)
        Me.HandleBottom.TabIndex = 25
        Me.HandleBottom.Tag = StringTable.GetString1140()
        Me.HandleBottom.Text = StringTable.GetString57()
        Me.HandleBottom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HandleBottom.UseVisualStyleBackColor = True
        '
        'HandleTop
        '
        Me.HandleTop.Location = New System.Drawing.Point(14, 22)
        Me.HandleTop.Name = StringTable.GetString903()
        Me.HandleTop.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HandleTop.Size = New System.Drawing.Size(63, 18)
        Me.HandleTop.TabIndex = 24
        Me.HandleTop.Tag = StringTable.GetString1140()
        Me.HandleTop.Text = StringTable.GetString58()
        Me.HandleTop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HandleTop.UseVisualStyleBackColor = True
        '
        'HandleSpacingLabel
        '
        Me.HandleSpacingLabel.Location = New System.Drawing.Point(152, 44)
        Me.HandleSpacingLabel.Name = StringTable.GetString1231()
        Me.HandleSpacingLabel.Size = New System.Drawing.Size(100, 20)
        Me.HandleSpacingLabel.TabIndex = 4
        Me.HandleSpacingLabel.Text = StringTable.GetString1039()
        Me.HandleSpacingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleLengthLabel
        '
        Me.HandleLengthLabel.Location = New System.Drawing.Point(152, 19)
        Me.HandleLengthLabel.Name = StringTable.GetString1232()
        Me.HandleLengthLabel.Size = New System.Drawing.Size(100, 20)
        Me.HandleLengthLabel.TabIndex = 4
        Me.HandleLengthLabel.Text = StringTable.GetString1038()
        Me.HandleLengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleDistance
        '
        Me.HandleDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HandleDistance.Location = New System.Drawing.Point(257, 44)
        Me.HandleDistance.Name = StringTable.GetString1233()
        Me.HandleDistance.Size = New System.Drawing.Size(37, 20)
        Me.HandleDistance.TabIndex = 5
        Me.HandleDistance.Tag = StringTable.GetString1140()
        Me.HandleDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HandleLength
        '
        Me.HandleLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HandleLength.Location = New System.Drawing.Point(257, 19)
        Me.HandleLength.Name = StringTable.GetString1234()
        Me.HandleLength.Size = New System.Drawing.Size(37, 20)
        Me.HandleLength.TabIndex = 5
        Me.HandleLength.Tag = StringTable.GetString1140()
        Me.HandleLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SettingsPanel
        '
        Me.SettingsPanel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SettingsPanel.Controls.Add(Me.CsvSettingsPanel)
        Me.SettingsPanel.Controls.Add(Me.SmallPartGroupBox)
        Me.SettingsPanel.Controls.Add(Me.LogButton)
        Me.SettingsPanel.Controls.Add(Me.RestoreButton)
        Me.SettingsPanel.Controls.Add(Me.GeneralGroupBox)
        Me.SettingsPanel.Controls.Add(Me.CsvSettingsButton)
        Me.SettingsPanel.Controls.Add(Me.SaveSettingsButton)
        Me.SettingsPanel.Controls.Add(Me.BottomSettingsGroup)
        Me.SettingsPanel.Controls.Add(Me.HandleSettingsGroup)
        Me.SettingsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsPanel.Location = New System.Drawing.Point(3, 3)
        Me.SettingsPanel.Name = StringTable.GetString1235()
        Me.SettingsPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SettingsPanel.Size = New System.Drawing.Size(1040, 609)
        Me.SettingsPanel.TabIndex = 25
        Me.SettingsPanel.TabStop = False
        Me.SettingsPanel.Text = StringTable.GetString1236()
        '
        'CsvSettingsPanel
        '
        Me.CsvSettingsPanel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CsvSettingsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CsvSettingsPanel.Controls.Add(Me.DetailLabel5)
        Me.CsvSettingsPanel.Controls.Add(Me.DetailLabel4)
        Me.CsvSettingsPanel.Controls.Add(Me.DetailLabel3)
        Me.CsvSettingsPanel.Controls.Add(Me.DetailLabel2)
        Me.CsvSettingsPanel.Controls.Add(Me.ModelNameLabel)
        Me.CsvSettingsPanel.Controls.Add(Me.CsvBrowseButton)
        Me.CsvSettingsPanel.Controls.Add(Me.CsvHeaderCheckBox)
        Me.CsvSettingsPanel.Controls.Add(Me.OrderQuantityTextBox)
        Me.CsvSettingsPanel.Controls.Add(Me.OrderLengthTextBox)
        Me.CsvSettingsPanel.Controls.Add(Me.OrderWidthTextBox)
        Me.CsvSettingsPanel.Controls.Add(Me.OrderModelNameTextBox)
        Me.CsvSettingsPanel.Controls.Add(Me.CsvDelimiterTextBox)
        Me.CsvSettingsPanel.Controls.Add(Me.CsvFolderTextBox)
        Me.CsvSettingsPanel.Controls.Add(Me.CsvSaveButton)
        Me.CsvSettingsPanel.Controls.Add(Me.CsvCloseButton)
        Me.CsvSettingsPanel.Location = New System.Drawing.Point(525, 177)
        Me.CsvSettingsPanel.Name = StringTable.GetString1237()
        Me.CsvSettingsPanel.Size = New System.Drawing.Size(470, 199)
        Me.CsvSettingsPanel.TabIndex = 41
        Me.CsvSettingsPanel.Visible = False
        '
        'DetailLabel5
        '
        Me.DetailLabel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DetailLabel5.Location = New System.Drawing.Point(23, 52)
        Me.DetailLabel5.Name = StringTable.GetString1238()
        Me.DetailLabel5.Size = New System.Drawing.Size(80, 20)
        Me.DetailLabel5.TabIndex = 48
        Me.DetailLabel5.Text = StringTable.GetString1239()
        Me.DetailLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DetailLabel4
        '
        Me.DetailLabel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DetailLabel4.Location = New System.Drawing.Point(23, 135)
        Me.DetailLabel4.Name = StringTable.GetString1240()
        Me.DetailLabel4.Size = New System.Drawing.Size(80, 20)
        Me.DetailLabel4.TabIndex = 47
        Me.DetailLabel4.Text = StringTable.CachedString488()
        Me.DetailLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DetailLabel3
        '
        Me.DetailLabel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DetailLabel3.Location = New System.Drawing.Point(23, 107)
        Me.DetailLabel3.Name = StringTable.GetString1241()
        Me.DetailLabel3.Size = New System.Drawing.Size(80, 20)
        Me.DetailLabel3.TabIndex = 46
        Me.DetailLabel3.Text = StringTable.GetString188()
        Me.DetailLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DetailLabel2
        '
        Me.DetailLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DetailLabel2.Location = New System.Drawing.Point(23, 78)
        Me.DetailLabel2.Name = StringTable.GetString1242()
        Me.DetailLabel2.Size = New System.Drawing.Size(80, 20)
        Me.DetailLabel2.TabIndex = 45
        Me.DetailLabel2.Text = StringTable.GetString187()
        Me.DetailLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ModelNameLabel
        '
        Me.ModelNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ModelNameLabel.Location = New System.Drawing.Point(23, 161)
        Me.ModelNameLabel.Name = StringTable.GetString1243()
        Me.ModelNameLabel.Size = New System.Drawing.Size(80, 20)
        Me.ModelNameLabel.TabIndex = 49
        Me.ModelNameLabel.Text = StringTable.GetString1244()
        Me.ModelNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CsvBrowseButton
        '
        Me.CsvBrowseButton.Location = New System.Drawing.Point(23, 13)
        Me.CsvBrowseButton.Name = StringTable.GetString1245()
        Me.CsvBrowseButton.Size = New System.Drawing.Size(106, 27)
        Me.CsvBrowseButton.TabIndex = 44
        Me.CsvBrowseButton.Text = StringTable.GetString1246()
        Me.CsvBrowseButton.UseVisualStyleBackColor = True
        '
        'CsvHeaderCheckBox
        '
        Me.CsvHeaderCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.CsvHeaderCheckBox.Location = New System.Drawing.Point(221, 53)
        Me.CsvHeaderCheckBox.Name = StringTable.GetString927()
        Me.CsvHeaderCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CsvHeaderCheckBox.Size = New System.Drawing.Size(104, 16)
        Me.CsvHeaderCheckBox.TabIndex = 38
        Me.CsvHeaderCheckBox.Tag = StringTable.GetString1247()
        Me.CsvHeaderCheckBox.Text = StringTable.GetString1248()
        Me.CsvHeaderCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CsvHeaderCheckBox.UseVisualStyleBackColor = False
        '
        'OrderQuantityTextBox
        '
        Me.OrderQuantityTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OrderQuantityTextBox.Location = New System.Drawing.Point(119, 134)
        Me.OrderQuantityTextBox.Name = StringTable.GetString930()
        Me.OrderQuantityTextBox.Size = New System.Drawing.Size(47, 20)
        Me.OrderQuantityTextBox.TabIndex = 36
        Me.OrderQuantityTextBox.Tag = StringTable.GetString1247()
        Me.OrderQuantityTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OrderLengthTextBox
        '
        Me.OrderLengthTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OrderLengthTextBox.Location = New System.Drawing.Point(119, 107)
        Me.OrderLengthTextBox.Name = StringTable.GetString929()
        Me.OrderLengthTextBox.Size = New System.Drawing.Size(47, 20)
        Me.OrderLengthTextBox.TabIndex = 35
        Me.OrderLengthTextBox.Tag = StringTable.GetString1247()
        Me.OrderLengthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OrderWidthTextBox
        '
        Me.OrderWidthTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OrderWidthTextBox.Location = New System.Drawing.Point(119, 78)
        Me.OrderWidthTextBox.Name = StringTable.GetString928()
        Me.OrderWidthTextBox.Size = New System.Drawing.Size(47, 20)
        Me.OrderWidthTextBox.TabIndex = 34
        Me.OrderWidthTextBox.Tag = StringTable.GetString1247()
        Me.OrderWidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OrderModelNameTextBox
        '
        Me.OrderModelNameTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OrderModelNameTextBox.Location = New System.Drawing.Point(119, 161)
        Me.OrderModelNameTextBox.Name = StringTable.GetString931()
        Me.OrderModelNameTextBox.Size = New System.Drawing.Size(47, 20)
        Me.OrderModelNameTextBox.TabIndex = 37
        Me.OrderModelNameTextBox.Tag = StringTable.GetString1247()
        Me.OrderModelNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CsvDelimiterTextBox
        '
        Me.CsvDelimiterTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CsvDelimiterTextBox.Location = New System.Drawing.Point(120, 52)
        Me.CsvDelimiterTextBox.Name = StringTable.GetString924()
        Me.CsvDelimiterTextBox.Size = New System.Drawing.Size(47, 20)
        Me.CsvDelimiterTextBox.TabIndex = 33
        Me.CsvDelimiterTextBox.Tag = StringTable.GetString1247()
        Me.CsvDelimiterTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CsvFolderTextBox
        '
        Me.CsvFolderTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CsvFolderTextBox.Location = New System.Drawing.Point(135, 17)
        Me.CsvFolderTextBox.Name = StringTable.GetString923()
        Me.CsvFolderTextBox.Size = New System.Drawing.Size(321, 20)
        Me.CsvFolderTextBox.TabIndex = 32
        Me.CsvFolderTextBox.Tag = StringTable.GetString1247()
        Me.CsvFolderTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CsvSaveButton
        '
        Me.CsvSaveButton.Location = New System.Drawing.Point(349, 154)
        Me.CsvSaveButton.Name = StringTable.GetString1249()
        Me.CsvSaveButton.Size = New System.Drawing.Size(106, 27)
        Me.CsvSaveButton.TabIndex = 31
        Me.CsvSaveButton.Text = StringTable.GetString236()
        Me.CsvSaveButton.UseVisualStyleBackColor = True
        '
        'CsvCloseButton
        '
        Me.CsvCloseButton.Location = New System.Drawing.Point(196, 154)
        Me.CsvCloseButton.Name = StringTable.GetString1250()
        Me.CsvCloseButton.Size = New System.Drawing.Size(106, 27)
        Me.CsvCloseButton.TabIndex = 30
        Me.CsvCloseButton.Text = StringTable.GetString234()
        Me.CsvCloseButton.UseVisualStyleBackColor = True
        '
        'SmallPartGroupBox
        '
        Me.SmallPartGroupBox.Controls.Add(Me.PriorityCheckBox)
        Me.SmallPartGroupBox.Controls.Add(Me.MergePlatesCheck)
        Me.SmallPartGroupBox.Controls.Add(Me.MiniLabel)
        Me.SmallPartGroupBox.Controls.Add(Me.MiniCount)
        Me.SmallPartGroupBox.Controls.Add(Me.ExtraSpacingLabel)
        Me.SmallPartGroupBox.Controls.Add(Me.SmallSpacingTextBox)
        Me.SmallPartGroupBox.Controls.Add(Me.RampWidthLabel)
        Me.SmallPartGroupBox.Controls.Add(Me.RampWidthTextBox)
        Me.SmallPartGroupBox.Controls.Add(Me.RampLengthLabel)
        Me.SmallPartGroupBox.Controls.Add(Me.RampLengthTextBox)
        Me.SmallPartGroupBox.Controls.Add(Me.SmallPartCheckBox)
        Me.SmallPartGroupBox.Location = New System.Drawing.Point(288, 213)
        Me.SmallPartGroupBox.Name = StringTable.GetString1251()
        Me.SmallPartGroupBox.Size = New System.Drawing.Size(219, 217)
        Me.SmallPartGroupBox.TabIndex = 30
        Me.SmallPartGroupBox.TabStop = False
        Me.SmallPartGroupBox.Text = StringTable.CachedString483()
        '
        'PriorityCheckBox
        '
        Me.PriorityCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.PriorityCheckBox.Location = New System.Drawing.Point(17, 47)
        Me.PriorityCheckBox.Name = StringTable.GetString773()
        Me.PriorityCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PriorityCheckBox.Size = New System.Drawing.Size(178, 16)
        Me.PriorityCheckBox.TabIndex = 30
        Me.PriorityCheckBox.Tag = StringTable.GetString1252()
        Me.PriorityCheckBox.Text = StringTable.GetString1253()
        Me.PriorityCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PriorityCheckBox.UseVisualStyleBackColor = False
        '
        'MergePlatesCheck
        '
        Me.MergePlatesCheck.BackColor = System.Drawing.Color.Transparent
        Me.MergePlatesCheck.Location = New System.Drawing.Point(17, 20)
        Me.MergePlatesCheck.Name = StringTable.CachedString745()
        Me.MergePlatesCheck.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MergePlatesCheck.Size = New System.Drawing.Size(178, 20)
        Me.MergePlatesCheck.TabIndex = 38
        Me.MergePlatesCheck.Tag = StringTable.GetString1252()
        Me.MergePlatesCheck.Text = StringTable.GetString1254()
        Me.MergePlatesCheck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MergePlatesCheck.UseVisualStyleBackColor = False
        '
        'MiniLabel
        '
        Me.MiniLabel.Location = New System.Drawing.Point(19, 105)
        Me.MiniLabel.Name = StringTable.GetString1255()
        Me.MiniLabel.Size = New System.Drawing.Size(104, 20)
        Me.MiniLabel.TabIndex = 28
        Me.MiniLabel.Text = StringTable.GetString1256()
        Me.MiniLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MiniCount
        '
        Me.MiniCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MiniCount.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.MiniCount.Location = New System.Drawing.Point(129, 105)
        Me.MiniCount.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.MiniCount.Name = StringTable.GetString1048()
        Me.MiniCount.Size = New System.Drawing.Size(66, 20)
        Me.MiniCount.TabIndex = 27
        Me.MiniCount.Tag = StringTable.GetString1252()
        Me.MiniCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ExtraSpacingLabel
        '
        Me.ExtraSpacingLabel.Location = New System.Drawing.Point(19, 179)
        Me.ExtraSpacingLabel.Name = StringTable.GetString1257()
        Me.ExtraSpacingLabel.Size = New System.Drawing.Size(128, 20)
        Me.ExtraSpacingLabel.TabIndex = 36
        Me.ExtraSpacingLabel.Text = StringTable.GetString1258()
        Me.ExtraSpacingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SmallSpacingTextBox
        '
        Me.SmallSpacingTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SmallSpacingTextBox.Location = New System.Drawing.Point(152, 179)
        Me.SmallSpacingTextBox.Name = StringTable.GetString1259()
        Me.SmallSpacingTextBox.Size = New System.Drawing.Size(43, 20)
        Me.SmallSpacingTextBox.TabIndex = 37
        Me.SmallSpacingTextBox.Tag = StringTable.GetString1252()
        Me.SmallSpacingTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RampWidthLabel
        '
        Me.RampWidthLabel.Location = New System.Drawing.Point(19, 155)
        Me.RampWidthLabel.Name = StringTable.GetString1260()
        Me.RampWidthLabel.Size = New System.Drawing.Size(128, 20)
        Me.RampWidthLabel.TabIndex = 34
        Me.RampWidthLabel.Text = StringTable.GetString1261()
        Me.RampWidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RampWidthTextBox
        '
        Me.RampWidthTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RampWidthTextBox.Location = New System.Drawing.Point(152, 155)
        Me.RampWidthTextBox.Name = StringTable.GetString1262()
        Me.RampWidthTextBox.Size = New System.Drawing.Size(43, 20)
        Me.RampWidthTextBox.TabIndex = 35
        Me.RampWidthTextBox.Tag = StringTable.GetString1252()
        Me.RampWidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RampLengthLabel
        '
        Me.RampLengthLabel.Location = New System.Drawing.Point(19, 131)
        Me.RampLengthLabel.Name = StringTable.GetString1263()
        Me.RampLengthLabel.Size = New System.Drawing.Size(128, 20)
        Me.RampLengthLabel.TabIndex = 32
        Me.RampLengthLabel.Text = StringTable.GetString1264()
        Me.RampLengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RampLengthTextBox
        '
        Me.RampLengthTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RampLengthTextBox.Location = New System.Drawing.Point(152, 131)
        Me.RampLengthTextBox.Name = StringTable.GetString1265()
        Me.RampLengthTextBox.Size = New System.Drawing.Size(43, 20)
        Me.RampLengthTextBox.TabIndex = 33
        Me.RampLengthTextBox.Tag = StringTable.GetString1252()
        Me.RampLengthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SmallPartCheckBox
        '
        Me.SmallPartCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.SmallPartCheckBox.Location = New System.Drawing.Point(17, 81)
        Me.SmallPartCheckBox.Name = StringTable.GetString1266()
        Me.SmallPartCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SmallPartCheckBox.Size = New System.Drawing.Size(178, 20)
        Me.SmallPartCheckBox.TabIndex = 31
        Me.SmallPartCheckBox.Tag = StringTable.GetString1252()
        Me.SmallPartCheckBox.Text = StringTable.GetString1267()
        Me.SmallPartCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SmallPartCheckBox.UseVisualStyleBackColor = False
        '
        'LogButton
        '
        Me.LogButton.Location = New System.Drawing.Point(910, 185)
        Me.LogButton.Name = StringTable.CachedString419()
        Me.LogButton.Size = New System.Drawing.Size(106, 27)
        Me.LogButton.TabIndex = 33
        Me.LogButton.Text = StringTable.GetString31()
        Me.LogButton.UseVisualStyleBackColor = True
        '
        'RestoreButton
        '
        Me.RestoreButton.Location = New System.Drawing.Point(910, 44)
        Me.RestoreButton.Name = StringTable.GetString1268()
        Me.RestoreButton.Size = New System.Drawing.Size(106, 27)
        Me.RestoreButton.TabIndex = 32
        Me.RestoreButton.Text = StringTable.GetString1269()
        Me.HelpToolTip.SetToolTip(Me.RestoreButton, StringTable.GetString1270())
        Me.RestoreButton.UseVisualStyleBackColor = True
        '
        'GeneralGroupBox
        '
        Me.GeneralGroupBox.Controls.Add(Me.BackupFrequencyLabel)
        Me.GeneralGroupBox.Controls.Add(Me.BackupFrequencyComboBox)
        Me.GeneralGroupBox.Controls.Add(Me.CutLabel)
        Me.GeneralGroupBox.Controls.Add(Me.CutTextBox)
        Me.GeneralGroupBox.Controls.Add(Me.AlphaWindowCheckBox)
        Me.GeneralGroupBox.Location = New System.Drawing.Point(6, 294)
        Me.GeneralGroupBox.Name = StringTable.GetString1271()
        Me.GeneralGroupBox.Size = New System.Drawing.Size(276, 136)
        Me.GeneralGroupBox.TabIndex = 31
        Me.GeneralGroupBox.TabStop = False
        Me.GeneralGroupBox.Text = StringTable.GetString1272()
        '
        'BackupFrequencyLabel
        '
        Me.BackupFrequencyLabel.Location = New System.Drawing.Point(6, 87)
        Me.BackupFrequencyLabel.Name = StringTable.GetString1273()
        Me.BackupFrequencyLabel.Size = New System.Drawing.Size(124, 20)
        Me.BackupFrequencyLabel.TabIndex = 0
        Me.BackupFrequencyLabel.Text = StringTable.GetString1274()
        Me.BackupFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BackupFrequencyComboBox
        '
        Me.BackupFrequencyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BackupFrequencyComboBox.FormattingEnabled = True
        Me.BackupFrequencyComboBox.Items.AddRange(New Object() {StringTable.GetString1275(), StringTable.GetString31(), StringTable.GetString1030(), StringTable.GetString1276()})
        Me.BackupFrequencyComboBox.Location = New System.Drawing.Point(136, 85)
        Me.BackupFrequencyComboBox.Name = StringTable.GetString1277()
        Me.BackupFrequencyComboBox.Size = New System.Drawing.Size(126, 21)
        Me.BackupFrequencyComboBox.TabIndex = 1
        Me.BackupFrequencyComboBox.Tag = StringTable.GetString1252()
        '
        'CutLabel
        '
        Me.CutLabel.Location = New System.Drawing.Point(6, 52)
        Me.CutLabel.Name = StringTable.GetString1278()
        Me.CutLabel.Size = New System.Drawing.Size(128, 20)
        Me.CutLabel.TabIndex = 39
        Me.CutLabel.Text = StringTable.GetString1279()
        Me.CutLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CutTextBox
        '
        Me.CutTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CutTextBox.Location = New System.Drawing.Point(219, 52)
        Me.CutTextBox.Name = StringTable.GetString1280()
        Me.CutTextBox.Size = New System.Drawing.Size(43, 20)
        Me.CutTextBox.TabIndex = 40
        Me.CutTextBox.Tag = StringTable.GetString1252()
        Me.CutTextBox.Text = StringTable.GetString47()
        Me.CutTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AlphaWindowCheckBox
        '
        Me.AlphaWindowCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.AlphaWindowCheckBox.Location = New System.Drawing.Point(7, 23)
        Me.AlphaWindowCheckBox.Name = StringTable.GetString1281()
        Me.AlphaWindowCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AlphaWindowCheckBox.Size = New System.Drawing.Size(255, 16)
        Me.AlphaWindowCheckBox.TabIndex = 31
        Me.AlphaWindowCheckBox.Tag = StringTable.GetString1252()
        Me.AlphaWindowCheckBox.Text = StringTable.GetString1282()
        Me.AlphaWindowCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HelpToolTip.SetToolTip(Me.AlphaWindowCheckBox, StringTable.GetString1283())
        Me.AlphaWindowCheckBox.UseVisualStyleBackColor = False
        '
        'CsvSettingsButton
        '
        Me.CsvSettingsButton.Location = New System.Drawing.Point(910, 144)
        Me.CsvSettingsButton.Name = StringTable.GetString1284()
        Me.CsvSettingsButton.Size = New System.Drawing.Size(106, 27)
        Me.CsvSettingsButton.TabIndex = 29
        Me.CsvSettingsButton.Text = StringTable.GetString1285()
        Me.CsvSettingsButton.UseVisualStyleBackColor = True
        '
        'SaveSettingsButton
        '
        Me.SaveSettingsButton.Location = New System.Drawing.Point(910, 338)
        Me.SaveSettingsButton.Name = StringTable.GetString1286()
        Me.SaveSettingsButton.Size = New System.Drawing.Size(104, 27)
        Me.SaveSettingsButton.TabIndex = 26
        Me.SaveSettingsButton.Text = StringTable.GetString236()
        Me.SaveSettingsButton.UseVisualStyleBackColor = True
        '
        'BottomSettingsGroup
        '
        Me.BottomSettingsGroup.Controls.Add(Me.LambdaLabel)
        Me.BottomSettingsGroup.Controls.Add(Me.LambdaValue)
        Me.BottomSettingsGroup.Controls.Add(Me.BottomCleaning)
        Me.BottomSettingsGroup.Controls.Add(Me.BottomMilling)
        Me.BottomSettingsGroup.Controls.Add(Me.ToolSpeedLabel)
        Me.BottomSettingsGroup.Controls.Add(Me.BottomHinge)
        Me.BottomSettingsGroup.Controls.Add(Me.BottomCleaningSpeed)
        Me.BottomSettingsGroup.Controls.Add(Me.SawSpeedLabel)
        Me.BottomSettingsGroup.Controls.Add(Me.ToolBitLabel)
        Me.BottomSettingsGroup.Controls.Add(Me.HingeDepthLabel)
        Me.BottomSettingsGroup.Controls.Add(Me.BottomMillingSpeed)
        Me.BottomSettingsGroup.Controls.Add(Me.BottomHingeDrill)
        Me.BottomSettingsGroup.Controls.Add(Me.SawToolLabel)
        Me.BottomSettingsGroup.Controls.Add(Me.HingeToolLabel)
        Me.BottomSettingsGroup.Location = New System.Drawing.Point(5, 19)
        Me.BottomSettingsGroup.Name = StringTable.GetString1287()
        Me.BottomSettingsGroup.Size = New System.Drawing.Size(277, 257)
        Me.BottomSettingsGroup.TabIndex = 22
        Me.BottomSettingsGroup.TabStop = False
        Me.BottomSettingsGroup.Text = StringTable.GetString1288()
        '
        'LambdaLabel
        '
        Me.LambdaLabel.Location = New System.Drawing.Point(6, 202)
        Me.LambdaLabel.Name = StringTable.GetString1289()
        Me.LambdaLabel.Size = New System.Drawing.Size(80, 20)
        Me.LambdaLabel.TabIndex = 29
        Me.LambdaLabel.Text = StringTable.GetString1290()
        Me.LambdaLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LambdaValue
        '
        Me.LambdaValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LambdaValue.Location = New System.Drawing.Point(213, 202)
        Me.LambdaValue.Name = StringTable.GetString1291()
        Me.LambdaValue.Size = New System.Drawing.Size(53, 20)
        Me.LambdaValue.TabIndex = 29
        Me.LambdaValue.Tag = StringTable.GetString1252()
        Me.LambdaValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BottomCleaning
        '
        Me.BottomCleaning.FormattingEnabled = True
        Me.BottomCleaning.Location = New System.Drawing.Point(105, 147)
        Me.BottomCleaning.Name = StringTable.GetString1152()
        Me.BottomCleaning.Size = New System.Drawing.Size(161, 21)
        Me.BottomCleaning.TabIndex = 26
        Me.BottomCleaning.Tag = StringTable.GetString1252()
        '
        'BottomMilling
        '
        Me.BottomMilling.FormattingEnabled = True
        Me.BottomMilling.Location = New System.Drawing.Point(105, 82)
        Me.BottomMilling.Name = StringTable.GetString1151()
        Me.BottomMilling.Size = New System.Drawing.Size(161, 21)
        Me.BottomMilling.TabIndex = 26
        Me.BottomMilling.Tag = StringTable.GetString1252()
        '
        'ToolSpeedLabel
        '
        Me.ToolSpeedLabel.Location = New System.Drawing.Point(5, 172)
        Me.ToolSpeedLabel.Name = StringTable.GetString1292()
        Me.ToolSpeedLabel.Size = New System.Drawing.Size(80, 20)
        Me.ToolSpeedLabel.TabIndex = 24
        Me.ToolSpeedLabel.Text = StringTable.CachedString492()
        Me.ToolSpeedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BottomHinge
        '
        Me.BottomHinge.FormattingEnabled = True
        Me.BottomHinge.Location = New System.Drawing.Point(105, 19)
        Me.BottomHinge.Name = StringTable.GetString1150()
        Me.BottomHinge.Size = New System.Drawing.Size(161, 21)
        Me.BottomHinge.TabIndex = 22
        Me.BottomHinge.Tag = StringTable.GetString1252()
        '
        'BottomCleaningSpeed
        '
        Me.BottomCleaningSpeed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BottomCleaningSpeed.Location = New System.Drawing.Point(213, 172)
        Me.BottomCleaningSpeed.Name = StringTable.GetString1293()
        Me.BottomCleaningSpeed.Size = New System.Drawing.Size(53, 20)
        Me.BottomCleaningSpeed.TabIndex = 25
        Me.BottomCleaningSpeed.Tag = StringTable.GetString1252()
        Me.BottomCleaningSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SawSpeedLabel
        '
        Me.SawSpeedLabel.Location = New System.Drawing.Point(5, 107)
        Me.SawSpeedLabel.Name = StringTable.GetString1294()
        Me.SawSpeedLabel.Size = New System.Drawing.Size(80, 20)
        Me.SawSpeedLabel.TabIndex = 24
        Me.SawSpeedLabel.Text = StringTable.CachedString492()
        Me.SawSpeedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolBitLabel
        '
        Me.ToolBitLabel.Location = New System.Drawing.Point(5, 147)
        Me.ToolBitLabel.Name = StringTable.GetString1295()
        Me.ToolBitLabel.Size = New System.Drawing.Size(80, 20)
        Me.ToolBitLabel.TabIndex = 23
        Me.ToolBitLabel.Text = StringTable.GetString1296()
        Me.ToolBitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HingeDepthLabel
        '
        Me.HingeDepthLabel.Location = New System.Drawing.Point(5, 44)
        Me.HingeDepthLabel.Name = StringTable.GetString1297()
        Me.HingeDepthLabel.Size = New System.Drawing.Size(96, 20)
        Me.HingeDepthLabel.TabIndex = 4
        Me.HingeDepthLabel.Text = StringTable.GetString1298()
        Me.HingeDepthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BottomMillingSpeed
        '
        Me.BottomMillingSpeed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BottomMillingSpeed.Location = New System.Drawing.Point(213, 107)
        Me.BottomMillingSpeed.Name = StringTable.GetString1299()
        Me.BottomMillingSpeed.Size = New System.Drawing.Size(53, 20)
        Me.BottomMillingSpeed.TabIndex = 25
        Me.BottomMillingSpeed.Tag = StringTable.GetString1252()
        Me.BottomMillingSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BottomHingeDrill
        '
        Me.BottomHingeDrill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BottomHingeDrill.Location = New System.Drawing.Point(213, 44)
        Me.BottomHingeDrill.Name = StringTable.GetString1300()
        Me.BottomHingeDrill.Size = New System.Drawing.Size(53, 20)
        Me.BottomHingeDrill.TabIndex = 5
        Me.BottomHingeDrill.Tag = StringTable.GetString1252()
        Me.BottomHingeDrill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SawToolLabel
        '
        Me.SawToolLabel.Location = New System.Drawing.Point(5, 82)
        Me.SawToolLabel.Name = StringTable.GetString1301()
        Me.SawToolLabel.Size = New System.Drawing.Size(80, 20)
        Me.SawToolLabel.TabIndex = 23
        Me.SawToolLabel.Text = StringTable.GetString1302()
        Me.SawToolLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HingeToolLabel
        '
        Me.HingeToolLabel.Location = New System.Drawing.Point(5, 19)
        Me.HingeToolLabel.Name = StringTable.GetString1303()
        Me.HingeToolLabel.Size = New System.Drawing.Size(80, 20)
        Me.HingeToolLabel.TabIndex = 3
        Me.HingeToolLabel.Text = StringTable.GetString1304()
        Me.HingeToolLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleSettingsGroup
        '
        Me.HandleSettingsGroup.Controls.Add(Me.FreezeExitXTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.FreezeEntryXTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.DetailLabel10)
        Me.HandleSettingsGroup.Controls.Add(Me.FreezeExitYTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.DetailLabel11)
        Me.HandleSettingsGroup.Controls.Add(Me.FreezeEntryExitSlopeTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.DetailLabel12)
        Me.HandleSettingsGroup.Controls.Add(Me.FreezeEntryYTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.DetailLabel6)
        Me.HandleSettingsGroup.Controls.Add(Me.FreezeExitTypeTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.EntryWidenTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.DetailLabel7)
        Me.HandleSettingsGroup.Controls.Add(Me.FreezeEntryTypeTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.DetailLabel8)
        Me.HandleSettingsGroup.Controls.Add(Me.DetailLabel9)
        Me.HandleSettingsGroup.Controls.Add(Me.EntryExtendTextBox)
        Me.HandleSettingsGroup.Controls.Add(Me.GuideCutLabel)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleClearance)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleEntryCut)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleEntry)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleDepthLabel)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleMilling)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleDrill)
        Me.HandleSettingsGroup.Controls.Add(Me.GuideSpeedLabel)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleWidthLabel)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleSpeedLabel)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleEntrySpeed)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleMillingSpeed)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleEntryLabel)
        Me.HandleSettingsGroup.Controls.Add(Me.HandleToolLabel)
        Me.HandleSettingsGroup.Location = New System.Drawing.Point(287, 18)
        Me.HandleSettingsGroup.Name = StringTable.GetString1305()
        Me.HandleSettingsGroup.Size = New System.Drawing.Size(609, 186)
        Me.HandleSettingsGroup.TabIndex = 23
        Me.HandleSettingsGroup.TabStop = False
        Me.HandleSettingsGroup.Text = StringTable.GetString1223()
        '
        'FreezeExitXTextBox
        '
        Me.FreezeExitXTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FreezeExitXTextBox.Location = New System.Drawing.Point(515, 133)
        Me.FreezeExitXTextBox.Name = StringTable.GetString161()
        Me.FreezeExitXTextBox.Size = New System.Drawing.Size(35, 20)
        Me.FreezeExitXTextBox.TabIndex = 44
        Me.FreezeExitXTextBox.Tag = StringTable.GetString1306()
        Me.FreezeExitXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FreezeEntryXTextBox
        '
        Me.FreezeEntryXTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FreezeEntryXTextBox.Location = New System.Drawing.Point(515, 110)
        Me.FreezeEntryXTextBox.Name = StringTable.GetString157()
        Me.FreezeEntryXTextBox.Size = New System.Drawing.Size(35, 20)
        Me.FreezeEntryXTextBox.TabIndex = 43
        Me.FreezeEntryXTextBox.Tag = StringTable.GetString1306()
        Me.FreezeEntryXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DetailLabel10
        '
        Me.DetailLabel10.Location = New System.Drawing.Point(390, 133)
        Me.DetailLabel10.Name = StringTable.GetString1307()
        Me.DetailLabel10.Size = New System.Drawing.Size(148, 20)
        Me.DetailLabel10.TabIndex = 39
        Me.DetailLabel10.Text = StringTable.GetString1308()
        Me.DetailLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FreezeExitYTextBox
        '
        Me.FreezeExitYTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FreezeExitYTextBox.Location = New System.Drawing.Point(556, 133)
        Me.FreezeExitYTextBox.Name = StringTable.GetString163()
        Me.FreezeExitYTextBox.Size = New System.Drawing.Size(35, 20)
        Me.FreezeExitYTextBox.TabIndex = 42
        Me.FreezeExitYTextBox.Tag = StringTable.GetString1306()
        Me.FreezeExitYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DetailLabel11
        '
        Me.DetailLabel11.Location = New System.Drawing.Point(390, 156)
        Me.DetailLabel11.Name = StringTable.GetString1309()
        Me.DetailLabel11.Size = New System.Drawing.Size(148, 20)
        Me.DetailLabel11.TabIndex = 37
        Me.DetailLabel11.Text = StringTable.GetString1310()
        Me.DetailLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FreezeEntryExitSlopeTextBox
        '
        Me.FreezeEntryExitSlopeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FreezeEntryExitSlopeTextBox.Location = New System.Drawing.Point(544, 156)
        Me.FreezeEntryExitSlopeTextBox.Name = StringTable.GetString169()
        Me.FreezeEntryExitSlopeTextBox.Size = New System.Drawing.Size(47, 20)
        Me.FreezeEntryExitSlopeTextBox.TabIndex = 40
        Me.FreezeEntryExitSlopeTextBox.Tag = StringTable.GetString1306()
        Me.FreezeEntryExitSlopeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DetailLabel12
        '
        Me.DetailLabel12.Location = New System.Drawing.Point(390, 110)
        Me.DetailLabel12.Name = StringTable.GetString1311()
        Me.DetailLabel12.Size = New System.Drawing.Size(148, 20)
        Me.DetailLabel12.TabIndex = 38
        Me.DetailLabel12.Text = StringTable.GetString1312()
        Me.DetailLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FreezeEntryYTextBox
        '
        Me.FreezeEntryYTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FreezeEntryYTextBox.Location = New System.Drawing.Point(556, 110)
        Me.FreezeEntryYTextBox.Name = StringTable.GetString159()
        Me.FreezeEntryYTextBox.Size = New System.Drawing.Size(35, 20)
        Me.FreezeEntryYTextBox.TabIndex = 41
        Me.FreezeEntryYTextBox.Tag = StringTable.GetString1306()
        Me.FreezeEntryYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DetailLabel6
        '
        Me.DetailLabel6.Location = New System.Drawing.Point(390, 37)
        Me.DetailLabel6.Name = StringTable.GetString1313()
        Me.DetailLabel6.Size = New System.Drawing.Size(148, 20)
        Me.DetailLabel6.TabIndex = 31
        Me.DetailLabel6.Text = StringTable.GetString1314()
        Me.DetailLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FreezeExitTypeTextBox
        '
        Me.FreezeExitTypeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FreezeExitTypeTextBox.Location = New System.Drawing.Point(544, 87)
        Me.FreezeExitTypeTextBox.Name = StringTable.GetString156()
        Me.FreezeExitTypeTextBox.Size = New System.Drawing.Size(47, 20)
        Me.FreezeExitTypeTextBox.TabIndex = 35
        Me.FreezeExitTypeTextBox.Tag = StringTable.GetString1306()
        Me.FreezeExitTypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'EntryWidenTextBox
        '
        Me.EntryWidenTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EntryWidenTextBox.Location = New System.Drawing.Point(544, 37)
        Me.EntryWidenTextBox.Name = StringTable.GetString154()
        Me.EntryWidenTextBox.Size = New System.Drawing.Size(47, 20)
        Me.EntryWidenTextBox.TabIndex = 34
        Me.EntryWidenTextBox.Tag = StringTable.GetString1306()
        Me.EntryWidenTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DetailLabel7
        '
        Me.DetailLabel7.Location = New System.Drawing.Point(390, 62)
        Me.DetailLabel7.Name = StringTable.GetString1315()
        Me.DetailLabel7.Size = New System.Drawing.Size(148, 20)
        Me.DetailLabel7.TabIndex = 29
        Me.DetailLabel7.Text = StringTable.GetString1316()
        Me.DetailLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FreezeEntryTypeTextBox
        '
        Me.FreezeEntryTypeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FreezeEntryTypeTextBox.Location = New System.Drawing.Point(544, 62)
        Me.FreezeEntryTypeTextBox.Name = StringTable.GetString155()
        Me.FreezeEntryTypeTextBox.Size = New System.Drawing.Size(47, 20)
        Me.FreezeEntryTypeTextBox.TabIndex = 32
        Me.FreezeEntryTypeTextBox.Tag = StringTable.GetString1306()
        Me.FreezeEntryTypeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DetailLabel8
        '
        Me.DetailLabel8.Location = New System.Drawing.Point(390, 12)
        Me.DetailLabel8.Name = StringTable.GetString1317()
        Me.DetailLabel8.Size = New System.Drawing.Size(148, 20)
        Me.DetailLabel8.TabIndex = 30
        Me.DetailLabel8.Text = StringTable.GetString1318()
        Me.DetailLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DetailLabel9
        '
        Me.DetailLabel9.Location = New System.Drawing.Point(390, 87)
        Me.DetailLabel9.Name = StringTable.GetString1319()
        Me.DetailLabel9.Size = New System.Drawing.Size(148, 20)
        Me.DetailLabel9.TabIndex = 28
        Me.DetailLabel9.Text = StringTable.GetString1320()
        Me.DetailLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EntryExtendTextBox
        '
        Me.EntryExtendTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EntryExtendTextBox.Location = New System.Drawing.Point(544, 12)
        Me.EntryExtendTextBox.Name = StringTable.GetString153()
        Me.EntryExtendTextBox.Size = New System.Drawing.Size(47, 20)
        Me.EntryExtendTextBox.TabIndex = 33
        Me.EntryExtendTextBox.Tag = StringTable.GetString1306()
        Me.EntryExtendTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GuideCutLabel
        '
        Me.GuideCutLabel.Location = New System.Drawing.Point(5, 110)
        Me.GuideCutLabel.Name = StringTable.GetString1321()
        Me.GuideCutLabel.Size = New System.Drawing.Size(80, 20)
        Me.GuideCutLabel.TabIndex = 25
        Me.GuideCutLabel.Text = StringTable.GetString820()
        Me.GuideCutLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleClearance
        '
        Me.HandleClearance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HandleClearance.Location = New System.Drawing.Point(204, 156)
        Me.HandleClearance.Name = StringTable.GetString1322()
        Me.HandleClearance.Size = New System.Drawing.Size(47, 20)
        Me.HandleClearance.TabIndex = 27
        Me.HandleClearance.Tag = StringTable.GetString1252()
        Me.HandleClearance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HandleEntryCut
        '
        Me.HandleEntryCut.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HandleEntryCut.Location = New System.Drawing.Point(204, 110)
        Me.HandleEntryCut.Name = StringTable.GetString1323()
        Me.HandleEntryCut.Size = New System.Drawing.Size(47, 20)
        Me.HandleEntryCut.TabIndex = 26
        Me.HandleEntryCut.Tag = StringTable.GetString1252()
        Me.HandleEntryCut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HandleEntry
        '
        Me.HandleEntry.FormattingEnabled = True
        Me.HandleEntry.Location = New System.Drawing.Point(90, 62)
        Me.HandleEntry.Name = StringTable.GetString1154()
        Me.HandleEntry.Size = New System.Drawing.Size(161, 21)
        Me.HandleEntry.TabIndex = 26
        Me.HandleEntry.Tag = StringTable.GetString1252()
        '
        'HandleDepthLabel
        '
        Me.HandleDepthLabel.Location = New System.Drawing.Point(5, 133)
        Me.HandleDepthLabel.Name = StringTable.GetString1324()
        Me.HandleDepthLabel.Size = New System.Drawing.Size(80, 20)
        Me.HandleDepthLabel.TabIndex = 24
        Me.HandleDepthLabel.Text = StringTable.GetString1325()
        Me.HandleDepthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleMilling
        '
        Me.HandleMilling.FormattingEnabled = True
        Me.HandleMilling.Location = New System.Drawing.Point(90, 12)
        Me.HandleMilling.Name = StringTable.GetString1153()
        Me.HandleMilling.Size = New System.Drawing.Size(161, 21)
        Me.HandleMilling.TabIndex = 22
        Me.HandleMilling.Tag = StringTable.GetString1252()
        '
        'HandleDrill
        '
        Me.HandleDrill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HandleDrill.Location = New System.Drawing.Point(204, 133)
        Me.HandleDrill.Name = StringTable.GetString1326()
        Me.HandleDrill.Size = New System.Drawing.Size(47, 20)
        Me.HandleDrill.TabIndex = 25
        Me.HandleDrill.Tag = StringTable.GetString1252()
        Me.HandleDrill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GuideSpeedLabel
        '
        Me.GuideSpeedLabel.Location = New System.Drawing.Point(5, 87)
        Me.GuideSpeedLabel.Name = StringTable.GetString1327()
        Me.GuideSpeedLabel.Size = New System.Drawing.Size(80, 20)
        Me.GuideSpeedLabel.TabIndex = 24
        Me.GuideSpeedLabel.Text = StringTable.CachedString492()
        Me.GuideSpeedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleWidthLabel
        '
        Me.HandleWidthLabel.Location = New System.Drawing.Point(5, 156)
        Me.HandleWidthLabel.Name = StringTable.GetString1328()
        Me.HandleWidthLabel.Size = New System.Drawing.Size(80, 20)
        Me.HandleWidthLabel.TabIndex = 23
        Me.HandleWidthLabel.Text = StringTable.GetString1329()
        Me.HandleWidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleSpeedLabel
        '
        Me.HandleSpeedLabel.Location = New System.Drawing.Point(5, 37)
        Me.HandleSpeedLabel.Name = StringTable.GetString1330()
        Me.HandleSpeedLabel.Size = New System.Drawing.Size(80, 20)
        Me.HandleSpeedLabel.TabIndex = 4
        Me.HandleSpeedLabel.Text = StringTable.CachedString492()
        Me.HandleSpeedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleEntrySpeed
        '
        Me.HandleEntrySpeed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HandleEntrySpeed.Location = New System.Drawing.Point(204, 87)
        Me.HandleEntrySpeed.Name = StringTable.GetString1331()
        Me.HandleEntrySpeed.Size = New System.Drawing.Size(47, 20)
        Me.HandleEntrySpeed.TabIndex = 25
        Me.HandleEntrySpeed.Tag = StringTable.GetString1252()
        Me.HandleEntrySpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HandleMillingSpeed
        '
        Me.HandleMillingSpeed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HandleMillingSpeed.Location = New System.Drawing.Point(204, 37)
        Me.HandleMillingSpeed.Name = StringTable.GetString1332()
        Me.HandleMillingSpeed.Size = New System.Drawing.Size(47, 20)
        Me.HandleMillingSpeed.TabIndex = 5
        Me.HandleMillingSpeed.Tag = StringTable.GetString1252()
        Me.HandleMillingSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HandleEntryLabel
        '
        Me.HandleEntryLabel.Location = New System.Drawing.Point(5, 62)
        Me.HandleEntryLabel.Name = StringTable.GetString1333()
        Me.HandleEntryLabel.Size = New System.Drawing.Size(80, 20)
        Me.HandleEntryLabel.TabIndex = 23
        Me.HandleEntryLabel.Text = StringTable.GetString1334()
        Me.HandleEntryLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HandleToolLabel
        '
        Me.HandleToolLabel.Location = New System.Drawing.Point(5, 12)
        Me.HandleToolLabel.Name = StringTable.GetString1335()
        Me.HandleToolLabel.Size = New System.Drawing.Size(80, 20)
        Me.HandleToolLabel.TabIndex = 3
        Me.HandleToolLabel.Text = StringTable.GetString1336()
        Me.HandleToolLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Description
        '
        Me.Description.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Description.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Description.Location = New System.Drawing.Point(450, 30)
        Me.Description.Name = StringTable.GetString95()
        Me.Description.Size = New System.Drawing.Size(365, 20)
        Me.Description.TabIndex = 26
        Me.Description.Tag = StringTable.GetString1337()
        '
        'CustomerSelector
        '
        Me.CustomerSelector.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CustomerSelector.FormattingEnabled = True
        Me.CustomerSelector.Location = New System.Drawing.Point(450, 5)
        Me.CustomerSelector.Name = StringTable.GetString1338()
        Me.CustomerSelector.Size = New System.Drawing.Size(143, 21)
        Me.CustomerSelector.TabIndex = 27
        Me.CustomerSelector.Tag = StringTable.GetString8()
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.Location = New System.Drawing.Point(325, 30)
        Me.DescriptionLabel.Name = StringTable.GetString1339()
        Me.DescriptionLabel.Size = New System.Drawing.Size(108, 20)
        Me.DescriptionLabel.TabIndex = 28
        Me.DescriptionLabel.Text = StringTable.GetString1244()
        Me.DescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CustomerLabel
        '
        Me.CustomerLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CustomerLabel.Location = New System.Drawing.Point(325, 5)
        Me.CustomerLabel.Name = StringTable.GetString1340()
        Me.CustomerLabel.Size = New System.Drawing.Size(119, 20)
        Me.CustomerLabel.TabIndex = 29
        Me.CustomerLabel.Text = StringTable.GetString1341()
        Me.CustomerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SaveCustomerButton
        '
        Me.SaveCustomerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveCustomerButton.Location = New System.Drawing.Point(709, 4)
        Me.SaveCustomerButton.Name = StringTable.GetString1342()
        Me.SaveCustomerButton.Size = New System.Drawing.Size(98, 23)
        Me.SaveCustomerButton.TabIndex = 31
        Me.SaveCustomerButton.Text = StringTable.GetString236()
        Me.SaveCustomerButton.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NumberColumn, Me.NameColumn, Me.QuantityColumn})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(775, 382)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = StringTable.GetString1343()
        Me.ListView1.Size = New System.Drawing.Size(246, 195)
        Me.ListView1.TabIndex = 32
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'NumberColumn
        '
        Me.NumberColumn.Text = StringTable.GetString1344()
        Me.NumberColumn.Width = 40
        '
        'NameColumn
        '
        Me.NameColumn.Text = StringTable.GetString1345()
        Me.NameColumn.Width = 135
        '
        'QuantityColumn
        '
        Me.QuantityColumn.Text = StringTable.CachedString488()
        Me.QuantityColumn.Width = 70
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenuItem, Me.DeleteMenuItem, Me.ClearMenuItem})
        Me.ContextMenuStrip1.Name = StringTable.GetString1346()
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(117, 70)
        '
        'EditMenuItem
        '
        Me.EditMenuItem.Enabled = False
        Me.EditMenuItem.Name = StringTable.GetString1347()
        Me.EditMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.EditMenuItem.Text = StringTable.GetString1348()
        '
        'DeleteMenuItem
        '
        Me.DeleteMenuItem.Name = StringTable.GetString1349()
        Me.DeleteMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DeleteMenuItem.Text = StringTable.GetString201()
        '
        'ClearMenuItem
        '
        Me.ClearMenuItem.Name = StringTable.GetString1350()
        Me.ClearMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.ClearMenuItem.Text = StringTable.GetString1351()
        '
        'AddButton
        '
        Me.AddButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddButton.Location = New System.Drawing.Point(686, 404)
        Me.AddButton.Name = StringTable.GetString1352()
        Me.AddButton.Size = New System.Drawing.Size(80, 27)
        Me.AddButton.TabIndex = 33
        Me.AddButton.Text = StringTable.GetString1353()
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'SaveListButton
        '
        Me.SaveListButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveListButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SaveListButton.Location = New System.Drawing.Point(772, 350)
        Me.SaveListButton.Name = StringTable.GetString1354()
        Me.SaveListButton.Size = New System.Drawing.Size(80, 27)
        Me.SaveListButton.TabIndex = 34
        Me.SaveListButton.TabStop = False
        Me.SaveListButton.Text = StringTable.GetString236()
        Me.SaveListButton.UseVisualStyleBackColor = False
        Me.SaveListButton.Visible = False
        '
        'OptimizeButton
        '
        Me.OptimizeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OptimizeButton.Location = New System.Drawing.Point(686, 440)
        Me.OptimizeButton.Name = StringTable.GetString1355()
        Me.OptimizeButton.Size = New System.Drawing.Size(80, 27)
        Me.OptimizeButton.TabIndex = 35
        Me.OptimizeButton.Text = StringTable.CachedString483()
        Me.OptimizeButton.UseVisualStyleBackColor = True
        '
        'CustomerOpenButton
        '
        Me.CustomerOpenButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CustomerOpenButton.Location = New System.Drawing.Point(599, 4)
        Me.CustomerOpenButton.Name = StringTable.GetString1356()
        Me.CustomerOpenButton.Size = New System.Drawing.Size(98, 23)
        Me.CustomerOpenButton.TabIndex = 37
        Me.CustomerOpenButton.Text = StringTable.GetString1357()
        Me.CustomerOpenButton.UseVisualStyleBackColor = True
        '
        'CustomerContextMenu
        '
        Me.CustomerContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteCustomerItem, Me.ClearCustomerItem})
        Me.CustomerContextMenu.Name = StringTable.GetString1358()
        Me.CustomerContextMenu.Size = New System.Drawing.Size(115, 48)
        '
        'DeleteCustomerItem
        '
        Me.DeleteCustomerItem.Name = StringTable.GetString1359()
        Me.DeleteCustomerItem.Size = New System.Drawing.Size(114, 22)
        Me.DeleteCustomerItem.Text = StringTable.GetString201()
        '
        'ClearCustomerItem
        '
        Me.ClearCustomerItem.Name = StringTable.GetString1360()
        Me.ClearCustomerItem.Size = New System.Drawing.Size(114, 22)
        Me.ClearCustomerItem.Text = StringTable.GetString1351()
        '
        'ModelLabel
        '
        Me.ModelLabel.BackColor = System.Drawing.Color.Transparent
        Me.ModelLabel.Location = New System.Drawing.Point(3, 3)
        Me.ModelLabel.Name = StringTable.GetString1361()
        Me.ModelLabel.Size = New System.Drawing.Size(143, 20)
        Me.ModelLabel.TabIndex = 38
        Me.ModelLabel.Text = StringTable.GetString1362()
        Me.ModelLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CsvFilesComboBox
        '
        Me.CsvFilesComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CsvFilesComboBox.FormattingEnabled = True
        Me.CsvFilesComboBox.Location = New System.Drawing.Point(858, 352)
        Me.CsvFilesComboBox.Name = StringTable.GetString1363()
        Me.CsvFilesComboBox.Size = New System.Drawing.Size(158, 21)
        Me.CsvFilesComboBox.TabIndex = 40
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Enabled = False
        '
        'ParameterGrid
        '
        Me.ParameterGrid.AllowUserToAddRows = False
        Me.ParameterGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ParameterGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParameterGrid.ColumnHeadersVisible = False
        Me.ParameterGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.ParameterGrid.Location = New System.Drawing.Point(9, 365)
        Me.ParameterGrid.Name = StringTable.GetString867()
        Me.ParameterGrid.RowHeadersVisible = False
        Me.ParameterGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ParameterGrid.Size = New System.Drawing.Size(185, 212)
        Me.ParameterGrid.TabIndex = 53
        Me.ParameterGrid.Tag = StringTable.GetString1140()
        '
        'Column1
        '
        Me.Column1.HeaderText = StringTable.GetString1364()
        Me.Column1.Name = StringTable.GetString1131()
        Me.Column1.Width = 115
        '
        'Column2
        '
        Me.Column2.HeaderText = StringTable.GetString1365()
        Me.Column2.Name = StringTable.GetString1132()
        Me.Column2.Width = 40
        '
        'DetailLabel14
        '
        Me.DetailLabel14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DetailLabel14.BackColor = System.Drawing.Color.Transparent
        Me.DetailLabel14.Location = New System.Drawing.Point(9, 338)
        Me.DetailLabel14.Name = StringTable.GetString1366()
        Me.DetailLabel14.Size = New System.Drawing.Size(70, 20)
        Me.DetailLabel14.TabIndex = 54
        Me.DetailLabel14.Text = StringTable.GetString1367()
        Me.DetailLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TeamSettingsGrid
        '
        Me.TeamSettingsGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TeamSettingsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TeamSettingsGrid.Location = New System.Drawing.Point(300, 54)
        Me.TeamSettingsGrid.Name = StringTable.GetString863()
        Me.TeamSettingsGrid.Size = New System.Drawing.Size(721, 244)
        Me.TeamSettingsGrid.TabIndex = 55
        Me.TeamSettingsGrid.Tag = StringTable.GetString1140()
        '
        'SizingGrid
        '
        Me.SizingGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SizingGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SizingGrid.Location = New System.Drawing.Point(300, 298)
        Me.SizingGrid.Name = StringTable.GetString864()
        Me.SizingGrid.Size = New System.Drawing.Size(664, 40)
        Me.SizingGrid.TabIndex = 56
        Me.SizingGrid.Tag = StringTable.GetString1140()
        '
        'Main3DPanel
        '
        Me.Main3DPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Main3DPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Main3DPanel.Controls.Add(Me.Viewer3D)
        Me.Main3DPanel.Location = New System.Drawing.Point(152, 28)
        Me.Main3DPanel.Name = StringTable.GetString1368()
        Me.Main3DPanel.Size = New System.Drawing.Size(143, 259)
        Me.Main3DPanel.TabIndex = 57
        Me.Main3DPanel.Visible = False
        '
        'Viewer3D
        '
        Me.Viewer3D.AllowExternalDrop = True
        Me.Viewer3D.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Viewer3D.CreationProperties = Nothing
        Me.Viewer3D.DefaultBackgroundColor = System.Drawing.Color.White
        Me.Viewer3D.Location = New System.Drawing.Point(0, 0)
        Me.Viewer3D.Name = StringTable.GetString1369()
        Me.Viewer3D.Size = New System.Drawing.Size(141, 257)
        Me.Viewer3D.TabIndex = 0
        Me.Viewer3D.Visible = False
        Me.Viewer3D.ZoomFactor = 1.0R
        '
        'MainTabs
        '
        Me.MainTabs.Controls.Add(Me.HomeTab)
        Me.MainTabs.Controls.Add(Me.OptimizeTab)
        Me.MainTabs.Controls.Add(Me.SettingsTab)
        Me.MainTabs.Controls.Add(Me.HelpTab)
        Me.MainTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabs.Location = New System.Drawing.Point(0, 0)
        Me.MainTabs.Name = StringTable.GetString1370()
        Me.MainTabs.SelectedIndex = 0
        Me.MainTabs.Size = New System.Drawing.Size(1054, 641)
        Me.MainTabs.TabIndex = 59
        '
        'HomeTab
        '
        Me.HomeTab.Controls.Add(Me.WaveCheck)
        Me.HomeTab.Controls.Add(Me.ModelLabel)
        Me.HomeTab.Controls.Add(Me.ModelSelector)
        Me.HomeTab.Controls.Add(Me.GroupBox1)
        Me.HomeTab.Controls.Add(Me.CsvFilesComboBox)
        Me.HomeTab.Controls.Add(Me.QuantityLabel)
        Me.HomeTab.Controls.Add(Me.SaveListButton)
        Me.HomeTab.Controls.Add(Me.SizingGrid)
        Me.HomeTab.Controls.Add(Me.ListView1)
        Me.HomeTab.Controls.Add(Me.Description)
        Me.HomeTab.Controls.Add(Me.OptimizeButton)
        Me.HomeTab.Controls.Add(Me.Main3DPanel)
        Me.HomeTab.Controls.Add(Me.TeamSettingsGrid)
        Me.HomeTab.Controls.Add(Me.AddButton)
        Me.HomeTab.Controls.Add(Me.CustomerOpenButton)
        Me.HomeTab.Controls.Add(Me.PartCount)
        Me.HomeTab.Controls.Add(Me.PartLength)
        Me.HomeTab.Controls.Add(Me.PartWidthTextBox)
        Me.HomeTab.Controls.Add(Me.ParameterGrid)
        Me.HomeTab.Controls.Add(Me.DetailLabel14)
        Me.HomeTab.Controls.Add(Me.SaveCustomerButton)
        Me.HomeTab.Controls.Add(Me.LengthLabel)
        Me.HomeTab.Controls.Add(Me.WidthLabel)
        Me.HomeTab.Controls.Add(Me.CustomerLabel)
        Me.HomeTab.Controls.Add(Me.CustomerSelector)
        Me.HomeTab.Controls.Add(Me.PartSide)
        Me.HomeTab.Controls.Add(Me.DescriptionLabel)
        Me.HomeTab.Controls.Add(Me.EdgeLabel)
        Me.HomeTab.Controls.Add(Me.HandleGroup)
        Me.HomeTab.Controls.Add(Me.PartTop)
        Me.HomeTab.Controls.Add(Me.HandleEnabled)
        Me.HomeTab.Controls.Add(Me.PartBottom)
        Me.HomeTab.Controls.Add(Me.TopLabel)
        Me.HomeTab.Controls.Add(Me.BottomLabel)
        Me.HomeTab.Controls.Add(Me.PictureBox1)
        Me.HomeTab.Controls.Add(Me.TestButton)
        Me.HomeTab.Controls.Add(Me.BottomGroup)
        Me.HomeTab.Controls.Add(Me.BottomSurface)
        Me.HomeTab.Location = New System.Drawing.Point(4, 22)
        Me.HomeTab.Name = StringTable.GetString1371()
        Me.HomeTab.Padding = New System.Windows.Forms.Padding(3)
        Me.HomeTab.Size = New System.Drawing.Size(1046, 615)
        Me.HomeTab.TabIndex = 0
        Me.HomeTab.Text = StringTable.GetString1372()
        Me.HomeTab.UseVisualStyleBackColor = True
        '
        'WaveCheck
        '
        Me.WaveCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.WaveCheck.BackColor = System.Drawing.Color.Transparent
        Me.WaveCheck.Location = New System.Drawing.Point(132, 338)
        Me.WaveCheck.Name = StringTable.GetString1373()
        Me.WaveCheck.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.WaveCheck.Size = New System.Drawing.Size(62, 21)
        Me.WaveCheck.TabIndex = 58
        Me.WaveCheck.Tag = StringTable.GetString1140()
        Me.WaveCheck.Text = StringTable.GetString1374()
        Me.WaveCheck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.WaveCheck.UseVisualStyleBackColor = False
        Me.WaveCheck.Visible = False
        '
        'OptimizeTab
        '
        Me.OptimizeTab.Location = New System.Drawing.Point(4, 22)
        Me.OptimizeTab.Name = StringTable.GetString1375()
        Me.OptimizeTab.Padding = New System.Windows.Forms.Padding(3)
        Me.OptimizeTab.Size = New System.Drawing.Size(1046, 615)
        Me.OptimizeTab.TabIndex = 2
        Me.OptimizeTab.Text = StringTable.CachedString483()
        Me.OptimizeTab.UseVisualStyleBackColor = True
        '
        'SettingsTab
        '
        Me.SettingsTab.Controls.Add(Me.SettingsPanel)
        Me.SettingsTab.Location = New System.Drawing.Point(4, 22)
        Me.SettingsTab.Name = StringTable.GetString1376()
        Me.SettingsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.SettingsTab.Size = New System.Drawing.Size(1046, 615)
        Me.SettingsTab.TabIndex = 1
        Me.SettingsTab.Text = StringTable.GetString1236()
        Me.SettingsTab.UseVisualStyleBackColor = True
        '
        'HelpTab
        '
        Me.HelpTab.Controls.Add(Me.HelpViewer)
        Me.HelpTab.Location = New System.Drawing.Point(4, 22)
        Me.HelpTab.Name = StringTable.GetString1377()
        Me.HelpTab.Padding = New System.Windows.Forms.Padding(3)
        Me.HelpTab.Size = New System.Drawing.Size(1046, 615)
        Me.HelpTab.TabIndex = 3
        Me.HelpTab.Text = StringTable.GetString1378()
        Me.HelpTab.UseVisualStyleBackColor = True
        '
        'HelpViewer
        '
        Me.HelpViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpViewer.Location = New System.Drawing.Point(3, 3)
        Me.HelpViewer.Name = StringTable.GetString1379()
        Me.HelpViewer.Size = New System.Drawing.Size(1040, 609)
        Me.HelpViewer.TabIndex = 0
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1054, 641)
        Me.Controls.Add(Me.MainTabs)
        Me.Name = StringTable.GetString92()
        Me.Text = StringTable.CachedString613()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.BottomGroup.ResumeLayout(False)
        Me.BottomGroup.PerformLayout()
        Me.HandleGroup.ResumeLayout(False)
        Me.HandleGroup.PerformLayout()
        Me.SettingsPanel.ResumeLayout(False)
        Me.CsvSettingsPanel.ResumeLayout(False)
        Me.CsvSettingsPanel.PerformLayout()
        Me.SmallPartGroupBox.ResumeLayout(False)
        Me.SmallPartGroupBox.PerformLayout()
        CType(Me.MiniCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GeneralGroupBox.ResumeLayout(False)
        Me.GeneralGroupBox.PerformLayout()
        Me.BottomSettingsGroup.ResumeLayout(False)
        Me.BottomSettingsGroup.PerformLayout()
        Me.HandleSettingsGroup.ResumeLayout(False)
        Me.HandleSettingsGroup.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.CustomerContextMenu.ResumeLayout(False)
        CType(Me.ParameterGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamSettingsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SizingGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Main3DPanel.ResumeLayout(False)
        CType(Me.Viewer3D, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabs.ResumeLayout(False)
        Me.HomeTab.ResumeLayout(False)
        Me.HomeTab.PerformLayout()
        Me.SettingsTab.ResumeLayout(False)
        Me.HelpTab.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
