Imports AlphaCam.Nesting

Namespace AlphaCamRouter.Forms

    Partial Public Class MainForm 'degiskenler
        Inherits Form

        Friend WithEvents SettingsGrid As DataGridView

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
