Partial Class imageload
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

    Friend WithEvents OpenImage As System.Windows.Forms.Button
    Friend WithEvents ClearModule As System.Windows.Forms.Button
    Friend WithEvents StoreImage As System.Windows.Forms.Button
    Friend WithEvents TestPrintImage As System.Windows.Forms.Button
    Friend WithEvents ExitImageLoad As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ModuleIdent As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ImageName As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(imageload))
        Me.OpenImage = New System.Windows.Forms.Button()
        Me.ClearModule = New System.Windows.Forms.Button()
        Me.StoreImage = New System.Windows.Forms.Button()
        Me.TestPrintImage = New System.Windows.Forms.Button()
        Me.ExitImageLoad = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ModuleIdent = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ImageName = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'OpenImage
        '
        Me.OpenImage.Location = New System.Drawing.Point(16, 16)
        Me.OpenImage.Name = "OpenImage"
        Me.OpenImage.Size = New System.Drawing.Size(96, 40)
        Me.OpenImage.TabIndex = 0
        Me.OpenImage.Text = "&Open Image"
        '
        'ClearModule
        '
        Me.ClearModule.Location = New System.Drawing.Point(16, 144)
        Me.ClearModule.Name = "ClearModule"
        Me.ClearModule.Size = New System.Drawing.Size(72, 48)
        Me.ClearModule.TabIndex = 1
        Me.ClearModule.Text = "&Clear Module"
        '
        'StoreImage
        '
        Me.StoreImage.Enabled = False
        Me.StoreImage.Location = New System.Drawing.Point(128, 144)
        Me.StoreImage.Name = "StoreImage"
        Me.StoreImage.Size = New System.Drawing.Size(72, 48)
        Me.StoreImage.TabIndex = 2
        Me.StoreImage.Text = "&Send Image"
        '
        'TestPrintImage
        '
        Me.TestPrintImage.Enabled = False
        Me.TestPrintImage.Location = New System.Drawing.Point(224, 144)
        Me.TestPrintImage.Name = "TestPrintImage"
        Me.TestPrintImage.Size = New System.Drawing.Size(96, 48)
        Me.TestPrintImage.TabIndex = 3
        Me.TestPrintImage.Text = "&Test Print Image"
        '
        'ExitImageLoad
        '
        Me.ExitImageLoad.Location = New System.Drawing.Point(352, 144)
        Me.ExitImageLoad.Name = "ExitImageLoad"
        Me.ExitImageLoad.Size = New System.Drawing.Size(72, 48)
        Me.ExitImageLoad.TabIndex = 4
        Me.ExitImageLoad.Text = "E&xit"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 32)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Image File:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(128, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 16)
        Me.Label2.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 32)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Module to store in:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ModuleIdent
        '
        Me.ModuleIdent.Location = New System.Drawing.Point(120, 112)
        Me.ModuleIdent.MaxLength = 1
        Me.ModuleIdent.Name = "ModuleIdent"
        Me.ModuleIdent.Size = New System.Drawing.Size(32, 20)
        Me.ModuleIdent.TabIndex = 8
        Me.ModuleIdent.Text = "D"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(168, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 32)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "File Name to store as:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageName
        '
        Me.ImageName.Location = New System.Drawing.Point(320, 112)
        Me.ImageName.MaxLength = 16
        Me.ImageName.Name = "ImageName"
        Me.ImageName.Size = New System.Drawing.Size(128, 20)
        Me.ImageName.TabIndex = 10
        Me.ImageName.Text = ""
        '
        'imageload
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 205)
        Me.Controls.Add(Me.ImageName)
        Me.Controls.Add(Me.ModuleIdent)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ExitImageLoad)
        Me.Controls.Add(Me.TestPrintImage)
        Me.Controls.Add(Me.StoreImage)
        Me.Controls.Add(Me.ClearModule)
        Me.Controls.Add(Me.OpenImage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "imageload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image Send"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
