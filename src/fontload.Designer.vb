Partial Class fontload
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ClearModule As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ModuleIdent As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFont As System.Windows.Forms.Button
    Friend WithEvents StoreFont As System.Windows.Forms.Button
    Friend WithEvents TestPrintFont As System.Windows.Forms.Button
    Friend WithEvents ExitFontLoad As System.Windows.Forms.Button
    Friend WithEvents FontName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FontID As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fontload))
        Me.OpenFont = New System.Windows.Forms.Button()
        Me.ClearModule = New System.Windows.Forms.Button()
        Me.StoreFont = New System.Windows.Forms.Button()
        Me.TestPrintFont = New System.Windows.Forms.Button()
        Me.ExitFontLoad = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ModuleIdent = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FontName = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FontID = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'OpenFont
        '
        Me.OpenFont.Location = New System.Drawing.Point(16, 8)
        Me.OpenFont.Name = "OpenFont"
        Me.OpenFont.Size = New System.Drawing.Size(96, 40)
        Me.OpenFont.TabIndex = 0
        Me.OpenFont.Text = "&Open Font"
        '
        'ClearModule
        '
        Me.ClearModule.Location = New System.Drawing.Point(16, 144)
        Me.ClearModule.Name = "ClearModule"
        Me.ClearModule.Size = New System.Drawing.Size(72, 48)
        Me.ClearModule.TabIndex = 1
        Me.ClearModule.Text = "&Clear Module"
        '
        'StoreFont
        '
        Me.StoreFont.Enabled = False
        Me.StoreFont.Location = New System.Drawing.Point(128, 144)
        Me.StoreFont.Name = "StoreFont"
        Me.StoreFont.Size = New System.Drawing.Size(72, 48)
        Me.StoreFont.TabIndex = 2
        Me.StoreFont.Text = "&Send Font"
        '
        'TestPrintFont
        '
        Me.TestPrintFont.Enabled = False
        Me.TestPrintFont.Location = New System.Drawing.Point(224, 144)
        Me.TestPrintFont.Name = "TestPrintFont"
        Me.TestPrintFont.Size = New System.Drawing.Size(104, 48)
        Me.TestPrintFont.TabIndex = 3
        Me.TestPrintFont.Text = "&Test Print Font"
        '
        'ExitFontLoad
        '
        Me.ExitFontLoad.Location = New System.Drawing.Point(360, 144)
        Me.ExitFontLoad.Name = "ExitFontLoad"
        Me.ExitFontLoad.Size = New System.Drawing.Size(72, 48)
        Me.ExitFontLoad.TabIndex = 4
        Me.ExitFontLoad.Text = "E&xit"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 32)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Font File:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(128, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 16)
        Me.Label2.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 32)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Module to store in:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ModuleIdent
        '
        Me.ModuleIdent.Location = New System.Drawing.Point(120, 104)
        Me.ModuleIdent.MaxLength = 1
        Me.ModuleIdent.Name = "ModuleIdent"
        Me.ModuleIdent.Size = New System.Drawing.Size(32, 20)
        Me.ModuleIdent.TabIndex = 8
        Me.ModuleIdent.Text = "D"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(168, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 24)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "File Name to store as:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FontName
        '
        Me.FontName.Location = New System.Drawing.Point(320, 80)
        Me.FontName.MaxLength = 16
        Me.FontName.Name = "FontName"
        Me.FontName.ReadOnly = True
        Me.FontName.Size = New System.Drawing.Size(128, 20)
        Me.FontName.TabIndex = 10
        Me.FontName.Text = ""
        Me.ToolTip1.SetToolTip(Me.FontName, "Font name up to 16 characters.")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(168, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 24)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Font ID:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FontID
        '
        Me.FontID.Location = New System.Drawing.Point(320, 112)
        Me.FontID.MaxLength = 2
        Me.FontID.Name = "FontID"
        Me.FontID.Size = New System.Drawing.Size(32, 20)
        Me.FontID.TabIndex = 12
        Me.FontID.Text = "50"
        Me.ToolTip1.SetToolTip(Me.FontID, "Two Digit Font reference ID. Range 50-99, 9A-9Z, 9a-9z for scalable fonts, 100-99" & _
        "9 for bitmap fonts.")
        '
        'fontload
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 205)
        Me.Controls.Add(Me.FontID)
        Me.Controls.Add(Me.FontName)
        Me.Controls.Add(Me.ModuleIdent)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ExitFontLoad)
        Me.Controls.Add(Me.TestPrintFont)
        Me.Controls.Add(Me.StoreFont)
        Me.Controls.Add(Me.ClearModule)
        Me.Controls.Add(Me.OpenFont)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fontload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Font Send"
        Me.ResumeLayout(False)

    End Sub

End Class
