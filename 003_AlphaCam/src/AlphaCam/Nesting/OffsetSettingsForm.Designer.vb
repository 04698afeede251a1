Imports App.Strings

Namespace AlphaCam.Nesting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OffsetSettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ScaleLabel = New System.Windows.Forms.Label()
        Me.XAxisLabel = New System.Windows.Forms.Label()
        Me.YAxisLabel = New System.Windows.Forms.Label()
        Me.PositionXLabel = New System.Windows.Forms.Label()
        Me.PositionYLabel = New System.Windows.Forms.Label()
        Me.ScaleCheckBox = New System.Windows.Forms.CheckBox()
        Me.XAxisCheckBox = New System.Windows.Forms.CheckBox()
        Me.YAxisCheckBox = New System.Windows.Forms.CheckBox()
        Me.AngleLabel = New System.Windows.Forms.Label()
        Me.AngleTextBox = New System.Windows.Forms.TextBox()
        Me.ScaleOffsetTextBox = New System.Windows.Forms.TextBox()
        Me.PositionXComboBox = New System.Windows.Forms.ComboBox()
        Me.PositionYComboBox = New System.Windows.Forms.ComboBox()
        Me.XOffsetTextBox = New System.Windows.Forms.TextBox()
        Me.YOffsetTextBox = New System.Windows.Forms.TextBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ScaleLabel
        '
        Me.ScaleLabel.AutoSize = True
        Me.ScaleLabel.Location = New System.Drawing.Point(12, 15)
        Me.ScaleLabel.Name = StringTable.GetString35()
        Me.ScaleLabel.Size = New System.Drawing.Size(35, 13)
        Me.ScaleLabel.TabIndex = 0
        Me.ScaleLabel.Text = StringTable.GetString36()
        '
        'XAxisLabel
        '
        Me.XAxisLabel.AutoSize = True
        Me.XAxisLabel.Location = New System.Drawing.Point(12, 45)
        Me.XAxisLabel.Name = StringTable.GetString37()
        Me.XAxisLabel.Size = New System.Drawing.Size(44, 13)
        Me.XAxisLabel.TabIndex = 1
        Me.XAxisLabel.Text = StringTable.GetString38()
        '
        'YAxisLabel
        '
        Me.YAxisLabel.AutoSize = True
        Me.YAxisLabel.Location = New System.Drawing.Point(12, 75)
        Me.YAxisLabel.Name = StringTable.GetString39()
        Me.YAxisLabel.Size = New System.Drawing.Size(44, 13)
        Me.YAxisLabel.TabIndex = 2
        Me.YAxisLabel.Text = StringTable.GetString40()
        '
        'PositionXLabel
        '
        Me.PositionXLabel.AutoSize = True
        Me.PositionXLabel.Location = New System.Drawing.Point(12, 135)
        Me.PositionXLabel.Name = StringTable.GetString41()
        Me.PositionXLabel.Size = New System.Drawing.Size(50, 13)
        Me.PositionXLabel.TabIndex = 3
        Me.PositionXLabel.Text = StringTable.GetString42()
        '
        'PositionYLabel
        '
        Me.PositionYLabel.AutoSize = True
        Me.PositionYLabel.Location = New System.Drawing.Point(12, 165)
        Me.PositionYLabel.Name = StringTable.GetString43()
        Me.PositionYLabel.Size = New System.Drawing.Size(50, 13)
        Me.PositionYLabel.TabIndex = 4
        Me.PositionYLabel.Text = StringTable.GetString44()
        '
        'ScaleCheckBox
        '
        Me.ScaleCheckBox.AutoSize = True
        Me.ScaleCheckBox.Location = New System.Drawing.Point(92, 14)
        Me.ScaleCheckBox.Name = StringTable.GetString45()
        Me.ScaleCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.ScaleCheckBox.TabIndex = 0
        Me.ScaleCheckBox.UseVisualStyleBackColor = True
        '
        'ScaleOffsetTextBox
        '
        Me.ScaleOffsetTextBox.Location = New System.Drawing.Point(218, 12)
        Me.ScaleOffsetTextBox.Name = StringTable.GetString46()
        Me.ScaleOffsetTextBox.Size = New System.Drawing.Size(60, 20)
        Me.ScaleOffsetTextBox.TabIndex = 1
        Me.ScaleOffsetTextBox.Text = StringTable.GetString47()
        '
        'XAxisCheckBox
        '
        Me.XAxisCheckBox.AutoSize = True
        Me.XAxisCheckBox.Location = New System.Drawing.Point(92, 44)
        Me.XAxisCheckBox.Name = StringTable.GetString48()
        Me.XAxisCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.XAxisCheckBox.TabIndex = 2
        Me.XAxisCheckBox.UseVisualStyleBackColor = True
        '
        'YAxisCheckBox
        '
        Me.YAxisCheckBox.AutoSize = True
        Me.YAxisCheckBox.Location = New System.Drawing.Point(92, 74)
        Me.YAxisCheckBox.Name = StringTable.GetString49()
        Me.YAxisCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.YAxisCheckBox.TabIndex = 3
        Me.YAxisCheckBox.UseVisualStyleBackColor = True
        '
        'AngleLabel
        '
        Me.AngleLabel.AutoSize = True
        Me.AngleLabel.Location = New System.Drawing.Point(12, 105)
        Me.AngleLabel.Name = StringTable.GetString50()
        Me.AngleLabel.Size = New System.Drawing.Size(22, 13)
        Me.AngleLabel.TabIndex = 9
        Me.AngleLabel.Text = StringTable.GetString51()
        '
        'AngleTextBox
        '
        Me.AngleTextBox.Location = New System.Drawing.Point(92, 102)
        Me.AngleTextBox.Name = StringTable.GetString52()
        Me.AngleTextBox.Size = New System.Drawing.Size(60, 20)
        Me.AngleTextBox.TabIndex = 4
        Me.AngleTextBox.Text = StringTable.GetString47()
        '
        'PositionXComboBox
        '
        Me.PositionXComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PositionXComboBox.FormattingEnabled = True
        Me.PositionXComboBox.Items.AddRange(New Object() {StringTable.GetString53(), StringTable.GetString54(), StringTable.GetString55()})
        Me.PositionXComboBox.Location = New System.Drawing.Point(92, 132)
        Me.PositionXComboBox.Name = StringTable.GetString56()
        Me.PositionXComboBox.Size = New System.Drawing.Size(120, 21)
        Me.PositionXComboBox.TabIndex = 5
        '
        'PositionYComboBox
        '
        Me.PositionYComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PositionYComboBox.FormattingEnabled = True
        Me.PositionYComboBox.Items.AddRange(New Object() {StringTable.GetString57(), StringTable.GetString54(), StringTable.GetString58()})
        Me.PositionYComboBox.Location = New System.Drawing.Point(92, 162)
        Me.PositionYComboBox.Name = StringTable.GetString59()
        Me.PositionYComboBox.Size = New System.Drawing.Size(120, 21)
        Me.PositionYComboBox.TabIndex = 7
        '
        'XOffsetTextBox
        '
        Me.XOffsetTextBox.Location = New System.Drawing.Point(218, 132)
        Me.XOffsetTextBox.Name = StringTable.GetString60()
        Me.XOffsetTextBox.Size = New System.Drawing.Size(60, 20)
        Me.XOffsetTextBox.TabIndex = 6
        Me.XOffsetTextBox.Text = StringTable.GetString47()
        '
        'YOffsetTextBox
        '
        Me.YOffsetTextBox.Location = New System.Drawing.Point(218, 162)
        Me.YOffsetTextBox.Name = StringTable.GetString61()
        Me.YOffsetTextBox.Size = New System.Drawing.Size(60, 20)
        Me.YOffsetTextBox.TabIndex = 8
        Me.YOffsetTextBox.Text = StringTable.GetString47()
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(120, 189)
        Me.OkButton.Name = StringTable.GetString62()
        Me.OkButton.Size = New System.Drawing.Size(76, 23)
        Me.OkButton.TabIndex = 9
        Me.OkButton.Text = StringTable.GetString63()
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(202, 189)
        Me.CancelButton.Name = StringTable.GetString64()
        Me.CancelButton.Size = New System.Drawing.Size(76, 23)
        Me.CancelButton.TabIndex = 10
        Me.CancelButton.Text = StringTable.GetString65()
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OffsetSettingsForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(299, 219)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.YOffsetTextBox)
        Me.Controls.Add(Me.XOffsetTextBox)
        Me.Controls.Add(Me.PositionYComboBox)
        Me.Controls.Add(Me.PositionXComboBox)
        Me.Controls.Add(Me.ScaleOffsetTextBox)
        Me.Controls.Add(Me.AngleTextBox)
        Me.Controls.Add(Me.AngleLabel)
        Me.Controls.Add(Me.YAxisCheckBox)
        Me.Controls.Add(Me.XAxisCheckBox)
        Me.Controls.Add(Me.ScaleCheckBox)
        Me.Controls.Add(Me.PositionYLabel)
        Me.Controls.Add(Me.PositionXLabel)
        Me.Controls.Add(Me.YAxisLabel)
        Me.Controls.Add(Me.XAxisLabel)
        Me.Controls.Add(Me.ScaleLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = StringTable.GetString66()
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = StringTable.GetString67()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents XAxisLabel As System.Windows.Forms.Label
    Friend WithEvents YAxisLabel As System.Windows.Forms.Label
    Friend WithEvents PositionXLabel As System.Windows.Forms.Label
    Friend WithEvents PositionYLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents XAxisCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents YAxisCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AngleLabel As System.Windows.Forms.Label
    Friend WithEvents AngleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ScaleOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PositionXComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PositionYComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents XOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents YOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
End Class
End Namespace
