Namespace AlphaCam.Nesting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RecordViewerForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.WebView = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.ListGrid = New System.Windows.Forms.DataGridView()
        Me.WebViewPanel = New System.Windows.Forms.Panel()
        CType(Me.WebView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebViewPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebView
        '
        Me.WebView.AllowExternalDrop = True
        Me.WebView.CreationProperties = Nothing
        Me.WebView.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView.Location = New System.Drawing.Point(0, 0)
        Me.WebView.Name = "WebView"
        Me.WebView.Size = New System.Drawing.Size(340, 426)
        Me.WebView.TabIndex = 0
        Me.WebView.ZoomFactor = 1.0R
        '
        'ListGrid
        '
        Me.ListGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ListGrid.Location = New System.Drawing.Point(12, 11)
        Me.ListGrid.Name = "ListGrid"
        Me.ListGrid.Size = New System.Drawing.Size(601, 427)
        Me.ListGrid.TabIndex = 1
        '
        'WebViewPanel
        '
        Me.WebViewPanel.Controls.Add(Me.WebView)
        Me.WebViewPanel.Location = New System.Drawing.Point(616, 12)
        Me.WebViewPanel.Name = "WebViewPanel"
        Me.WebViewPanel.Size = New System.Drawing.Size(340, 426)
        Me.WebViewPanel.TabIndex = 2
        '
        'RecordViewerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(967, 451)
        Me.Controls.Add(Me.WebViewPanel)
        Me.Controls.Add(Me.ListGrid)
        Me.Name = "RecordViewerForm"
        Me.Text = "3D İnceleme Ekranı"
        CType(Me.WebView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebViewPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents WebView As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents ListGrid As DataGridView
    Friend WithEvents WebViewPanel As Panel
End Class
End Namespace
