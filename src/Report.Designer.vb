<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Report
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
        Me.dtDari = New System.Windows.Forms.DateTimePicker()
        Me.dtHingga = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.colImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btReport = New System.Windows.Forms.Button()
        Me.btRefresh = New System.Windows.Forms.Button()
        Me.rbTglProduksi = New System.Windows.Forms.RadioButton()
        Me.rbScanning = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtDari
        '
        Me.dtDari.Location = New System.Drawing.Point(214, 18)
        Me.dtDari.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dtDari.Name = "dtDari"
        Me.dtDari.Size = New System.Drawing.Size(231, 30)
        Me.dtDari.TabIndex = 0
        '
        'dtHingga
        '
        Me.dtHingga.Location = New System.Drawing.Point(496, 18)
        Me.dtHingga.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dtHingga.Name = "dtHingga"
        Me.dtHingga.Size = New System.Drawing.Size(203, 30)
        Me.dtHingga.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(453, 23)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 25)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "s/d"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colImage})
        Me.DataGridView1.Location = New System.Drawing.Point(18, 88)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 40
        Me.DataGridView1.Size = New System.Drawing.Size(1254, 471)
        Me.DataGridView1.TabIndex = 4
        '
        'colImage
        '
        Me.colImage.DataPropertyName = "Image"
        Me.colImage.HeaderText = "Image"
        Me.colImage.Name = "Image"
        Me.colImage.ReadOnly = True
        '
        'btReport
        '
        Me.btReport.Location = New System.Drawing.Point(911, 17)
        Me.btReport.Name = "btReport"
        Me.btReport.Size = New System.Drawing.Size(180, 58)
        Me.btReport.TabIndex = 58
        Me.btReport.Text = "Save to CSV"
        Me.btReport.UseVisualStyleBackColor = True
        '
        'btRefresh
        '
        Me.btRefresh.Location = New System.Drawing.Point(725, 17)
        Me.btRefresh.Name = "btRefresh"
        Me.btRefresh.Size = New System.Drawing.Size(180, 58)
        Me.btRefresh.TabIndex = 59
        Me.btRefresh.Text = "Refresh"
        Me.btRefresh.UseVisualStyleBackColor = True
        '
        'rbTglProduksi
        '
        Me.rbTglProduksi.AutoSize = True
        Me.rbTglProduksi.Checked = True
        Me.rbTglProduksi.Location = New System.Drawing.Point(81, 18)
        Me.rbTglProduksi.Name = "rbTglProduksi"
        Me.rbTglProduksi.Size = New System.Drawing.Size(142, 29)
        Me.rbTglProduksi.TabIndex = 60
        Me.rbTglProduksi.TabStop = True
        Me.rbTglProduksi.Text = "Tgl Produksi"
        Me.rbTglProduksi.UseVisualStyleBackColor = True
        '
        'rbScanning
        '
        Me.rbScanning.AutoSize = True
        Me.rbScanning.Location = New System.Drawing.Point(81, 48)
        Me.rbScanning.Name = "rbScanning"
        Me.rbScanning.Size = New System.Drawing.Size(143, 29)
        Me.rbScanning.TabIndex = 61
        Me.rbScanning.Text = "Tgl Timbang"
        Me.rbScanning.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1097, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(175, 58)
        Me.Button1.TabIndex = 62
        Me.Button1.Text = "Show Image"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1285, 577)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.rbScanning)
        Me.Controls.Add(Me.rbTglProduksi)
        Me.Controls.Add(Me.btRefresh)
        Me.Controls.Add(Me.btReport)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtHingga)
        Me.Controls.Add(Me.dtDari)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Report"
        Me.Text = "Report"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dtDari As DateTimePicker
    Friend WithEvents dtHingga As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents btReport As Button
    Friend WithEvents btRefresh As Button
    Friend WithEvents rbScanning As RadioButton
    Friend WithEvents rbTglProduksi As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents colImage As DataGridViewImageColumn
End Class
