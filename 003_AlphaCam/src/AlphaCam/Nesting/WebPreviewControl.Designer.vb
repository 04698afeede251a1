Imports System.ComponentModel
Imports System.Windows.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Public Class WebPreviewControl
        Inherits UserControl

        Private components As System.ComponentModel.IContainer

        <DebuggerNonUserCode()>
        Protected Overrides Sub Dispose(disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        <DebuggerStepThrough()>
        Private Sub InitializeComponent()
            SuspendLayout()
            AutoScaleDimensions = New SizeF(6.0!, 13.0!)
            AutoScaleMode = AutoScaleMode.Font
            Name = StringTable.CachedString706()
            Size = New Size(1006, 666)
            ResumeLayout(False)

        End Sub
    End Class
End Namespace
