Partial Class ctlIPAddress
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EP As System.Windows.Forms.ErrorProvider
    Private WithEvents txtField0 As System.Windows.Forms.TextBox
    Private WithEvents txtField1 As System.Windows.Forms.TextBox
    Private WithEvents txtField2 As System.Windows.Forms.TextBox
    Private WithEvents txtField3 As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    'Do not modify the following code using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtField0 = New System.Windows.Forms.TextBox
        Me.txtField1 = New System.Windows.Forms.TextBox
        Me.txtField2 = New System.Windows.Forms.TextBox
        Me.txtField3 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.EP = New System.Windows.Forms.ErrorProvider
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtField0
        '
        Me.txtField0.AutoSize = False
        Me.txtField0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtField0.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField0.MaxLength = 3
        Me.txtField0.Name = "txtField0"
        Me.txtField0.Size = New System.Drawing.Size(24, 18)
        Me.txtField0.TabIndex = 0
        Me.txtField0.Text = "888"
        '
        'txtField1
        '
        Me.txtField1.AutoSize = False
        Me.txtField1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtField1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField1.Location = New System.Drawing.Point(28, 0)
        Me.txtField1.MaxLength = 3
        Me.txtField1.Name = "txtField1"
        Me.txtField1.Size = New System.Drawing.Size(24, 18)
        Me.txtField1.TabIndex = 1
        Me.txtField1.Text = "888"
        '
        'txtField2
        '
        Me.txtField2.AutoSize = False
        Me.txtField2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtField2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField2.Location = New System.Drawing.Point(56, 0)
        Me.txtField2.MaxLength = 3
        Me.txtField2.Name = "txtField2"
        Me.txtField2.Size = New System.Drawing.Size(24, 18)
        Me.txtField2.TabIndex = 2
        Me.txtField2.Text = "888"
        '
        'txtField3
        '
        Me.txtField3.AutoSize = False
        Me.txtField3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtField3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EP.SetIconAlignment(Me.txtField3, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtField3.Location = New System.Drawing.Point(84, 0)
        Me.txtField3.MaxLength = 3
        Me.txtField3.Name = "txtField3"
        Me.txtField3.Size = New System.Drawing.Size(24, 18)
        Me.txtField3.TabIndex = 3
        Me.txtField3.Text = "888"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(4, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.Label2, Me.txtField3, Me.Label1, Me.txtField0, Me.txtField1, Me.txtField2})
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(112, 21)
        Me.Panel1.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Window
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(80, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(4, 18)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Window
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(52, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(4, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlIPAddress
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.Name = "ctlIPAddress"
        Me.Size = New System.Drawing.Size(112, 21)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
