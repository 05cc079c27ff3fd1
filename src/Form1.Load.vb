' Prepares the main form at startup. It shows a splash form, sizes the window and picks a
' localized Jet database. It then loads printer data and strings and discovers the hardware ports.
' Saved port settings from DPCU2.ini are laid over the discovered ports, the first listed printer
' or port is selected and the fixed query command table is filled. The connection string is set
' before the database-reading calls run, and the ini is matched only after FindHardwarePorts has
' built the port arrays.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim multiplier As Integer
		Dim myindex As Integer
		Dim reader As IO.StreamReader
		Dim contents As String
		Dim j As Integer
		Dim dbexists As Boolean
		Dim ParameterList() As String
		Dim mysize As System.Drawing.Size
		Dim serialPortCount As Integer
		Dim gd As Integer
		multiplier = 0
		myindex = 0
		dbexists = False

		splashform.Show()

		' DoEvents lets the splash form paint before the UI thread is blocked by the sleep.
		System.Windows.Forms.Application.DoEvents()
		Threading.Thread.Sleep(2000) 'Sleep for 2 seconds...
		CMDButton = True
		ScreenWidth = Screen.PrimaryScreen.Bounds.Size.Width
		ScreenHeight = Screen.PrimaryScreen.Bounds.Size.Height
		gd = SystemInformation.MenuFont.Size
		ListView1.View = View.Details
		ListView1.Columns.Add("Filename", 150, HorizontalAlignment.Left)
		ListView1.Columns.Add("Module ID", 80, HorizontalAlignment.Center)
		ListView1.Columns.Add("Type", 50, HorizontalAlignment.Center)
		ListView1.Columns.Add("Size (Bytes)", 100, HorizontalAlignment.Left)
		mylocale = Globalization.CultureInfo.CurrentUICulture.Name 'Determine local culture
		' And binds tighter than Or, so this means 640x480 or 800x600. Any other resolution gets a
		' centred window at three quarters size, e.g. 1920x1080 gives 1440x810, which also becomes
		' the minimum size.
		If ScreenWidth = 640 And ScreenHeight = 480 Or ScreenWidth = 800 And ScreenHeight = 600 Then 'Set form size based on screen resolution
			Me.WindowState = FormWindowState.Maximized
		Else
			Me.Width = ScreenWidth * 0.75
			Me.Height = ScreenHeight * 0.75
			mysize.Height = Me.Height
			mysize.Width = Me.Width
			Me.MinimumSize = mysize
			Me.StartPosition = FormStartPosition.CenterScreen
		End If
		' CurDir is the process working directory, so the database, help file and ini are all
		' looked up there.
		dbpath = CurDir() & "\"
		' A culture of "de-DE", for example, looks for Configurator_de-DE.mdb and falls back to
		' the en-US file when it is absent.
		dbexists = System.IO.File.Exists(dbpath & "Configurator_" & mylocale & ".mdb")
		If dbexists = True Then 'Is there a localized version of the database?
			ConfiguratorString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & "Configurator_" & mylocale & ".mdb;"
		Else
			ConfiguratorString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & "Configurator_en-US.mdb;"
		End If
		HelpProvider1.HelpNamespace = dbpath & "SOLDANEXHelp.chm"
		Read_Printer_Database() 'Initialize printer database into memory and create menus
		ReadDBStrings()
		UseStringData()
		TabControl1.SelectedTab = HostConfig
		FindInstalledPrinters() 'Create list of installed printers
		FindHardwarePorts() 'Determine installed and available serial and parallel ports
		Dim Filename As String
		' Without DPCU2.ini in the current directory (a first run) the contents are empty and
		' every port keeps its defaults.
		Filename = CurDir() & "\DPCU2.ini"
		contents = ""
		If IO.File.Exists(Filename) Then
			reader = New IO.StreamReader(Filename)
			contents = reader.ReadToEnd
			reader.Close()
		End If
		' Entries are separated by ":" and fields by ";". A serial entry is name;baud;word
		' length;control codes, and a parallel entry is name;control codes.
		INIString = contents.Split(":")
		Dim index As Integer
		Dim iniEntryCount As Integer
		Dim parallelPortCount As Integer
		iniEntryCount = INIString.GetLength(0)
		serialPortCount = SerialPortsList.GetLength(0)
		parallelPortCount = ParallelPortsList.GetLength(0)
		index = 0
		For j = 0 To serialPortCount - 1 Step 1 'Loop through the Serial Port array
			For index = 0 To iniEntryCount - 1 Step 1
				ParameterList = INIString(index).Split(";")
				' Only the ini name is upper-cased, so PortName must already be upper case to
				' match. The first matching entry wins because of Exit For. A matched serial entry
				' needs at least four fields.
				If UCase(ParameterList(0)) = SerialPortsList(j).PortName Then
					' With Option Strict Off the string fields convert implicitly to whatever
					' types these members hold.
					SerialPortsList(j).PortBaudRate = ParameterList(1)
					SerialPortsList(j).PortWordLength = ParameterList(2)
					SerialPortsList(j).PortControlCodes = ParameterList(3)
					Exit For
				End If
			Next
		Next
		index = 0
		For j = 0 To parallelPortCount - 1 Step 1 'Loop through the Parallel Port array
			For index = 0 To iniEntryCount - 1 Step 1
				ParameterList = INIString(index).Split(";")
				' A matched parallel entry needs at least two fields.
				If UCase(ParameterList(0)) = ParallelPortsList(j).PortName Then
					ParallelPortsList(j).PortControlCodes = ParameterList(1)
					Exit For
				End If
			Next
		Next
		CheckPorts()
		If PrinterListview.Items.Count > 0 Then
			PrinterListview.Items.Item(0).Selected = True
			' The first item's text plus ", Port", e.g. "COM1, Port".
			SelectedPrinterPort = PrinterListview.Items.Item(0).Text & ", Port"
			If PrinterListview.Items.Item(0).SubItems.Count < 2 Then
				' Items without subitems are bare ports, and their text is the port's name, e.g.
				' "LPT1" or "COM10".
				If UCase(Mid(PrinterListview.Items.Item(0).Text, 1, 3)) = "LPT" Then
					HostSelectedPort.Text = PrinterListview.Items.Item(0).Text
					HostSerialPortBaudRate.Visible = False
					HostSerialPortDataBits.Visible = False
					Label2.Visible = False
					Label3.Visible = False
				ElseIf UCase(Mid(PrinterListview.Items.Item(0).Text, 1, 3)) = "COM" Then
					HostSelectedPort.Text = PrinterListview.Items.Item(0).Text
					HostSerialPortBaudRate.Visible = True
					HostSerialPortDataBits.Visible = True
					Label2.Visible = True
					Label3.Visible = True
				End If
				StatusBar1.Panels(1).Text = PrinterListview.Items.Item(0).Text
			End If
			Me.ActiveControl = PrinterListview
		End If
		' Each CommandCount equals the length of its command string, e.g. "KcQQQ" is 5. The array
		' must already hold at least eight slots, and ReDim Preserve then trims it to indexes 0 to
		' 7.
		QueryCommands(0).CommandString = "v"
		QueryCommands(0).CommandCount = 1
		QueryCommands(0).ResponseCount = 25
		QueryCommands(1).CommandString = "KC"
		QueryCommands(1).CommandCount = 2
		QueryCommands(1).ResponseCount = 1000
		QueryCommands(2).CommandString = "KcQQQ"
		QueryCommands(2).CommandCount = 5
		QueryCommands(2).ResponseCount = 1000
		QueryCommands(3).CommandString = "W"
		QueryCommands(3).CommandCount = 1
		QueryCommands(3).ResponseCount = 250
		QueryCommands(4).CommandString = "E"
		QueryCommands(4).CommandCount = 1
		QueryCommands(4).ResponseCount = 25
		QueryCommands(5).CommandString = "A"
		QueryCommands(5).CommandCount = 1
		QueryCommands(5).ResponseCount = 25
		QueryCommands(6).CommandString = "a"
		QueryCommands(6).CommandCount = 1
		QueryCommands(6).ResponseCount = 25
		QueryCommands(7).CommandString = "Kn"
		QueryCommands(7).CommandCount = 2
		QueryCommands(7).ResponseCount = 25
		ReDim Preserve QueryCommands(7)
		'Turn off configuration buttons
		Button4.Enabled = False
		Button3.Enabled = True
		Panel1.Enabled = False
		labelsense = False
		Me.StartPosition = FormStartPosition.CenterScreen
		' Closing the splash last keeps it visible through all database and port loading.
		splashform.Close()
	End Sub

End Class
