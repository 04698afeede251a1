Imports App.Strings

Namespace AlphaCam.Nesting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlateLayoutForm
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
        Me.anaBolum = New System.Windows.Forms.SplitContainer()
        Me._lstPlakalar = New System.Windows.Forms.ListBox()
        Me.solAlt = New System.Windows.Forms.FlowLayoutPanel()
        Me._btnYeni = New System.Windows.Forms.Button()
        Me._btnSil = New System.Windows.Forms.Button()
        Me.solBaslik = New System.Windows.Forms.Label()
        Me.sagBolum = New System.Windows.Forms.TableLayoutPanel()
        Me.alanlar = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPlakaAdi = New System.Windows.Forms.Label()
        Me._txtAd = New System.Windows.Forms.TextBox()
        Me.lblPlakaEn = New System.Windows.Forms.Label()
        Me._numEn = New System.Windows.Forms.NumericUpDown()
        Me.lblPlakaBoy = New System.Windows.Forms.Label()
        Me._numBoy = New System.Windows.Forms.NumericUpDown()
        Me._chkKucukParca = New System.Windows.Forms.CheckBox()
        Me.lblBolgeEn = New System.Windows.Forms.Label()
        Me._numBolgeEn = New System.Windows.Forms.NumericUpDown()
        Me.lblBolgeBoy = New System.Windows.Forms.Label()
        Me._numBolgeBoy = New System.Windows.Forms.NumericUpDown()
        Me.lblSoldan = New System.Windows.Forms.Label()
        Me._numBolgeX = New System.Windows.Forms.NumericUpDown()
        Me.lblAlttan = New System.Windows.Forms.Label()
        Me._numBolgeY = New System.Windows.Forms.NumericUpDown()
        Me.onizlemeKapsayici = New System.Windows.Forms.Panel()
        Me._onizleme = New System.Windows.Forms.Panel()
        Me.sagAlt = New System.Windows.Forms.FlowLayoutPanel()
        Me._btnKapat = New System.Windows.Forms.Button()
        Me._btnKaydet = New System.Windows.Forms.Button()
        CType(Me.anaBolum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.anaBolum.Panel1.SuspendLayout()
        Me.anaBolum.Panel2.SuspendLayout()
        Me.anaBolum.SuspendLayout()
        Me.solAlt.SuspendLayout()
        Me.sagBolum.SuspendLayout()
        Me.alanlar.SuspendLayout()
        CType(Me._numEn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._numBoy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._numBolgeEn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._numBolgeBoy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._numBolgeX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._numBolgeY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.onizlemeKapsayici.SuspendLayout()
        Me.sagAlt.SuspendLayout()
        Me.SuspendLayout()
        '
        'anaBolum
        '
        Me.anaBolum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.anaBolum.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.anaBolum.Location = New System.Drawing.Point(0, 0)
        Me.anaBolum.Name = StringTable.GetString195()
        '
        'anaBolum.Panel1
        '
        Me.anaBolum.Panel1.Controls.Add(Me._lstPlakalar)
        Me.anaBolum.Panel1.Controls.Add(Me.solAlt)
        Me.anaBolum.Panel1.Controls.Add(Me.solBaslik)
        Me.anaBolum.Panel1.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        '
        'anaBolum.Panel2
        '
        Me.anaBolum.Panel2.Controls.Add(Me.sagBolum)
        Me.anaBolum.Size = New System.Drawing.Size(884, 651)
        Me.anaBolum.SplitterDistance = 250
        Me.anaBolum.TabIndex = 0
        '
        '_lstPlakalar
        '
        Me._lstPlakalar.Dock = System.Windows.Forms.DockStyle.Fill
        Me._lstPlakalar.FormattingEnabled = True
        Me._lstPlakalar.IntegralHeight = False
        Me._lstPlakalar.ItemHeight = 15
        Me._lstPlakalar.Location = New System.Drawing.Point(12, 34)
        Me._lstPlakalar.Name = StringTable.GetString196()
        Me._lstPlakalar.Size = New System.Drawing.Size(226, 571)
        Me._lstPlakalar.TabIndex = 1
        '
        'solAlt
        '
        Me.solAlt.Controls.Add(Me._btnYeni)
        Me.solAlt.Controls.Add(Me._btnSil)
        Me.solAlt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.solAlt.Location = New System.Drawing.Point(12, 605)
        Me.solAlt.Name = StringTable.GetString197()
        Me.solAlt.Padding = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.solAlt.Size = New System.Drawing.Size(226, 46)
        Me.solAlt.TabIndex = 2
        '
        '_btnYeni
        '
        Me._btnYeni.Location = New System.Drawing.Point(11, 11)
        Me._btnYeni.Name = StringTable.GetString198()
        Me._btnYeni.Size = New System.Drawing.Size(96, 27)
        Me._btnYeni.TabIndex = 0
        Me._btnYeni.Text = StringTable.GetString199()
        Me._btnYeni.UseVisualStyleBackColor = True
        '
        '_btnSil
        '
        Me._btnSil.Location = New System.Drawing.Point(113, 11)
        Me._btnSil.Name = StringTable.GetString200()
        Me._btnSil.Size = New System.Drawing.Size(96, 27)
        Me._btnSil.TabIndex = 1
        Me._btnSil.Text = StringTable.GetString201()
        Me._btnSil.UseVisualStyleBackColor = True
        '
        'solBaslik
        '
        Me.solBaslik.Dock = System.Windows.Forms.DockStyle.Top
        Me.solBaslik.Font = New System.Drawing.Font(StringTable.GetString202(), 9.0!, System.Drawing.FontStyle.Bold)
        Me.solBaslik.Location = New System.Drawing.Point(12, 0)
        Me.solBaslik.Name = StringTable.GetString203()
        Me.solBaslik.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.solBaslik.Size = New System.Drawing.Size(226, 34)
        Me.solBaslik.TabIndex = 0
        Me.solBaslik.Text = StringTable.GetString204()
        Me.solBaslik.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sagBolum
        '
        Me.sagBolum.ColumnCount = 1
        Me.sagBolum.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.sagBolum.Controls.Add(Me.alanlar, 0, 0)
        Me.sagBolum.Controls.Add(Me.onizlemeKapsayici, 0, 1)
        Me.sagBolum.Controls.Add(Me.sagAlt, 0, 2)
        Me.sagBolum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sagBolum.Location = New System.Drawing.Point(0, 0)
        Me.sagBolum.Name = StringTable.GetString205()
        Me.sagBolum.Padding = New System.Windows.Forms.Padding(12)
        Me.sagBolum.RowCount = 3
        Me.sagBolum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 205.0!))
        Me.sagBolum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.sagBolum.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.sagBolum.Size = New System.Drawing.Size(630, 651)
        Me.sagBolum.TabIndex = 0
        '
        'alanlar
        '
        Me.alanlar.ColumnCount = 4
        Me.alanlar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.alanlar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.alanlar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.alanlar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.alanlar.Controls.Add(Me.lblPlakaAdi, 0, 0)
        Me.alanlar.Controls.Add(Me._txtAd, 1, 0)
        Me.alanlar.Controls.Add(Me.lblPlakaEn, 0, 1)
        Me.alanlar.Controls.Add(Me._numEn, 1, 1)
        Me.alanlar.Controls.Add(Me.lblPlakaBoy, 2, 1)
        Me.alanlar.Controls.Add(Me._numBoy, 3, 1)
        Me.alanlar.Controls.Add(Me._chkKucukParca, 0, 2)
        Me.alanlar.Controls.Add(Me.lblBolgeEn, 0, 3)
        Me.alanlar.Controls.Add(Me._numBolgeEn, 1, 3)
        Me.alanlar.Controls.Add(Me.lblBolgeBoy, 2, 3)
        Me.alanlar.Controls.Add(Me._numBolgeBoy, 3, 3)
        Me.alanlar.Controls.Add(Me.lblSoldan, 0, 4)
        Me.alanlar.Controls.Add(Me._numBolgeX, 1, 4)
        Me.alanlar.Controls.Add(Me.lblAlttan, 2, 4)
        Me.alanlar.Controls.Add(Me._numBolgeY, 3, 4)
        Me.alanlar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.alanlar.Location = New System.Drawing.Point(15, 15)
        Me.alanlar.Name = StringTable.GetString206()
        Me.alanlar.RowCount = 5
        Me.alanlar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.alanlar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.alanlar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.alanlar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.alanlar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.alanlar.Size = New System.Drawing.Size(600, 199)
        Me.alanlar.TabIndex = 0
        '
        'lblPlakaAdi
        '
        Me.lblPlakaAdi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPlakaAdi.Location = New System.Drawing.Point(3, 0)
        Me.lblPlakaAdi.Name = StringTable.GetString207()
        Me.lblPlakaAdi.Size = New System.Drawing.Size(136, 39)
        Me.lblPlakaAdi.TabIndex = 0
        Me.lblPlakaAdi.Text = StringTable.GetString208()
        Me.lblPlakaAdi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_txtAd
        '
        Me.alanlar.SetColumnSpan(Me._txtAd, 3)
        Me._txtAd.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtAd.Location = New System.Drawing.Point(145, 3)
        Me._txtAd.Name = StringTable.GetString209()
        Me._txtAd.Size = New System.Drawing.Size(452, 23)
        Me._txtAd.TabIndex = 1
        '
        'lblPlakaEn
        '
        Me.lblPlakaEn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPlakaEn.Location = New System.Drawing.Point(3, 39)
        Me.lblPlakaEn.Name = StringTable.GetString210()
        Me.lblPlakaEn.Size = New System.Drawing.Size(136, 39)
        Me.lblPlakaEn.TabIndex = 2
        Me.lblPlakaEn.Text = StringTable.GetString211()
        Me.lblPlakaEn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_numEn
        '
        Me._numEn.DecimalPlaces = 1
        Me._numEn.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numEn.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me._numEn.Location = New System.Drawing.Point(145, 42)
        Me._numEn.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me._numEn.Name = StringTable.GetString212()
        Me._numEn.Size = New System.Drawing.Size(152, 23)
        Me._numEn.TabIndex = 3
        Me._numEn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._numEn.ThousandsSeparator = True
        Me._numEn.Value = New Decimal(New Integer() {2100, 0, 0, 0})
        '
        'lblPlakaBoy
        '
        Me.lblPlakaBoy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPlakaBoy.Location = New System.Drawing.Point(303, 39)
        Me.lblPlakaBoy.Name = StringTable.GetString213()
        Me.lblPlakaBoy.Size = New System.Drawing.Size(136, 39)
        Me.lblPlakaBoy.TabIndex = 4
        Me.lblPlakaBoy.Text = StringTable.GetString214()
        Me.lblPlakaBoy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_numBoy
        '
        Me._numBoy.DecimalPlaces = 1
        Me._numBoy.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numBoy.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me._numBoy.Location = New System.Drawing.Point(445, 42)
        Me._numBoy.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me._numBoy.Name = StringTable.GetString215()
        Me._numBoy.Size = New System.Drawing.Size(152, 23)
        Me._numBoy.TabIndex = 5
        Me._numBoy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._numBoy.ThousandsSeparator = True
        Me._numBoy.Value = New Decimal(New Integer() {2800, 0, 0, 0})
        '
        '_chkKucukParca
        '
        Me._chkKucukParca.AutoSize = True
        Me.alanlar.SetColumnSpan(Me._chkKucukParca, 4)
        Me._chkKucukParca.Dock = System.Windows.Forms.DockStyle.Fill
        Me._chkKucukParca.Location = New System.Drawing.Point(3, 81)
        Me._chkKucukParca.Name = StringTable.GetString216()
        Me._chkKucukParca.Size = New System.Drawing.Size(594, 33)
        Me._chkKucukParca.TabIndex = 6
        Me._chkKucukParca.Text = StringTable.GetString217()
        Me._chkKucukParca.UseVisualStyleBackColor = True
        '
        'lblBolgeEn
        '
        Me.lblBolgeEn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBolgeEn.Location = New System.Drawing.Point(3, 117)
        Me.lblBolgeEn.Name = StringTable.GetString218()
        Me.lblBolgeEn.Size = New System.Drawing.Size(136, 39)
        Me.lblBolgeEn.TabIndex = 7
        Me.lblBolgeEn.Text = StringTable.GetString219()
        Me.lblBolgeEn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_numBolgeEn
        '
        Me._numBolgeEn.DecimalPlaces = 1
        Me._numBolgeEn.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numBolgeEn.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me._numBolgeEn.Location = New System.Drawing.Point(145, 120)
        Me._numBolgeEn.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me._numBolgeEn.Name = StringTable.GetString220()
        Me._numBolgeEn.Size = New System.Drawing.Size(152, 23)
        Me._numBolgeEn.TabIndex = 8
        Me._numBolgeEn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._numBolgeEn.ThousandsSeparator = True
        Me._numBolgeEn.Value = New Decimal(New Integer() {1470, 0, 0, 0})
        '
        'lblBolgeBoy
        '
        Me.lblBolgeBoy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBolgeBoy.Location = New System.Drawing.Point(303, 117)
        Me.lblBolgeBoy.Name = StringTable.GetString221()
        Me.lblBolgeBoy.Size = New System.Drawing.Size(136, 39)
        Me.lblBolgeBoy.TabIndex = 9
        Me.lblBolgeBoy.Text = StringTable.GetString222()
        Me.lblBolgeBoy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_numBolgeBoy
        '
        Me._numBolgeBoy.DecimalPlaces = 1
        Me._numBolgeBoy.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numBolgeBoy.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me._numBolgeBoy.Location = New System.Drawing.Point(445, 120)
        Me._numBolgeBoy.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me._numBolgeBoy.Name = StringTable.GetString223()
        Me._numBolgeBoy.Size = New System.Drawing.Size(152, 23)
        Me._numBolgeBoy.TabIndex = 10
        Me._numBolgeBoy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._numBolgeBoy.ThousandsSeparator = True
        Me._numBolgeBoy.Value = New Decimal(New Integer() {1960, 0, 0, 0})
        '
        'lblSoldan
        '
        Me.lblSoldan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSoldan.Location = New System.Drawing.Point(3, 156)
        Me.lblSoldan.Name = StringTable.GetString224()
        Me.lblSoldan.Size = New System.Drawing.Size(136, 43)
        Me.lblSoldan.TabIndex = 11
        Me.lblSoldan.Text = StringTable.GetString225()
        Me.lblSoldan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_numBolgeX
        '
        Me._numBolgeX.DecimalPlaces = 1
        Me._numBolgeX.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numBolgeX.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me._numBolgeX.Location = New System.Drawing.Point(145, 159)
        Me._numBolgeX.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me._numBolgeX.Name = StringTable.GetString226()
        Me._numBolgeX.Size = New System.Drawing.Size(152, 23)
        Me._numBolgeX.TabIndex = 12
        Me._numBolgeX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._numBolgeX.ThousandsSeparator = True
        Me._numBolgeX.Value = New Decimal(New Integer() {315, 0, 0, 0})
        '
        'lblAlttan
        '
        Me.lblAlttan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAlttan.Location = New System.Drawing.Point(303, 156)
        Me.lblAlttan.Name = StringTable.GetString227()
        Me.lblAlttan.Size = New System.Drawing.Size(136, 43)
        Me.lblAlttan.TabIndex = 13
        Me.lblAlttan.Text = StringTable.GetString228()
        Me.lblAlttan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_numBolgeY
        '
        Me._numBolgeY.DecimalPlaces = 1
        Me._numBolgeY.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numBolgeY.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me._numBolgeY.Location = New System.Drawing.Point(445, 159)
        Me._numBolgeY.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me._numBolgeY.Name = StringTable.GetString229()
        Me._numBolgeY.Size = New System.Drawing.Size(152, 23)
        Me._numBolgeY.TabIndex = 14
        Me._numBolgeY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._numBolgeY.ThousandsSeparator = True
        Me._numBolgeY.Value = New Decimal(New Integer() {420, 0, 0, 0})
        '
        'onizlemeKapsayici
        '
        Me.onizlemeKapsayici.Controls.Add(Me._onizleme)
        Me.onizlemeKapsayici.Dock = System.Windows.Forms.DockStyle.Fill
        Me.onizlemeKapsayici.Location = New System.Drawing.Point(15, 220)
        Me.onizlemeKapsayici.Name = StringTable.GetString230()
        Me.onizlemeKapsayici.Padding = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.onizlemeKapsayici.Size = New System.Drawing.Size(600, 368)
        Me.onizlemeKapsayici.TabIndex = 1
        '
        '_onizleme
        '
        Me._onizleme.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer))
        Me._onizleme.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._onizleme.Cursor = System.Windows.Forms.Cursors.Default
        Me._onizleme.Dock = System.Windows.Forms.DockStyle.Fill
        Me._onizleme.Location = New System.Drawing.Point(0, 8)
        Me._onizleme.Name = StringTable.GetString231()
        Me._onizleme.Size = New System.Drawing.Size(600, 352)
        Me._onizleme.TabIndex = 0
        '
        'sagAlt
        '
        Me.sagAlt.Controls.Add(Me._btnKapat)
        Me.sagAlt.Controls.Add(Me._btnKaydet)
        Me.sagAlt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sagAlt.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.sagAlt.Location = New System.Drawing.Point(15, 594)
        Me.sagAlt.Name = StringTable.GetString232()
        Me.sagAlt.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.sagAlt.Size = New System.Drawing.Size(600, 42)
        Me.sagAlt.TabIndex = 2
        '
        '_btnKapat
        '
        Me._btnKapat.Location = New System.Drawing.Point(485, 11)
        Me._btnKapat.Name = StringTable.GetString233()
        Me._btnKapat.Size = New System.Drawing.Size(112, 30)
        Me._btnKapat.TabIndex = 1
        Me._btnKapat.Text = StringTable.GetString234()
        Me._btnKapat.UseVisualStyleBackColor = True
        '
        '_btnKaydet
        '
        Me._btnKaydet.Location = New System.Drawing.Point(367, 11)
        Me._btnKaydet.Name = StringTable.GetString235()
        Me._btnKaydet.Size = New System.Drawing.Size(112, 30)
        Me._btnKaydet.TabIndex = 0
        Me._btnKaydet.Text = StringTable.GetString236()
        Me._btnKaydet.UseVisualStyleBackColor = True
        '
        'PlateLayoutForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 651)
        Me.Controls.Add(Me.anaBolum)
        Me.Font = New System.Drawing.Font(StringTable.GetString202(), 9.0!)
        Me.MinimumSize = New System.Drawing.Size(900, 610)
        Me.Name = StringTable.GetString237()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = StringTable.GetString238()
        Me.anaBolum.Panel1.ResumeLayout(False)
        Me.anaBolum.Panel2.ResumeLayout(False)
        CType(Me.anaBolum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.anaBolum.ResumeLayout(False)
        Me.solAlt.ResumeLayout(False)
        Me.sagBolum.ResumeLayout(False)
        Me.alanlar.ResumeLayout(False)
        Me.alanlar.PerformLayout()
        CType(Me._numEn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._numBoy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._numBolgeEn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._numBolgeBoy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._numBolgeX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._numBolgeY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.onizlemeKapsayici.ResumeLayout(False)
        Me.sagAlt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents anaBolum As SplitContainer
    Friend WithEvents _lstPlakalar As ListBox
    Friend WithEvents solAlt As FlowLayoutPanel
    Friend WithEvents _btnYeni As Button
    Friend WithEvents _btnSil As Button
    Friend WithEvents solBaslik As Label
    Friend WithEvents sagBolum As TableLayoutPanel
    Friend WithEvents alanlar As TableLayoutPanel
    Friend WithEvents lblPlakaAdi As Label
    Friend WithEvents _txtAd As TextBox
    Friend WithEvents lblPlakaEn As Label
    Friend WithEvents _numEn As NumericUpDown
    Friend WithEvents lblPlakaBoy As Label
    Friend WithEvents _numBoy As NumericUpDown
    Friend WithEvents _chkKucukParca As CheckBox
    Friend WithEvents lblBolgeEn As Label
    Friend WithEvents _numBolgeEn As NumericUpDown
    Friend WithEvents lblBolgeBoy As Label
    Friend WithEvents _numBolgeBoy As NumericUpDown
    Friend WithEvents lblSoldan As Label
    Friend WithEvents _numBolgeX As NumericUpDown
    Friend WithEvents lblAlttan As Label
    Friend WithEvents _numBolgeY As NumericUpDown
    Friend WithEvents onizlemeKapsayici As Panel
    Friend WithEvents _onizleme As Panel
    Friend WithEvents sagAlt As FlowLayoutPanel
    Friend WithEvents _btnKapat As Button
    Friend WithEvents _btnKaydet As Button
End Class
End Namespace
