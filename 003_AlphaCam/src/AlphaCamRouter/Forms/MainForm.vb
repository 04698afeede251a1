' Holds the state and control references of a Windows Forms main window. Private fields track
' importing, editing, row dragging, zoom, paging, exit prompting and save timing. Friend
' WithEvents fields reference the text boxes, combo boxes, check boxes, grids, tabs, a timer and a
' WebView2 viewer for plate, panel, hinge, handle, order and CSV settings. The class is Partial,
' so these members merge with every other Partial declaration of MainForm into one Form subclass,
' and the DesignerGenerated attribute marks it as managed by the Windows Forms designer.
Imports AlphaCAMRouter
Imports System.IO.Compression

Namespace AlphaCamRouter.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Global prefix makes the AlphaCam.Nesting types resolve from the root namespace, so a
    ''' nested AlphaCam name inside AlphaCamRouter cannot shadow them.
    ''' </summary>
    Private _processingView As Global.AlphaCam.Nesting.CutPlanPanel
    ''' <summary>
    ''' Because the field is ReadOnly, only a constructor or this declaration can assign it, and
    ''' after construction the directory path stays fixed for the form's lifetime.
    ''' </summary>
    Private ReadOnly _appDirectory As String
    Private _alphaCamApp As AlphaCAMRouter.App
    Private _importOptions As Global.AlphaCam.Nesting.RowReader.CutOptimizer

    ''' <summary>
    ''' These are instance fields with no initializers, so each starts at False or 0 until assigned.
    ''' An index of 0 is indistinguishable from a real first row unless other code sets a different
    ''' starting value.
    ''' </summary>
    Private _importing As Boolean
    Private _editIndex As Integer
    Private _currentPanel As Global.AlphaCam.Nesting.FormFocusNavigator
    Private _isDirty As Boolean
    Private _dragRowIndex As Integer
    Private _dragBox As Rectangle
    Private _exitPrompted As Boolean
    Private _dragStartX As Integer
    Private _dragStartY As Integer
    ''' <summary>
    ''' Being Nullable, this stays Nothing until a time is stored, which separates "no attempt
    ''' recorded" from any actual DateTime value.
    ''' </summary>
    Private _firstAttemptTime As Nullable(Of System.DateTime)
    ''' <summary>
    ''' A plain DateTime with no initializer starts at DateTime.MinValue, so any comparison against
    ''' it before the first assignment sees a very old time.
    ''' </summary>
    Private _lastSaveTime As DateTime

    ''' <summary>
    ''' These Private compile-time constants are substituted where they are used, and no code
    ''' outside this class can refer to them.
    ''' </summary>
    Private Const SnapGridSize As Integer = 3
    Private Const DefaultAngle As Integer = 45
    Private Const DefaultTimeout As Integer = 60

    Private _zoomFactor As Single
    Private _cursorPoint As PointF
    Private _pageIndex As Integer
    Private _columnIndex As Integer

    Private Const ParamActionColumnKey As String = "colParamAction"
    Private Const AppTitle As String = "Alphacam Figür"

    Private _infoRowIndex As Integer

    ''' <summary>
    ''' These controls are declared Private without WithEvents, so no Handles clause can bind to
    ''' them, and any event wiring must use AddHandler.
    ''' </summary>
    Private _browseButton As System.Windows.Forms.Button
    Private _cancelButton As System.Windows.Forms.Button
    Private _applyButton As System.Windows.Forms.Button
    Private _pathTextBox As System.Windows.Forms.TextBox
    Private _lengthBox As System.Windows.Forms.TextBox
    Private _thicknessBox As System.Windows.Forms.TextBox
    Private _quantityBox As System.Windows.Forms.TextBox
    Private _sideEdgeBox As System.Windows.Forms.TextBox
    Private _topEdgeBox As System.Windows.Forms.TextBox
    Private _bottomEdgeBox As System.Windows.Forms.TextBox
    Private _spaceAboveBox As System.Windows.Forms.TextBox
    Private _spaceBelowBox As System.Windows.Forms.TextBox
    Private _partEdgeBox As System.Windows.Forms.TextBox
    Private _panelEdgeBox As System.Windows.Forms.TextBox

    ''' <summary>
    ''' IContainer is IDisposable, and disposing a Container disposes every component added to it,
    ''' which ties component cleanup to this one field.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these as WithEvents lets Handles clauses bind event handlers to them. Assigning a
    ''' new control to one of these fields unhooks the handlers from the old instance and hooks them
    ''' to the new one. Friend scope exposes them to the whole assembly.
    ''' </summary>
    Friend WithEvents PanelQuantityBox As System.Windows.Forms.TextBox
    Friend WithEvents PlateEdgeBox As System.Windows.Forms.TextBox
    Friend WithEvents PlateLengthBox As System.Windows.Forms.TextBox
    Friend WithEvents PlateThicknessBox As System.Windows.Forms.TextBox
    Friend WithEvents PartEdgeBox2 As System.Windows.Forms.TextBox
    Friend WithEvents PlateWidthBox As System.Windows.Forms.TextBox
    Friend WithEvents PanelBottomBox As System.Windows.Forms.TextBox
    Friend WithEvents PanelTopBox As System.Windows.Forms.TextBox
    Friend WithEvents PanelSideBox As System.Windows.Forms.TextBox
    Friend WithEvents HingeCountBox As System.Windows.Forms.TextBox
    Friend WithEvents HingeBottomGapBox As System.Windows.Forms.TextBox
    Friend WithEvents HingeTopGapBox As System.Windows.Forms.TextBox
    Friend WithEvents HandleLeftCheck As System.Windows.Forms.CheckBox
    Friend WithEvents HandleBottomCheck As System.Windows.Forms.CheckBox
    Friend WithEvents HandleTopCheck As System.Windows.Forms.CheckBox
    Friend WithEvents HandleDistanceBox As System.Windows.Forms.TextBox
    Friend WithEvents HandleLengthBox As System.Windows.Forms.TextBox
    Friend WithEvents HandleRightCheck As System.Windows.Forms.CheckBox
    Friend WithEvents HandleCenterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents HandleEntryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HandleMillComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HandleDrillBox As System.Windows.Forms.TextBox
    Friend WithEvents HandleEntrySpeedBox As System.Windows.Forms.TextBox
    Friend WithEvents HandleMillSpeedBox As System.Windows.Forms.TextBox
    Friend WithEvents BottomCleanComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BottomMillComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BottomHingeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BottomCleanSpeedBox As System.Windows.Forms.TextBox
    Friend WithEvents BottomMillSpeedBox As System.Windows.Forms.TextBox
    Friend WithEvents BottomHingeDrillBox As System.Windows.Forms.TextBox
    Friend WithEvents HandleClearanceBox As System.Windows.Forms.TextBox
    Friend WithEvents HandleEntryCutBox As System.Windows.Forms.TextBox
    Friend WithEvents DescriptionBox As System.Windows.Forms.TextBox
    Friend WithEvents CustomerComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LambdaBox As System.Windows.Forms.TextBox
    Friend WithEvents HandleTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CsvFileComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SetCsvSettingsPanel As System.Windows.Forms.Panel
    Friend WithEvents OrderQuantityBox As System.Windows.Forms.TextBox
    Friend WithEvents OrderLengthBox As System.Windows.Forms.TextBox
    Friend WithEvents OrderWidthBox As System.Windows.Forms.TextBox
    Friend WithEvents OrderModelNameBox As System.Windows.Forms.TextBox
    Friend WithEvents SetCsvDelimiterTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CsvFolderBox As System.Windows.Forms.TextBox
    Friend WithEvents CsvHasHeaderCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SetDetailLabel5 As System.Windows.Forms.Label
    Friend WithEvents CsvDelimiterLabel As System.Windows.Forms.Label
    Friend WithEvents SetDetailLabel3 As System.Windows.Forms.Label
    Friend WithEvents SetDetailLabel10 As Label
    Friend WithEvents SetEntryWidenTextBox As TextBox
    Friend WithEvents SetEntryExtendTextBox As TextBox
    Friend WithEvents SetRampLengthTextBox As TextBox
    Friend WithEvents ExtraGapLabel As Label
    Friend WithEvents SmallPartGapBox As TextBox
    Friend WithEvents RampWidthBox As TextBox
    ''' <summary>
    ''' A single ToolTip component can supply help text for any number of controls on the form
    ''' through its SetToolTip method.
    ''' </summary>
    Friend WithEvents SetHelpToolTip As ToolTip
    Friend WithEvents SetRefreshTimer As Timer
    ''' <summary>
    ''' Both grids are DataGridView controls, so their columns can be looked up by the column Name,
    ''' as with the ParamActionColumnKey text.
    ''' </summary>
    Friend WithEvents SetParameterGrid As DataGridView
    Friend WithEvents SetSettingsGrid As DataGridView
    Friend WithEvents SetMain3DPanel As Panel
    ''' <summary>
    ''' The WebView2 control's CoreWebView2 property is only usable after EnsureCoreWebView2Async
    ''' has completed or the Source property has triggered initialization.
    ''' </summary>
    Friend WithEvents SetViewer3D As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents SortButton As Button
    Friend WithEvents SetColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents SetColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents SetMainTabs As TabControl
    Friend WithEvents SetHomeTab As TabPage
    Friend WithEvents SetSettingsTab As TabPage
    Friend WithEvents OptimizationTabPage As TabPage
    Friend WithEvents SetHelpViewer As Global.AlphaCam.Nesting.WebPreviewControl

End Class
End Namespace
