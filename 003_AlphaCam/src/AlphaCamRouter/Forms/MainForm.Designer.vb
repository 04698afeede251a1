Namespace AlphaCamRouter.Forms
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents PanelEdgeLabel As Label
    Friend WithEvents SizeLabel As Label
    Friend WithEvents PlateThicknessLabel As Label
    Friend WithEvents PartEdgeLabel As Label
    Friend WithEvents WidthLabel As Label
    Friend WithEvents LengthLabel As Label
    Friend WithEvents QuantityLabel As Label
    Friend WithEvents BottomLabel As Label
    Friend WithEvents TopLabel As Label
    Friend WithEvents EdgeLabel As Label
    Friend WithEvents TestButton As Button
    Friend WithEvents BottomGroup As GroupBox
    Friend WithEvents MaterialQuantityLabel As Label
    Friend WithEvents MaterialBottomLabel As Label
    Friend WithEvents MaterialTopLabel As Label
    Friend WithEvents HingeLabel As Label
    Friend WithEvents HandleGroup As GroupBox
    Friend WithEvents HandleSpacingLabel As Label
    Friend WithEvents HandleLengthLabel As Label
    Friend WithEvents SettingsPanel As GroupBox
    Friend WithEvents HandleSettingsGroup As GroupBox
    Friend WithEvents HandleDepthLabel As Label
    Friend WithEvents GuideSpeedLabel As Label
    Friend WithEvents HandleWidthLabel As Label
    Friend WithEvents HandleSpeedLabel As Label
    Friend WithEvents HandleEntryLabel As Label
    Friend WithEvents HandleToolLabel As Label
    Friend WithEvents BottomSettingsGroup As GroupBox
    Friend WithEvents ToolSpeedLabel As Label
    Friend WithEvents SawSpeedLabel As Label
    Friend WithEvents ToolBitLabel As Label
    Friend WithEvents HingeDepthLabel As Label
    Friend WithEvents SawToolLabel As Label
    Friend WithEvents HingeToolLabel As Label
    Friend WithEvents GuideCutLabel As Label
    Friend WithEvents SaveSettingsButton As Button
    Friend WithEvents DescriptionLabel As Label
    Friend WithEvents CustomerLabel As Label
    Friend WithEvents SaveCustomerButton As Button
    Friend WithEvents AddButton As Button
    Friend WithEvents NumberColumn As ColumnHeader
    Friend WithEvents NameColumn As ColumnHeader
    Friend WithEvents QuantityColumn As ColumnHeader
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents EditMenuItem As ToolStripMenuItem
    Friend WithEvents SaveListButton As Button
    Friend WithEvents DeleteMenuItem As ToolStripMenuItem
    Friend WithEvents ClearMenuItem As ToolStripMenuItem
    Friend WithEvents OptimizeButton As Button
    Public WithEvents ListView1 As ListView
    Friend WithEvents MiniLabel As Label
    Public WithEvents PartWidthTextBox As TextBox
End Class
End Namespace
