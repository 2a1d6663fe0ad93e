<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Config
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
        Me.txWeigher = New System.Windows.Forms.TextBox()
        Me.txScanner = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.txMinLimit = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txButton = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txTimeout = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txWeigher
        '
        Me.txWeigher.Location = New System.Drawing.Point(268, 72)
        Me.txWeigher.Margin = New System.Windows.Forms.Padding(6)
        Me.txWeigher.Name = "txWeigher"
        Me.txWeigher.Size = New System.Drawing.Size(180, 29)
        Me.txWeigher.TabIndex = 20
        Me.txWeigher.Text = "0"
        Me.txWeigher.Visible = False
        '
        'txScanner
        '
        Me.txScanner.Location = New System.Drawing.Point(268, 24)
        Me.txScanner.Margin = New System.Windows.Forms.Padding(6)
        Me.txScanner.Name = "txScanner"
        Me.txScanner.Size = New System.Drawing.Size(180, 29)
        Me.txScanner.TabIndex = 19
        Me.txScanner.Text = "0"
        Me.txScanner.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(36, 75)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 24)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "COM Weigher"
        Me.Label6.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(36, 27)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 24)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "COM Scanner"
        Me.Label5.Visible = False
        '
        'btOK
        '
        Me.btOK.Location = New System.Drawing.Point(84, 282)
        Me.btOK.Margin = New System.Windows.Forms.Padding(6)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(138, 42)
        Me.btOK.TabIndex = 21
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'txMinLimit
        '
        Me.txMinLimit.Location = New System.Drawing.Point(268, 154)
        Me.txMinLimit.Margin = New System.Windows.Forms.Padding(6)
        Me.txMinLimit.Name = "txMinLimit"
        Me.txMinLimit.Size = New System.Drawing.Size(180, 29)
        Me.txMinLimit.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 157)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 24)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Min Limit Berat"
        '
        'txButton
        '
        Me.txButton.Location = New System.Drawing.Point(268, 113)
        Me.txButton.Margin = New System.Windows.Forms.Padding(6)
        Me.txButton.Name = "txButton"
        Me.txButton.Size = New System.Drawing.Size(180, 29)
        Me.txButton.TabIndex = 25
        Me.txButton.Text = "0"
        Me.txButton.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 116)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 24)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "COM Button"
        Me.Label2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(283, 282)
        Me.Button1.Margin = New System.Windows.Forms.Padding(6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(138, 42)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "Reset DB"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txTimeout
        '
        Me.txTimeout.Location = New System.Drawing.Point(268, 200)
        Me.txTimeout.Margin = New System.Windows.Forms.Padding(6)
        Me.txTimeout.Name = "txTimeout"
        Me.txTimeout.Size = New System.Drawing.Size(180, 29)
        Me.txTimeout.TabIndex = 28
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(36, 203)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 24)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Timeout Timbangan"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(460, 203)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 24)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "x100ms"
        '
        'Config
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 369)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txTimeout)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txMinLimit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.txWeigher)
        Me.Controls.Add(Me.txScanner)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "Config"
        Me.Text = "Config"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txWeigher As System.Windows.Forms.TextBox
    Friend WithEvents txScanner As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents txMinLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txButton As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
