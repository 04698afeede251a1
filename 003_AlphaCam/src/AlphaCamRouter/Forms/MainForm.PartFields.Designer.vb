Namespace AlphaCamRouter.Forms
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Public WithEvents PartWidth As TextBox
    Public WithEvents PartLength As TextBox
    Public WithEvents PartCount As TextBox
    Public WithEvents ModelSelector As ComboBox
    Public WithEvents PlateEdge As TextBox
    Public WithEvents PlateLength As TextBox
    Public WithEvents PlateThickness As TextBox
    Public WithEvents PartEdge As TextBox
    Public WithEvents PlateWidth As TextBox
    Public WithEvents PartBottom As TextBox
    Public WithEvents PartTop As TextBox
    Public WithEvents PartSide As TextBox
    Public WithEvents BottomSurface As CheckBox
    Public WithEvents HingeCount As TextBox
    Public WithEvents HingeBottomGap As TextBox
    Public WithEvents HingeTopGap As TextBox
    Public WithEvents HingeSelector As ComboBox
    Public WithEvents PartModeRadio As RadioButton
    Public WithEvents PlateModeRadio As RadioButton
    Public WithEvents HandleEnabled As CheckBox
    Public WithEvents HandleLeft As CheckBox
    Public WithEvents HandleBottom As CheckBox
    Public WithEvents HandleTop As CheckBox
    Public WithEvents HandleDistance As TextBox
    Public WithEvents HandleLength As TextBox
    Public WithEvents HandleRight As CheckBox
    Public WithEvents HandleCenter As CheckBox
    Public WithEvents HandleEntry As ComboBox
    Public WithEvents HandleMilling As ComboBox
    Public WithEvents HandleDrill As TextBox
    Public WithEvents HandleEntrySpeed As TextBox
    Public WithEvents HandleMillingSpeed As TextBox
    Public WithEvents BottomCleaning As ComboBox
    Public WithEvents BottomMilling As ComboBox
    Public WithEvents BottomHinge As ComboBox
    Public WithEvents BottomCleaningSpeed As TextBox
    Public WithEvents BottomMillingSpeed As TextBox
    Public WithEvents BottomHingeDrill As TextBox
    Public WithEvents HandleClearance As TextBox
    Public WithEvents HandleEntryCut As TextBox
    Public WithEvents MiniCount As NumericUpDown
    Public WithEvents Description As TextBox
    Public WithEvents CustomerSelector As ComboBox
    Friend WithEvents LambdaLabel As Label
    Public WithEvents LambdaValue As TextBox
    Friend WithEvents CustomerOpenButton As Button
    Friend WithEvents CustomerContextMenu As ContextMenuStrip
    Friend WithEvents DeleteCustomerItem As ToolStripMenuItem
    Friend WithEvents ClearCustomerItem As ToolStripMenuItem
    Friend WithEvents ModelLabel As Label
    Friend WithEvents CaptionLabel As Label
    Public WithEvents HandleTypeSelector As ComboBox
    Friend WithEvents CsvSettingsButton As Button
End Class
End Namespace
