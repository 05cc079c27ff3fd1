Partial Class printhead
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

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1000 As System.Windows.Forms.Label
    Friend WithEvents Label900 As System.Windows.Forms.Label
    Friend WithEvents Label800 As System.Windows.Forms.Label
    Friend WithEvents Label600 As System.Windows.Forms.Label
    Friend WithEvents Label500 As System.Windows.Forms.Label
    Friend WithEvents Label400 As System.Windows.Forms.Label
    Friend WithEvents Label300 As System.Windows.Forms.Label
    Friend WithEvents Label200 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label2500 As System.Windows.Forms.Label
    Friend WithEvents Label2600 As System.Windows.Forms.Label
    Friend WithEvents Label2700 As System.Windows.Forms.Label
    Friend WithEvents Label2800 As System.Windows.Forms.Label
    Friend WithEvents Label2900 As System.Windows.Forms.Label
    Friend WithEvents Label3000 As System.Windows.Forms.Label
    Friend WithEvents Label4000 As System.Windows.Forms.Label
    Friend WithEvents Label4100 As System.Windows.Forms.Label
    Friend WithEvents Label4200 As System.Windows.Forms.Label
    Friend WithEvents Label4300 As System.Windows.Forms.Label
    Friend WithEvents Label4400 As System.Windows.Forms.Label
    Friend WithEvents Label5300 As System.Windows.Forms.Label
    Friend WithEvents Label5500 As System.Windows.Forms.Label
    Friend WithEvents Label5700 As System.Windows.Forms.Label
    Friend WithEvents Label5800 As System.Windows.Forms.Label
    Friend WithEvents Label5900 As System.Windows.Forms.Label
    Friend WithEvents Label6000 As System.Windows.Forms.Label
    Friend WithEvents Label6800 As System.Windows.Forms.Label
    Friend WithEvents Label6900 As System.Windows.Forms.Label
    Friend WithEvents Label7000 As System.Windows.Forms.Label
    Friend WithEvents Label2100 As System.Windows.Forms.Label
    Friend WithEvents Label2200 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents lblPS As System.Windows.Forms.Label
    Friend WithEvents lblSM As System.Windows.Forms.Label
    Friend WithEvents lblMX As System.Windows.Forms.Label
    Friend WithEvents lblPR As System.Windows.Forms.Label
    Friend WithEvents lblMC As System.Windows.Forms.Label
    Friend WithEvents lblMV As System.Windows.Forms.Label
    Friend WithEvents lblMT As System.Windows.Forms.Label
    Friend WithEvents lblMS As System.Windows.Forms.Label
    Friend WithEvents lblTI As System.Windows.Forms.Label
    Friend WithEvents lblMN As System.Windows.Forms.Label
    Friend WithEvents lblRN As System.Windows.Forms.Label
    Friend WithEvents lblCV As System.Windows.Forms.Label
    Friend WithEvents lblCD As System.Windows.Forms.Label
    Friend WithEvents lblCF As System.Windows.Forms.Label
    Friend WithEvents lblCK As System.Windows.Forms.Label
    Friend WithEvents lblIV As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents lblIK As System.Windows.Forms.Label
    Friend WithEvents lblNI As System.Windows.Forms.Label
    Friend WithEvents lblUN As System.Windows.Forms.Label
    Friend WithEvents lblNL As System.Windows.Forms.Label
    Friend WithEvents lblAI As System.Windows.Forms.Label
    Friend WithEvents lblLI As System.Windows.Forms.Label
    Friend WithEvents lblLR As System.Windows.Forms.Label
    Friend WithEvents lblII As System.Windows.Forms.Label
    Friend WithEvents lblIR As System.Windows.Forms.Label
    Friend WithEvents lblCR As System.Windows.Forms.Label
    Friend WithEvents lblCE As System.Windows.Forms.Label
    Friend WithEvents lblCT As System.Windows.Forms.Label
    Friend WithEvents lblCS As System.Windows.Forms.Label
    Friend WithEvents lblHS As System.Windows.Forms.Label
    Friend WithEvents lblAD As System.Windows.Forms.Label
    Friend WithEvents lblAT As System.Windows.Forms.Label
    Friend WithEvents lblHT As System.Windows.Forms.Label
    Friend WithEvents lblAH As System.Windows.Forms.Label
    Friend WithEvents lblLC As System.Windows.Forms.Label
    Friend WithEvents lblIC As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents lblLT As System.Windows.Forms.Label
    Friend WithEvents lblPT As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPD As System.Windows.Forms.Label
    Friend WithEvents lblLD As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PHRefresh As System.Windows.Forms.Button
    Friend WithEvents CommPortTimer As System.Windows.Forms.Timer
    Friend WithEvents DotCheck As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button3 As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(printhead))
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblPS = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.lblSM = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.lblMX = New System.Windows.Forms.Label
        Me.lblPR = New System.Windows.Forms.Label
        Me.lblMC = New System.Windows.Forms.Label
        Me.lblMV = New System.Windows.Forms.Label
        Me.lblMT = New System.Windows.Forms.Label
        Me.lblMS = New System.Windows.Forms.Label
        Me.lblTI = New System.Windows.Forms.Label
        Me.lblMN = New System.Windows.Forms.Label
        Me.lblRN = New System.Windows.Forms.Label
        Me.Label1000 = New System.Windows.Forms.Label
        Me.Label900 = New System.Windows.Forms.Label
        Me.Label800 = New System.Windows.Forms.Label
        Me.Label600 = New System.Windows.Forms.Label
        Me.Label500 = New System.Windows.Forms.Label
        Me.Label400 = New System.Windows.Forms.Label
        Me.Label300 = New System.Windows.Forms.Label
        Me.Label200 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblCV = New System.Windows.Forms.Label
        Me.lblCD = New System.Windows.Forms.Label
        Me.lblCF = New System.Windows.Forms.Label
        Me.lblCK = New System.Windows.Forms.Label
        Me.lblIV = New System.Windows.Forms.Label
        Me.lblID = New System.Windows.Forms.Label
        Me.lblIK = New System.Windows.Forms.Label
        Me.Label3000 = New System.Windows.Forms.Label
        Me.Label2900 = New System.Windows.Forms.Label
        Me.Label2800 = New System.Windows.Forms.Label
        Me.Label2700 = New System.Windows.Forms.Label
        Me.Label2600 = New System.Windows.Forms.Label
        Me.Label2500 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblLI = New System.Windows.Forms.Label
        Me.lblLC = New System.Windows.Forms.Label
        Me.lblLR = New System.Windows.Forms.Label
        Me.lblII = New System.Windows.Forms.Label
        Me.lblIC = New System.Windows.Forms.Label
        Me.lblIR = New System.Windows.Forms.Label
        Me.Label4400 = New System.Windows.Forms.Label
        Me.Label4300 = New System.Windows.Forms.Label
        Me.Label4200 = New System.Windows.Forms.Label
        Me.Label4100 = New System.Windows.Forms.Label
        Me.Label4000 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.lblCR = New System.Windows.Forms.Label
        Me.lblCE = New System.Windows.Forms.Label
        Me.lblCT = New System.Windows.Forms.Label
        Me.Label5500 = New System.Windows.Forms.Label
        Me.lblCS = New System.Windows.Forms.Label
        Me.Label5300 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblLD = New System.Windows.Forms.Label
        Me.lblPD = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.lblAT = New System.Windows.Forms.Label
        Me.lblHT = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label2200 = New System.Windows.Forms.Label
        Me.Label2100 = New System.Windows.Forms.Label
        Me.lblNI = New System.Windows.Forms.Label
        Me.lblUN = New System.Windows.Forms.Label
        Me.Label7000 = New System.Windows.Forms.Label
        Me.Label6900 = New System.Windows.Forms.Label
        Me.Label6800 = New System.Windows.Forms.Label
        Me.lblLT = New System.Windows.Forms.Label
        Me.lblAH = New System.Windows.Forms.Label
        Me.lblHS = New System.Windows.Forms.Label
        Me.lblAD = New System.Windows.Forms.Label
        Me.lblNL = New System.Windows.Forms.Label
        Me.lblPT = New System.Windows.Forms.Label
        Me.lblAI = New System.Windows.Forms.Label
        Me.Label6000 = New System.Windows.Forms.Label
        Me.Label5900 = New System.Windows.Forms.Label
        Me.Label5800 = New System.Windows.Forms.Label
        Me.Label5700 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintButton = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button3 = New System.Windows.Forms.Button
        Me.PHRefresh = New System.Windows.Forms.Button
        Me.CommPortTimer = New System.Windows.Forms.Timer(Me.components)
        Me.DotCheck = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(552, 488)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(48, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Close"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblPS)
        Me.GroupBox1.Controls.Add(Me.Label44)
        Me.GroupBox1.Controls.Add(Me.lblSM)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.lblMX)
        Me.GroupBox1.Controls.Add(Me.lblPR)
        Me.GroupBox1.Controls.Add(Me.lblMC)
        Me.GroupBox1.Controls.Add(Me.lblMV)
        Me.GroupBox1.Controls.Add(Me.lblMT)
        Me.GroupBox1.Controls.Add(Me.lblMS)
        Me.GroupBox1.Controls.Add(Me.lblTI)
        Me.GroupBox1.Controls.Add(Me.lblMN)
        Me.GroupBox1.Controls.Add(Me.lblRN)
        Me.GroupBox1.Controls.Add(Me.Label1000)
        Me.GroupBox1.Controls.Add(Me.Label900)
        Me.GroupBox1.Controls.Add(Me.Label800)
        Me.GroupBox1.Controls.Add(Me.Label600)
        Me.GroupBox1.Controls.Add(Me.Label500)
        Me.GroupBox1.Controls.Add(Me.Label400)
        Me.GroupBox1.Controls.Add(Me.Label300)
        Me.GroupBox1.Controls.Add(Me.Label200)
        Me.GroupBox1.Controls.Add(Me.Label100)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 288)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Manufacturer's Characteristics"
        '
        'lblPS
        '
        Me.lblPS.BackColor = System.Drawing.Color.White
        Me.lblPS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPS.Location = New System.Drawing.Point(128, 88)
        Me.lblPS.Name = "lblPS"
        Me.lblPS.Size = New System.Drawing.Size(120, 16)
        Me.lblPS.TabIndex = 23
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 88)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(64, 16)
        Me.Label44.TabIndex = 22
        Me.Label44.Text = "Printer SN"
        '
        'lblSM
        '
        Me.lblSM.BackColor = System.Drawing.Color.White
        Me.lblSM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSM.Location = New System.Drawing.Point(128, 256)
        Me.lblSM.Name = "lblSM"
        Me.lblSM.Size = New System.Drawing.Size(120, 16)
        Me.lblSM.TabIndex = 21
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 256)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(112, 16)
        Me.Label38.TabIndex = 20
        Me.Label38.Text = "Strobe Enable Mask"
        '
        'lblMX
        '
        Me.lblMX.BackColor = System.Drawing.Color.White
        Me.lblMX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMX.Location = New System.Drawing.Point(128, 232)
        Me.lblMX.Name = "lblMX"
        Me.lblMX.Size = New System.Drawing.Size(120, 16)
        Me.lblMX.TabIndex = 19
        '
        'lblPR
        '
        Me.lblPR.BackColor = System.Drawing.Color.White
        Me.lblPR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPR.Location = New System.Drawing.Point(128, 208)
        Me.lblPR.Name = "lblPR"
        Me.lblPR.Size = New System.Drawing.Size(120, 16)
        Me.lblPR.TabIndex = 18
        '
        'lblMC
        '
        Me.lblMC.BackColor = System.Drawing.Color.White
        Me.lblMC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMC.Location = New System.Drawing.Point(128, 184)
        Me.lblMC.Name = "lblMC"
        Me.lblMC.Size = New System.Drawing.Size(120, 16)
        Me.lblMC.TabIndex = 17
        '
        'lblMV
        '
        Me.lblMV.BackColor = System.Drawing.Color.White
        Me.lblMV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMV.Location = New System.Drawing.Point(128, 160)
        Me.lblMV.Name = "lblMV"
        Me.lblMV.Size = New System.Drawing.Size(120, 16)
        Me.lblMV.TabIndex = 15
        '
        'lblMT
        '
        Me.lblMT.BackColor = System.Drawing.Color.White
        Me.lblMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMT.Location = New System.Drawing.Point(128, 136)
        Me.lblMT.Name = "lblMT"
        Me.lblMT.Size = New System.Drawing.Size(120, 16)
        Me.lblMT.TabIndex = 14
        '
        'lblMS
        '
        Me.lblMS.BackColor = System.Drawing.Color.White
        Me.lblMS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMS.Location = New System.Drawing.Point(128, 112)
        Me.lblMS.Name = "lblMS"
        Me.lblMS.Size = New System.Drawing.Size(120, 16)
        Me.lblMS.TabIndex = 13
        '
        'lblTI
        '
        Me.lblTI.BackColor = System.Drawing.Color.White
        Me.lblTI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTI.Location = New System.Drawing.Point(128, 64)
        Me.lblTI.Name = "lblTI"
        Me.lblTI.Size = New System.Drawing.Size(120, 16)
        Me.lblTI.TabIndex = 12
        '
        'lblMN
        '
        Me.lblMN.BackColor = System.Drawing.Color.White
        Me.lblMN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMN.Location = New System.Drawing.Point(128, 40)
        Me.lblMN.Name = "lblMN"
        Me.lblMN.Size = New System.Drawing.Size(120, 16)
        Me.lblMN.TabIndex = 11
        '
        'lblRN
        '
        Me.lblRN.BackColor = System.Drawing.Color.White
        Me.lblRN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRN.Location = New System.Drawing.Point(128, 16)
        Me.lblRN.Name = "lblRN"
        Me.lblRN.Size = New System.Drawing.Size(120, 16)
        Me.lblRN.TabIndex = 10
        '
        'Label1000
        '
        Me.Label1000.Location = New System.Drawing.Point(8, 232)
        Me.Label1000.Name = "Label1000"
        Me.Label1000.Size = New System.Drawing.Size(120, 16)
        Me.Label1000.TabIndex = 9
        Me.Label1000.Text = "Operating Strobe Max"
        '
        'Label900
        '
        Me.Label900.Location = New System.Drawing.Point(8, 208)
        Me.Label900.Name = "Label900"
        Me.Label900.Size = New System.Drawing.Size(96, 16)
        Me.Label900.TabIndex = 8
        Me.Label900.Text = "Resistance Value"
        '
        'Label800
        '
        Me.Label800.Location = New System.Drawing.Point(8, 184)
        Me.Label800.Name = "Label800"
        Me.Label800.Size = New System.Drawing.Size(88, 16)
        Me.Label800.TabIndex = 7
        Me.Label800.Text = "Compensations"
        '
        'Label600
        '
        Me.Label600.Location = New System.Drawing.Point(8, 160)
        Me.Label600.Name = "Label600"
        Me.Label600.Size = New System.Drawing.Size(96, 16)
        Me.Label600.TabIndex = 5
        Me.Label600.Text = "Voltage Max "
        '
        'Label500
        '
        Me.Label500.Location = New System.Drawing.Point(8, 136)
        Me.Label500.Name = "Label500"
        Me.Label500.Size = New System.Drawing.Size(128, 16)
        Me.Label500.TabIndex = 4
        Me.Label500.Text = "Thermistor Reading Max "
        '
        'Label400
        '
        Me.Label400.Location = New System.Drawing.Point(8, 112)
        Me.Label400.Name = "Label400"
        Me.Label400.Size = New System.Drawing.Size(88, 16)
        Me.Label400.TabIndex = 3
        Me.Label400.Text = "Print Speed Max"
        '
        'Label300
        '
        Me.Label300.Location = New System.Drawing.Point(8, 64)
        Me.Label300.Name = "Label300"
        Me.Label300.Size = New System.Drawing.Size(80, 16)
        Me.Label300.TabIndex = 2
        Me.Label300.Text = "Printhead SN"
        '
        'Label200
        '
        Me.Label200.Location = New System.Drawing.Point(8, 40)
        Me.Label200.Name = "Label200"
        Me.Label200.Size = New System.Drawing.Size(80, 16)
        Me.Label200.TabIndex = 1
        Me.Label200.Text = "Model Number"
        '
        'Label100
        '
        Me.Label100.Location = New System.Drawing.Point(8, 16)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(96, 16)
        Me.Label100.TabIndex = 0
        Me.Label100.Text = "Revision Number"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblCV)
        Me.GroupBox2.Controls.Add(Me.lblCD)
        Me.GroupBox2.Controls.Add(Me.lblCF)
        Me.GroupBox2.Controls.Add(Me.lblCK)
        Me.GroupBox2.Controls.Add(Me.lblIV)
        Me.GroupBox2.Controls.Add(Me.lblID)
        Me.GroupBox2.Controls.Add(Me.lblIK)
        Me.GroupBox2.Controls.Add(Me.Label3000)
        Me.GroupBox2.Controls.Add(Me.Label2900)
        Me.GroupBox2.Controls.Add(Me.Label2800)
        Me.GroupBox2.Controls.Add(Me.Label2700)
        Me.GroupBox2.Controls.Add(Me.Label2600)
        Me.GroupBox2.Controls.Add(Me.Label2500)
        Me.GroupBox2.Location = New System.Drawing.Point(272, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(350, 120)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Installation Data"
        '
        'lblCV
        '
        Me.lblCV.BackColor = System.Drawing.Color.White
        Me.lblCV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCV.Location = New System.Drawing.Point(232, 96)
        Me.lblCV.Name = "lblCV"
        Me.lblCV.Size = New System.Drawing.Size(96, 16)
        Me.lblCV.TabIndex = 13
        '
        'lblCD
        '
        Me.lblCD.BackColor = System.Drawing.Color.White
        Me.lblCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCD.Location = New System.Drawing.Point(232, 72)
        Me.lblCD.Name = "lblCD"
        Me.lblCD.Size = New System.Drawing.Size(96, 16)
        Me.lblCD.TabIndex = 12
        '
        'lblCF
        '
        Me.lblCF.BackColor = System.Drawing.Color.White
        Me.lblCF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCF.Location = New System.Drawing.Point(232, 48)
        Me.lblCF.Name = "lblCF"
        Me.lblCF.Size = New System.Drawing.Size(96, 16)
        Me.lblCF.TabIndex = 11
        '
        'lblCK
        '
        Me.lblCK.BackColor = System.Drawing.Color.White
        Me.lblCK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCK.Location = New System.Drawing.Point(232, 24)
        Me.lblCK.Name = "lblCK"
        Me.lblCK.Size = New System.Drawing.Size(96, 16)
        Me.lblCK.TabIndex = 10
        '
        'lblIV
        '
        Me.lblIV.BackColor = System.Drawing.Color.White
        Me.lblIV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIV.Location = New System.Drawing.Point(120, 96)
        Me.lblIV.Name = "lblIV"
        Me.lblIV.Size = New System.Drawing.Size(96, 16)
        Me.lblIV.TabIndex = 9
        '
        'lblID
        '
        Me.lblID.BackColor = System.Drawing.Color.White
        Me.lblID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblID.Location = New System.Drawing.Point(120, 72)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(96, 16)
        Me.lblID.TabIndex = 8
        '
        'lblIK
        '
        Me.lblIK.BackColor = System.Drawing.Color.White
        Me.lblIK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIK.Location = New System.Drawing.Point(120, 24)
        Me.lblIK.Name = "lblIK"
        Me.lblIK.Size = New System.Drawing.Size(96, 16)
        Me.lblIK.TabIndex = 6
        '
        'Label3000
        '
        Me.Label3000.Location = New System.Drawing.Point(256, 8)
        Me.Label3000.Name = "Label3000"
        Me.Label3000.Size = New System.Drawing.Size(48, 16)
        Me.Label3000.TabIndex = 5
        Me.Label3000.Text = "Current"
        '
        'Label2900
        '
        Me.Label2900.Location = New System.Drawing.Point(144, 8)
        Me.Label2900.Name = "Label2900"
        Me.Label2900.Size = New System.Drawing.Size(32, 16)
        Me.Label2900.TabIndex = 4
        Me.Label2900.Text = "Initial"
        '
        'Label2800
        '
        Me.Label2800.Location = New System.Drawing.Point(8, 96)
        Me.Label2800.Name = "Label2800"
        Me.Label2800.Size = New System.Drawing.Size(96, 16)
        Me.Label2800.TabIndex = 3
        Me.Label2800.Text = "24V A/D Reading"
        '
        'Label2700
        '
        Me.Label2700.Location = New System.Drawing.Point(8, 72)
        Me.Label2700.Name = "Label2700"
        Me.Label2700.Size = New System.Drawing.Size(112, 16)
        Me.Label2700.TabIndex = 2
        Me.Label2700.Text = "Date (DD/MM/YYYY)"
        '
        'Label2600
        '
        Me.Label2600.Location = New System.Drawing.Point(8, 48)
        Me.Label2600.Name = "Label2600"
        Me.Label2600.Size = New System.Drawing.Size(96, 16)
        Me.Label2600.TabIndex = 1
        Me.Label2600.Text = "Firmware Version"
        '
        'Label2500
        '
        Me.Label2500.Location = New System.Drawing.Point(8, 24)
        Me.Label2500.Name = "Label2500"
        Me.Label2500.Size = New System.Drawing.Size(56, 16)
        Me.Label2500.TabIndex = 0
        Me.Label2500.Text = "Printer ID"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblLI)
        Me.GroupBox3.Controls.Add(Me.lblLC)
        Me.GroupBox3.Controls.Add(Me.lblLR)
        Me.GroupBox3.Controls.Add(Me.lblII)
        Me.GroupBox3.Controls.Add(Me.lblIC)
        Me.GroupBox3.Controls.Add(Me.lblIR)
        Me.GroupBox3.Controls.Add(Me.Label4400)
        Me.GroupBox3.Controls.Add(Me.Label4300)
        Me.GroupBox3.Controls.Add(Me.Label4200)
        Me.GroupBox3.Controls.Add(Me.Label4100)
        Me.GroupBox3.Controls.Add(Me.Label4000)
        Me.GroupBox3.Location = New System.Drawing.Point(272, 128)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(350, 96)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Dot Check"
        '
        'lblLI
        '
        Me.lblLI.BackColor = System.Drawing.Color.White
        Me.lblLI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLI.Location = New System.Drawing.Point(232, 72)
        Me.lblLI.Name = "lblLI"
        Me.lblLI.Size = New System.Drawing.Size(96, 16)
        Me.lblLI.TabIndex = 14
        '
        'lblLC
        '
        Me.lblLC.BackColor = System.Drawing.Color.White
        Me.lblLC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLC.Location = New System.Drawing.Point(232, 48)
        Me.lblLC.Name = "lblLC"
        Me.lblLC.Size = New System.Drawing.Size(96, 16)
        Me.lblLC.TabIndex = 13
        '
        'lblLR
        '
        Me.lblLR.BackColor = System.Drawing.Color.White
        Me.lblLR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLR.Location = New System.Drawing.Point(232, 24)
        Me.lblLR.Name = "lblLR"
        Me.lblLR.Size = New System.Drawing.Size(96, 16)
        Me.lblLR.TabIndex = 12
        '
        'lblII
        '
        Me.lblII.BackColor = System.Drawing.Color.White
        Me.lblII.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblII.Location = New System.Drawing.Point(120, 72)
        Me.lblII.Name = "lblII"
        Me.lblII.Size = New System.Drawing.Size(96, 16)
        Me.lblII.TabIndex = 10
        '
        'lblIC
        '
        Me.lblIC.BackColor = System.Drawing.Color.White
        Me.lblIC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIC.Location = New System.Drawing.Point(120, 48)
        Me.lblIC.Name = "lblIC"
        Me.lblIC.Size = New System.Drawing.Size(96, 16)
        Me.lblIC.TabIndex = 9
        '
        'lblIR
        '
        Me.lblIR.BackColor = System.Drawing.Color.White
        Me.lblIR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIR.Location = New System.Drawing.Point(120, 24)
        Me.lblIR.Name = "lblIR"
        Me.lblIR.Size = New System.Drawing.Size(96, 16)
        Me.lblIR.TabIndex = 8
        '
        'Label4400
        '
        Me.Label4400.Location = New System.Drawing.Point(264, 8)
        Me.Label4400.Name = "Label4400"
        Me.Label4400.Size = New System.Drawing.Size(32, 16)
        Me.Label4400.TabIndex = 6
        Me.Label4400.Text = "Last"
        '
        'Label4300
        '
        Me.Label4300.Location = New System.Drawing.Point(152, 8)
        Me.Label4300.Name = "Label4300"
        Me.Label4300.Size = New System.Drawing.Size(32, 16)
        Me.Label4300.TabIndex = 5
        Me.Label4300.Text = "Initial"
        '
        'Label4200
        '
        Me.Label4200.Location = New System.Drawing.Point(8, 72)
        Me.Label4200.Name = "Label4200"
        Me.Label4200.Size = New System.Drawing.Size(96, 16)
        Me.Label4200.TabIndex = 4
        Me.Label4200.Text = "Number of Inches"
        '
        'Label4100
        '
        Me.Label4100.Location = New System.Drawing.Point(8, 48)
        Me.Label4100.Name = "Label4100"
        Me.Label4100.Size = New System.Drawing.Size(80, 16)
        Me.Label4100.TabIndex = 3
        Me.Label4100.Text = "Failed dots"
        '
        'Label4000
        '
        Me.Label4000.Location = New System.Drawing.Point(8, 24)
        Me.Label4000.Name = "Label4000"
        Me.Label4000.Size = New System.Drawing.Size(88, 16)
        Me.Label4000.TabIndex = 2
        Me.Label4000.Text = "Avg Resistance"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label43)
        Me.GroupBox4.Controls.Add(Me.Label42)
        Me.GroupBox4.Controls.Add(Me.lblCR)
        Me.GroupBox4.Controls.Add(Me.lblCE)
        Me.GroupBox4.Controls.Add(Me.lblCT)
        Me.GroupBox4.Controls.Add(Me.Label5500)
        Me.GroupBox4.Controls.Add(Me.lblCS)
        Me.GroupBox4.Controls.Add(Me.Label5300)
        Me.GroupBox4.Location = New System.Drawing.Point(272, 224)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(352, 88)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Printhead Cleaning"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(200, 48)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(80, 32)
        Me.Label43.TabIndex = 15
        Me.Label43.Text = "Clean Counter Resets"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(200, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(64, 32)
        Me.Label42.TabIndex = 14
        Me.Label42.Text = "Clean Procedures"
        '
        'lblCR
        '
        Me.lblCR.BackColor = System.Drawing.Color.White
        Me.lblCR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCR.Location = New System.Drawing.Point(280, 56)
        Me.lblCR.Name = "lblCR"
        Me.lblCR.Size = New System.Drawing.Size(64, 16)
        Me.lblCR.TabIndex = 13
        '
        'lblCE
        '
        Me.lblCE.BackColor = System.Drawing.Color.White
        Me.lblCE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCE.Location = New System.Drawing.Point(280, 16)
        Me.lblCE.Name = "lblCE"
        Me.lblCE.Size = New System.Drawing.Size(64, 16)
        Me.lblCE.TabIndex = 12
        '
        'lblCT
        '
        Me.lblCT.BackColor = System.Drawing.Color.White
        Me.lblCT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCT.Location = New System.Drawing.Point(112, 56)
        Me.lblCT.Name = "lblCT"
        Me.lblCT.Size = New System.Drawing.Size(72, 16)
        Me.lblCT.TabIndex = 11
        '
        'Label5500
        '
        Me.Label5500.Location = New System.Drawing.Point(8, 56)
        Me.Label5500.Name = "Label5500"
        Me.Label5500.Size = New System.Drawing.Size(96, 16)
        Me.Label5500.TabIndex = 9
        Me.Label5500.Text = "Number of Inches"
        '
        'lblCS
        '
        Me.lblCS.BackColor = System.Drawing.Color.White
        Me.lblCS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCS.Location = New System.Drawing.Point(112, 16)
        Me.lblCS.Name = "lblCS"
        Me.lblCS.Size = New System.Drawing.Size(72, 16)
        Me.lblCS.TabIndex = 8
        '
        'Label5300
        '
        Me.Label5300.Location = New System.Drawing.Point(8, 16)
        Me.Label5300.Name = "Label5300"
        Me.Label5300.Size = New System.Drawing.Size(104, 32)
        Me.Label5300.TabIndex = 2
        Me.Label5300.Text = "Clean Schedule (Thousand Inches)"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.lblLD)
        Me.GroupBox5.Controls.Add(Me.lblPD)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.Label49)
        Me.GroupBox5.Controls.Add(Me.lblAT)
        Me.GroupBox5.Controls.Add(Me.lblHT)
        Me.GroupBox5.Controls.Add(Me.Label46)
        Me.GroupBox5.Controls.Add(Me.Label2200)
        Me.GroupBox5.Controls.Add(Me.Label2100)
        Me.GroupBox5.Controls.Add(Me.lblNI)
        Me.GroupBox5.Controls.Add(Me.lblUN)
        Me.GroupBox5.Controls.Add(Me.Label7000)
        Me.GroupBox5.Controls.Add(Me.Label6900)
        Me.GroupBox5.Controls.Add(Me.Label6800)
        Me.GroupBox5.Controls.Add(Me.lblLT)
        Me.GroupBox5.Controls.Add(Me.lblAH)
        Me.GroupBox5.Controls.Add(Me.lblHS)
        Me.GroupBox5.Controls.Add(Me.lblAD)
        Me.GroupBox5.Controls.Add(Me.lblNL)
        Me.GroupBox5.Controls.Add(Me.lblPT)
        Me.GroupBox5.Controls.Add(Me.lblAI)
        Me.GroupBox5.Controls.Add(Me.Label6000)
        Me.GroupBox5.Controls.Add(Me.Label5900)
        Me.GroupBox5.Controls.Add(Me.Label5800)
        Me.GroupBox5.Controls.Add(Me.Label5700)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 320)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(616, 160)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Operational Accumulative Totals"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(520, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "DT"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(432, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "TT"
        '
        'lblLD
        '
        Me.lblLD.BackColor = System.Drawing.Color.White
        Me.lblLD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLD.Location = New System.Drawing.Point(552, 16)
        Me.lblLD.Name = "lblLD"
        Me.lblLD.Size = New System.Drawing.Size(48, 16)
        Me.lblLD.TabIndex = 33
        '
        'lblPD
        '
        Me.lblPD.BackColor = System.Drawing.Color.White
        Me.lblPD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPD.Location = New System.Drawing.Point(192, 112)
        Me.lblPD.Name = "lblPD"
        Me.lblPD.Size = New System.Drawing.Size(120, 16)
        Me.lblPD.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 16)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Number of Printed Inches DT"
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(328, 136)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(152, 16)
        Me.Label49.TabIndex = 30
        Me.Label49.Text = "Avg Printhead Temperature"
        '
        'lblAT
        '
        Me.lblAT.BackColor = System.Drawing.Color.White
        Me.lblAT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAT.Location = New System.Drawing.Point(496, 136)
        Me.lblAT.Name = "lblAT"
        Me.lblAT.Size = New System.Drawing.Size(104, 16)
        Me.lblAT.TabIndex = 29
        '
        'lblHT
        '
        Me.lblHT.BackColor = System.Drawing.Color.White
        Me.lblHT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHT.Location = New System.Drawing.Point(496, 112)
        Me.lblHT.Name = "lblHT"
        Me.lblHT.Size = New System.Drawing.Size(104, 16)
        Me.lblHT.TabIndex = 28
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(328, 112)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(152, 16)
        Me.Label46.TabIndex = 27
        Me.Label46.Text = "Max Printhead Temperature"
        '
        'Label2200
        '
        Me.Label2200.Location = New System.Drawing.Point(8, 40)
        Me.Label2200.Name = "Label2200"
        Me.Label2200.Size = New System.Drawing.Size(120, 16)
        Me.Label2200.TabIndex = 26
        Me.Label2200.Text = "Number of Installations"
        '
        'Label2100
        '
        Me.Label2100.Location = New System.Drawing.Point(8, 16)
        Me.Label2100.Name = "Label2100"
        Me.Label2100.Size = New System.Drawing.Size(104, 16)
        Me.Label2100.TabIndex = 25
        Me.Label2100.Text = "Revision Number"
        '
        'lblNI
        '
        Me.lblNI.BackColor = System.Drawing.Color.White
        Me.lblNI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNI.Location = New System.Drawing.Point(192, 40)
        Me.lblNI.Name = "lblNI"
        Me.lblNI.Size = New System.Drawing.Size(120, 16)
        Me.lblNI.TabIndex = 24
        '
        'lblUN
        '
        Me.lblUN.BackColor = System.Drawing.Color.White
        Me.lblUN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUN.Location = New System.Drawing.Point(192, 16)
        Me.lblUN.Name = "lblUN"
        Me.lblUN.Size = New System.Drawing.Size(120, 16)
        Me.lblUN.TabIndex = 23
        '
        'Label7000
        '
        Me.Label7000.Location = New System.Drawing.Point(328, 88)
        Me.Label7000.Name = "Label7000"
        Me.Label7000.Size = New System.Drawing.Size(96, 16)
        Me.Label7000.TabIndex = 21
        Me.Label7000.Text = "Avg Heat/Label"
        '
        'Label6900
        '
        Me.Label6900.Location = New System.Drawing.Point(328, 64)
        Me.Label6900.Name = "Label6900"
        Me.Label6900.Size = New System.Drawing.Size(152, 16)
        Me.Label6900.TabIndex = 20
        Me.Label6900.Text = "Max Heat (Heat + Darkness)"
        '
        'Label6800
        '
        Me.Label6800.Location = New System.Drawing.Point(328, 16)
        Me.Label6800.Name = "Label6800"
        Me.Label6800.Size = New System.Drawing.Size(88, 16)
        Me.Label6800.TabIndex = 19
        Me.Label6800.Text = "Longest Strobe"
        '
        'lblLT
        '
        Me.lblLT.BackColor = System.Drawing.Color.White
        Me.lblLT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLT.Location = New System.Drawing.Point(464, 16)
        Me.lblLT.Name = "lblLT"
        Me.lblLT.Size = New System.Drawing.Size(48, 16)
        Me.lblLT.TabIndex = 18
        '
        'lblAH
        '
        Me.lblAH.BackColor = System.Drawing.Color.White
        Me.lblAH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAH.Location = New System.Drawing.Point(496, 88)
        Me.lblAH.Name = "lblAH"
        Me.lblAH.Size = New System.Drawing.Size(104, 16)
        Me.lblAH.TabIndex = 17
        '
        'lblHS
        '
        Me.lblHS.BackColor = System.Drawing.Color.White
        Me.lblHS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHS.Location = New System.Drawing.Point(496, 64)
        Me.lblHS.Name = "lblHS"
        Me.lblHS.Size = New System.Drawing.Size(104, 16)
        Me.lblHS.TabIndex = 16
        '
        'lblAD
        '
        Me.lblAD.BackColor = System.Drawing.Color.White
        Me.lblAD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAD.Location = New System.Drawing.Point(496, 40)
        Me.lblAD.Name = "lblAD"
        Me.lblAD.Size = New System.Drawing.Size(104, 16)
        Me.lblAD.TabIndex = 15
        '
        'lblNL
        '
        Me.lblNL.BackColor = System.Drawing.Color.White
        Me.lblNL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNL.Location = New System.Drawing.Point(192, 136)
        Me.lblNL.Name = "lblNL"
        Me.lblNL.Size = New System.Drawing.Size(120, 16)
        Me.lblNL.TabIndex = 14
        '
        'lblPT
        '
        Me.lblPT.BackColor = System.Drawing.Color.White
        Me.lblPT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPT.Location = New System.Drawing.Point(192, 88)
        Me.lblPT.Name = "lblPT"
        Me.lblPT.Size = New System.Drawing.Size(120, 16)
        Me.lblPT.TabIndex = 13
        '
        'lblAI
        '
        Me.lblAI.BackColor = System.Drawing.Color.White
        Me.lblAI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAI.Location = New System.Drawing.Point(192, 64)
        Me.lblAI.Name = "lblAI"
        Me.lblAI.Size = New System.Drawing.Size(120, 16)
        Me.lblAI.TabIndex = 12
        '
        'Label6000
        '
        Me.Label6000.Location = New System.Drawing.Point(328, 40)
        Me.Label6000.Name = "Label6000"
        Me.Label6000.Size = New System.Drawing.Size(144, 16)
        Me.Label6000.TabIndex = 8
        Me.Label6000.Text = "Label Density (Dots/Row)"
        '
        'Label5900
        '
        Me.Label5900.Location = New System.Drawing.Point(8, 136)
        Me.Label5900.Name = "Label5900"
        Me.Label5900.Size = New System.Drawing.Size(136, 16)
        Me.Label5900.TabIndex = 7
        Me.Label5900.Text = "Number of Printed Labels"
        '
        'Label5800
        '
        Me.Label5800.Location = New System.Drawing.Point(8, 88)
        Me.Label5800.Name = "Label5800"
        Me.Label5800.Size = New System.Drawing.Size(160, 16)
        Me.Label5800.TabIndex = 6
        Me.Label5800.Text = "Number of Printed Inches TT"
        '
        'Label5700
        '
        Me.Label5700.Location = New System.Drawing.Point(8, 64)
        Me.Label5700.Name = "Label5700"
        Me.Label5700.Size = New System.Drawing.Size(128, 16)
        Me.Label5700.TabIndex = 5
        Me.Label5700.Text = "Number of Inches"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(488, 488)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(48, 24)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.Button2, "Save printhead configuration to a file.")
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.RestoreDirectory = True
        '
        'PrintButton
        '
        Me.PrintButton.Location = New System.Drawing.Point(280, 488)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(56, 23)
        Me.PrintButton.TabIndex = 8
        Me.PrintButton.Text = "Print"
        Me.ToolTip1.SetToolTip(Me.PrintButton, "Prints form to the default printer.")
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(424, 488)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 24)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "Open"
        Me.ToolTip1.SetToolTip(Me.Button3, "Open a saved printhead configuration file.")
        '
        'PHRefresh
        '
        Me.PHRefresh.Location = New System.Drawing.Point(352, 488)
        Me.PHRefresh.Name = "PHRefresh"
        Me.PHRefresh.Size = New System.Drawing.Size(56, 24)
        Me.PHRefresh.TabIndex = 9
        Me.PHRefresh.Text = "Query"
        '
        'DotCheck
        '
        Me.DotCheck.Location = New System.Drawing.Point(144, 488)
        Me.DotCheck.Name = "DotCheck"
        Me.DotCheck.Size = New System.Drawing.Size(112, 24)
        Me.DotCheck.TabIndex = 10
        Me.DotCheck.Text = "Perform Dot Check"
        '
        'printhead
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 515)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.DotCheck)
        Me.Controls.Add(Me.PHRefresh)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "printhead"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IntelliSEAQ™ Information"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
