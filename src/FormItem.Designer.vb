Partial Class FormItem
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelValue = New System.Windows.Forms.Label
        Me.TextValue = New System.Windows.Forms.TextBox
        Me.LabelAssValue = New System.Windows.Forms.Label
        Me.TextAssValue = New System.Windows.Forms.TextBox
        Me.ButOk = New System.Windows.Forms.Button
        Me.ButCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelValue
        '
        Me.LabelValue.AutoSize = True
        Me.LabelValue.Location = New System.Drawing.Point(12, 15)
        Me.LabelValue.Name = "LabelValue"
        Me.LabelValue.Text = "Value"
        '
        'TextValue
        '
        Me.TextValue.Location = New System.Drawing.Point(120, 12)
        Me.TextValue.Name = "TextValue"
        Me.TextValue.Size = New System.Drawing.Size(180, 20)
        Me.TextValue.TabIndex = 0
        '
        'LabelAssValue
        '
        Me.LabelAssValue.AutoSize = True
        Me.LabelAssValue.Location = New System.Drawing.Point(12, 45)
        Me.LabelAssValue.Name = "LabelAssValue"
        Me.LabelAssValue.Text = "Associated value"
        '
        'TextAssValue
        '
        Me.TextAssValue.Location = New System.Drawing.Point(120, 42)
        Me.TextAssValue.Name = "TextAssValue"
        Me.TextAssValue.Size = New System.Drawing.Size(180, 20)
        Me.TextAssValue.TabIndex = 1
        '
        'ButOk
        '
        Me.ButOk.Location = New System.Drawing.Point(144, 76)
        Me.ButOk.Name = "ButOk"
        Me.ButOk.Size = New System.Drawing.Size(75, 24)
        Me.ButOk.TabIndex = 2
        Me.ButOk.Text = "OK"
        '
        'ButCancel
        '
        Me.ButCancel.Location = New System.Drawing.Point(225, 76)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(75, 24)
        Me.ButCancel.TabIndex = 3
        Me.ButCancel.Text = "Cancel"
        '
        'FormItem
        '
        Me.AcceptButton = Me.ButOk
        Me.CancelButton = Me.ButCancel
        Me.ClientSize = New System.Drawing.Size(314, 112)
        Me.Controls.Add(Me.LabelValue)
        Me.Controls.Add(Me.TextValue)
        Me.Controls.Add(Me.LabelAssValue)
        Me.Controls.Add(Me.TextAssValue)
        Me.Controls.Add(Me.ButOk)
        Me.Controls.Add(Me.ButCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormItem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Item"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelValue As System.Windows.Forms.Label
    Friend WithEvents TextValue As System.Windows.Forms.TextBox
    Friend WithEvents LabelAssValue As System.Windows.Forms.Label
    Friend WithEvents TextAssValue As System.Windows.Forms.TextBox
    Friend WithEvents ButOk As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
End Class
