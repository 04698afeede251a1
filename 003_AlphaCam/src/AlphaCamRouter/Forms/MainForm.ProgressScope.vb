Imports AlphaCam.Nesting

Namespace AlphaCamRouter.Forms

    Partial Public Class MainForm 'degiskenler
        Inherits Form

        Friend WithEvents SettingsGrid As DataGridView
        Public WithEvents Main3DPanel As Panel
        Public WithEvents Viewer3D As Microsoft.Web.WebView2.WinForms.WebView2
        Friend WithEvents Column1 As DataGridViewTextBoxColumn
        Friend WithEvents Column2 As DataGridViewTextBoxColumn
        Friend WithEvents MainTabs As TabControl
        Friend WithEvents HomeTab As TabPage
        Friend WithEvents SettingsTab As TabPage
        Friend WithEvents OptimizeTab As TabPage
        Public WithEvents MergePlatesCheck As CheckBox
        Public WithEvents CutTextBox As TextBox
        Friend WithEvents HelpViewer As WebPreviewControl
        Public WithEvents WaveCheck As CheckBox

        ''' <summary>
        ''' Pairs StartProgress, called when the scope is built, with EndProgress on Dispose.
        ''' Wrapped in a Using block, progress therefore ends even when the work throws.
        ''' </summary>
        Private NotInheritable Class ProgressScope
            Implements IDisposable

            Private ReadOnly _owner As MainForm
            Private _disposed As Boolean

            Public Sub New(owner As MainForm)
                Me._owner = owner
                Me._owner.StartProgress()
            End Sub

            Public Sub Dispose() Implements IDisposable.Dispose
                ' The flag turns a second Dispose into a no-op, so EndProgress runs at most once
                ' for each BeginProgress.
                If Not Me._disposed Then
                    _disposed = True
                    _owner.EndProgress()
                End If
            End Sub
        End Class

    End Class

End Namespace
