''' <summary>
''' Dialog that asks which factory reset to send. OK answers the level 2 reset (KF2), Yes the
''' level 3 reset (KF3) and Cancel sends nothing; Form1.FactoryReset_Click sends the command.
''' </summary>
Public Class FactoryReset
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Level2 As System.Windows.Forms.Button
    Friend WithEvents Level3 As System.Windows.Forms.Button
    Friend WithEvents CancelBtn As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Level2 = New System.Windows.Forms.Button
        Me.Level3 = New System.Windows.Forms.Button
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(384, 48)
        Me.Label1.Text = "The printer's settings return to their factory values." & vbCrLf & "Choose the level of the reset."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Level2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Level2.Location = New System.Drawing.Point(8, 64)
        Me.Level2.Name = "Level2"
        Me.Level2.Size = New System.Drawing.Size(120, 28)
        Me.Level2.Text = "Level 2 Reset"
        Me.Level3.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Level3.Location = New System.Drawing.Point(140, 64)
        Me.Level3.Name = "Level3"
        Me.Level3.Size = New System.Drawing.Size(120, 28)
        Me.Level3.Text = "Level 3 Reset"
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(272, 64)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(120, 28)
        Me.CancelBtn.Text = "Cancel"
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(400, 104)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.Level3)
        Me.Controls.Add(Me.Level2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FactoryReset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Factory Reset"
        Me.ResumeLayout(False)
    End Sub

End Class
