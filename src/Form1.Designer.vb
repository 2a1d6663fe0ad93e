<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txMinLimit = New System.Windows.Forms.TextBox()
        Me.lbShift = New System.Windows.Forms.Label()
        Me.btConfig = New System.Windows.Forms.Button()
        Me.btReport = New System.Windows.Forms.Button()
        Me.btShift = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Min Limit Berat"
        '
        'txMinLimit
        '
        Me.txMinLimit.Location = New System.Drawing.Point(220, 24)
        Me.txMinLimit.Name = "txMinLimit"
        Me.txMinLimit.ReadOnly = True
        Me.txMinLimit.Size = New System.Drawing.Size(180, 29)
        Me.txMinLimit.TabIndex = 1
        '
        'lbShift
        '
        Me.lbShift.AutoSize = True
        Me.lbShift.Location = New System.Drawing.Point(36, 75)
        Me.lbShift.Name = "lbShift"
        Me.lbShift.Size = New System.Drawing.Size(66, 24)
        Me.lbShift.TabIndex = 2
        Me.lbShift.Text = "Shift -"
        '
        'btConfig
        '
        Me.btConfig.Location = New System.Drawing.Point(36, 130)
        Me.btConfig.Name = "btConfig"
        Me.btConfig.Size = New System.Drawing.Size(138, 42)
        Me.btConfig.TabIndex = 3
        Me.btConfig.Text = "Config"
        Me.btConfig.UseVisualStyleBackColor = True
        '
        'btReport
        '
        Me.btReport.Location = New System.Drawing.Point(186, 130)
        Me.btReport.Name = "btReport"
        Me.btReport.Size = New System.Drawing.Size(138, 42)
        Me.btReport.TabIndex = 4
        Me.btReport.Text = "Report"
        Me.btReport.UseVisualStyleBackColor = True
        '
        'btShift
        '
        Me.btShift.Location = New System.Drawing.Point(336, 130)
        Me.btShift.Name = "btShift"
        Me.btShift.Size = New System.Drawing.Size(138, 42)
        Me.btShift.TabIndex = 5
        Me.btShift.Text = "Shift"
        Me.btShift.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(510, 200)
        Me.Controls.Add(Me.btShift)
        Me.Controls.Add(Me.btReport)
        Me.Controls.Add(Me.btConfig)
        Me.Controls.Add(Me.lbShift)
        Me.Controls.Add(Me.txMinLimit)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "Form1"
        Me.Text = "GalroRa"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txMinLimit As System.Windows.Forms.TextBox
    Friend WithEvents lbShift As System.Windows.Forms.Label
    Friend WithEvents btConfig As System.Windows.Forms.Button
    Friend WithEvents btReport As System.Windows.Forms.Button
    Friend WithEvents btShift As System.Windows.Forms.Button
End Class
