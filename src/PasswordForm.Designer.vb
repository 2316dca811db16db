<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PinBox = New System.Windows.Forms.TextBox()
        Me.OKBut = New System.Windows.Forms.Button()
        Me.CancelBut = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(236, 24)
        Me.Label2.Text = "Pin"
        '
        'PinBox
        '
        Me.PinBox.Location = New System.Drawing.Point(16, 40)
        Me.PinBox.Name = "PinBox"
        Me.PinBox.PasswordChar = "*"c
        Me.PinBox.Size = New System.Drawing.Size(228, 20)
        Me.PinBox.TabIndex = 0
        '
        'OKBut
        '
        Me.OKBut.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBut.Location = New System.Drawing.Point(88, 72)
        Me.OKBut.Name = "OKBut"
        Me.OKBut.Size = New System.Drawing.Size(75, 28)
        Me.OKBut.TabIndex = 1
        Me.OKBut.Text = "OK"
        '
        'CancelBut
        '
        Me.CancelBut.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBut.Location = New System.Drawing.Point(169, 72)
        Me.CancelBut.Name = "CancelBut"
        Me.CancelBut.Size = New System.Drawing.Size(75, 28)
        Me.CancelBut.TabIndex = 2
        Me.CancelBut.Text = "Cancel"
        '
        'PasswordForm
        '
        Me.AcceptButton = Me.OKBut
        Me.CancelButton = Me.CancelBut
        Me.ClientSize = New System.Drawing.Size(260, 112)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PinBox)
        Me.Controls.Add(Me.OKBut)
        Me.Controls.Add(Me.CancelBut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PasswordForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pin"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PinBox As System.Windows.Forms.TextBox
    Friend WithEvents OKBut As System.Windows.Forms.Button
    Friend WithEvents CancelBut As System.Windows.Forms.Button
End Class
