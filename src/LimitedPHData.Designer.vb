Partial Class LimitedPHData

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PrinterCleans As System.Windows.Forms.Label
    Friend WithEvents CleanCount As System.Windows.Forms.Label
    Friend WithEvents CleanInterval As System.Windows.Forms.Label
    Friend WithEvents LastClean As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PrintheadSN As System.Windows.Forms.Label
    Friend WithEvents NumberOfInches As System.Windows.Forms.Label
    Friend WithEvents LabelPHSN As System.Windows.Forms.Label
    Friend WithEvents PrinterSN As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ID As System.Windows.Forms.Label
    Friend WithEvents CD As System.Windows.Forms.Label
    Friend WithEvents CFW As System.Windows.Forms.Label
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(LimitedPHData))
		Me.Label1 = New System.Windows.Forms.Label
		Me.PrintheadSN = New System.Windows.Forms.Label
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.LastClean = New System.Windows.Forms.Label
		Me.CleanCount = New System.Windows.Forms.Label
		Me.PrinterCleans = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.CleanInterval = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.NumberOfInches = New System.Windows.Forms.Label
		Me.LabelPHSN = New System.Windows.Forms.Label
		Me.PrinterSN = New System.Windows.Forms.Label
		Me.Button1 = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.ID = New System.Windows.Forms.Label
		Me.CD = New System.Windows.Forms.Label
		Me.CFW = New System.Windows.Forms.Label
		Me.PrintButton = New System.Windows.Forms.Button
		Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(128, 16)
		Me.Label1.TabIndex = 28
		Me.Label1.Text = "Printhead Serial Number"
		'
		'PrintheadSN
		'
		Me.PrintheadSN.BackColor = System.Drawing.Color.White
		Me.PrintheadSN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PrintheadSN.Location = New System.Drawing.Point(160, 8)
		Me.PrintheadSN.Name = "PrintheadSN"
		Me.PrintheadSN.Size = New System.Drawing.Size(104, 16)
		Me.PrintheadSN.TabIndex = 29
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.LastClean)
		Me.GroupBox1.Controls.Add(Me.CleanCount)
		Me.GroupBox1.Controls.Add(Me.PrinterCleans)
		Me.GroupBox1.Controls.Add(Me.Label8)
		Me.GroupBox1.Controls.Add(Me.Label7)
		Me.GroupBox1.Controls.Add(Me.Label6)
		Me.GroupBox1.Controls.Add(Me.Label5)
		Me.GroupBox1.Controls.Add(Me.CleanInterval)
		Me.GroupBox1.Location = New System.Drawing.Point(8, 184)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(264, 120)
		Me.GroupBox1.TabIndex = 39
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Head Cleaning"
		'
		'LastClean
		'
		Me.LastClean.BackColor = System.Drawing.Color.White
		Me.LastClean.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LastClean.Location = New System.Drawing.Point(152, 96)
		Me.LastClean.Name = "LastClean"
		Me.LastClean.Size = New System.Drawing.Size(104, 16)
		Me.LastClean.TabIndex = 46
		'
		'CleanCount
		'
		Me.CleanCount.BackColor = System.Drawing.Color.White
		Me.CleanCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.CleanCount.Location = New System.Drawing.Point(152, 72)
		Me.CleanCount.Name = "CleanCount"
		Me.CleanCount.Size = New System.Drawing.Size(104, 16)
		Me.CleanCount.TabIndex = 45
		'
		'PrinterCleans
		'
		Me.PrinterCleans.BackColor = System.Drawing.Color.White
		Me.PrinterCleans.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PrinterCleans.Location = New System.Drawing.Point(152, 48)
		Me.PrinterCleans.Name = "PrinterCleans"
		Me.PrinterCleans.Size = New System.Drawing.Size(104, 16)
		Me.PrinterCleans.TabIndex = 44
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(8, 96)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(128, 16)
		Me.Label8.TabIndex = 43
		Me.Label8.Text = "Number of Inches"
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(8, 72)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(136, 16)
		Me.Label7.TabIndex = 42
		Me.Label7.Text = "Clean Counter Resets"
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(8, 48)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(128, 16)
		Me.Label6.TabIndex = 41
		Me.Label6.Text = "Clean Procedures"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(8, 16)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(104, 32)
		Me.Label5.TabIndex = 40
		Me.Label5.Text = "Clean Schedule (Thousand Inches)"
		'
		'CleanInterval
		'
		Me.CleanInterval.BackColor = System.Drawing.Color.White
		Me.CleanInterval.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.CleanInterval.Location = New System.Drawing.Point(152, 24)
		Me.CleanInterval.Name = "CleanInterval"
		Me.CleanInterval.Size = New System.Drawing.Size(104, 16)
		Me.CleanInterval.TabIndex = 39
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(8, 80)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(144, 32)
		Me.Label3.TabIndex = 41
		Me.Label3.Text = "Initial Installation Date (DD/MM/YYYY)"
		'
		'NumberOfInches
		'
		Me.NumberOfInches.BackColor = System.Drawing.Color.White
		Me.NumberOfInches.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.NumberOfInches.Location = New System.Drawing.Point(160, 56)
		Me.NumberOfInches.Name = "NumberOfInches"
		Me.NumberOfInches.Size = New System.Drawing.Size(104, 16)
		Me.NumberOfInches.TabIndex = 42
		'
		'LabelPHSN
		'
		Me.LabelPHSN.Location = New System.Drawing.Point(8, 32)
		Me.LabelPHSN.Name = "LabelPHSN"
		Me.LabelPHSN.Size = New System.Drawing.Size(128, 16)
		Me.LabelPHSN.TabIndex = 43
		Me.LabelPHSN.Text = "Printer Serial Number"
		'
		'PrinterSN
		'
		Me.PrinterSN.BackColor = System.Drawing.Color.White
		Me.PrinterSN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PrinterSN.Location = New System.Drawing.Point(160, 32)
		Me.PrinterSN.Name = "PrinterSN"
		Me.PrinterSN.Size = New System.Drawing.Size(104, 16)
		Me.PrinterSN.TabIndex = 44
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(168, 320)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(64, 24)
		Me.Button1.TabIndex = 45
		Me.Button1.Text = "Close"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(8, 136)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(152, 32)
		Me.Label4.TabIndex = 47
		Me.Label4.Text = "Current Installation Date (DD/MM/YYYY)"
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(8, 112)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(112, 16)
		Me.Label9.TabIndex = 48
		Me.Label9.Text = "Current Firmware"
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(8, 56)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(112, 16)
		Me.Label10.TabIndex = 49
		Me.Label10.Text = "Printhead Inches"
		'
		'ID
		'
		Me.ID.BackColor = System.Drawing.Color.White
		Me.ID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.ID.Location = New System.Drawing.Point(160, 80)
		Me.ID.Name = "ID"
		Me.ID.Size = New System.Drawing.Size(104, 16)
		Me.ID.TabIndex = 50
		'
		'CD
		'
		Me.CD.BackColor = System.Drawing.Color.White
		Me.CD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.CD.Location = New System.Drawing.Point(160, 144)
		Me.CD.Name = "CD"
		Me.CD.Size = New System.Drawing.Size(104, 16)
		Me.CD.TabIndex = 52
		'
		'CFW
		'
		Me.CFW.BackColor = System.Drawing.Color.White
		Me.CFW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.CFW.Location = New System.Drawing.Point(160, 112)
		Me.CFW.Name = "CFW"
		Me.CFW.Size = New System.Drawing.Size(104, 16)
		Me.CFW.TabIndex = 53
		'
		'PrintButton
		'
		Me.PrintButton.Location = New System.Drawing.Point(64, 320)
		Me.PrintButton.Name = "PrintButton"
		Me.PrintButton.Size = New System.Drawing.Size(56, 23)
		Me.PrintButton.TabIndex = 54
		Me.PrintButton.Text = "Print"
		'
		'LimitedPHData
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(280, 355)
		Me.Controls.Add(Me.PrintButton)
		Me.Controls.Add(Me.CFW)
		Me.Controls.Add(Me.CD)
		Me.Controls.Add(Me.ID)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.PrinterSN)
		Me.Controls.Add(Me.LabelPHSN)
		Me.Controls.Add(Me.NumberOfInches)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.PrintheadSN)
		Me.Controls.Add(Me.Label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "LimitedPHData"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "IntelliSEAQ™ Information"
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
