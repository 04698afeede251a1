Namespace AlphaCamRouter.Forms
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Public WithEvents CsvFilesComboBox As ComboBox
    Friend WithEvents CsvSettingsPanel As Panel
    Friend WithEvents CsvCloseButton As Button
    Friend WithEvents CsvSaveButton As Button
    Friend WithEvents BackupFrequencyLabel As Label
    Public WithEvents BackupFrequencyComboBox As ComboBox
    Public WithEvents OrderQuantityTextBox As TextBox
    Public WithEvents OrderLengthTextBox As TextBox
    Public WithEvents OrderWidthTextBox As TextBox
    Public WithEvents OrderModelNameTextBox As TextBox
    Public WithEvents CsvDelimiterTextBox As TextBox
    Public WithEvents CsvFolderTextBox As TextBox
    Public WithEvents CsvHeaderCheckBox As CheckBox
    Friend WithEvents CsvBrowseButton As Button
    Friend WithEvents DetailLabel5 As Label
    Friend WithEvents DetailLabel4 As Label
    Friend WithEvents DetailLabel3 As Label
    Friend WithEvents DetailLabel2 As Label
    Friend WithEvents ModelNameLabel As Label
    Public WithEvents PriorityCheckBox As CheckBox
    Friend WithEvents DetailLabel10 As Label
    Public WithEvents FreezeExitYTextBox As TextBox
    Friend WithEvents DetailLabel11 As Label
    Public WithEvents FreezeEntryExitSlopeTextBox As TextBox
    Friend WithEvents DetailLabel12 As Label
    Public WithEvents FreezeEntryYTextBox As TextBox
    Friend WithEvents DetailLabel6 As Label
    Public WithEvents FreezeExitTypeTextBox As TextBox
    Public WithEvents EntryWidenTextBox As TextBox
    Friend WithEvents DetailLabel7 As Label
    Public WithEvents FreezeEntryTypeTextBox As TextBox
    Friend WithEvents DetailLabel8 As Label
    Friend WithEvents DetailLabel9 As Label
    Public WithEvents EntryExtendTextBox As TextBox
    Public WithEvents FreezeExitXTextBox As TextBox
    Public WithEvents FreezeEntryXTextBox As TextBox
    Friend WithEvents SmallPartGroupBox As GroupBox
    Friend WithEvents RampLengthLabel As Label
    Public WithEvents RampLengthTextBox As TextBox
    Public WithEvents SmallPartCheckBox As CheckBox
    Friend WithEvents ExtraSpacingLabel As Label
    Public WithEvents SmallSpacingTextBox As TextBox
    Friend WithEvents RampWidthLabel As Label
    Public WithEvents RampWidthTextBox As TextBox
    Friend WithEvents HelpToolTip As ToolTip
    Friend WithEvents GeneralGroupBox As GroupBox
    Public WithEvents AlphaWindowCheckBox As CheckBox
    Friend WithEvents RefreshTimer As Timer
    Friend WithEvents ParameterGrid As DataGridView
    Friend WithEvents DetailLabel14 As Label
    Friend WithEvents TeamSettingsGrid As DataGridView
End Class
End Namespace
