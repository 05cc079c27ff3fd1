' Builds the form's port and printer selection lists, then sends commands to the chosen printer
' and shows its replies. CheckPorts marks each hardware port in HWPorts as in use when an
' installed printer is attached to it or a COM probe fails. It lists the free ports and then the
' installed printers, and it enables the tabs' controls. CommandQuery turns typed "<STX>" and
' "<SOH>" tokens into control characters and sends each one through the printer driver, the serial
' port or the parallel port, picked from SelectedPrinterDriver and HostSelectedPort. The replies
' are shared through PtrResponseString and ReadError. Other handlers send the clock or a
' config-label request, open owned load forms, or fill StringData from the ConfigStrings table.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Function CheckPorts()
		Dim K As Integer, J As Integer, M As Integer
		Dim ActualPort As String
		' Holds up to 101 printer port names; it is trimmed after filling.
		Dim PrinterPorts(100) As String
		Dim PortUsed(100) As String
		Dim FoundPort As Boolean = False
		Dim FoundPrinter As Boolean = False
		Dim EndInd As Integer
		Dim LastUsedPort As String
		Dim ListRow As Integer

		M = 0
		J = 0
		LastUsedPort = Me.HostSelectedPort.SelectedItem
		HostSelectedPort.Items.Clear()
		Me.PrinterList.Items.Clear()
		Me.PrinterListview.Items.Clear()

		If HWPortcount > 0 Then
			For K = 0 To InstalledPrinterList.GetLength(0) - 1
				If Len(InstalledPrinterList(K).PrinterPort) > 0 Then
					' Copies the whole port string, since it starts at 1 and takes the full
					' length.
					PrinterPorts(M) = Mid(InstalledPrinterList(K).PrinterPort, 1, Len(InstalledPrinterList(K).PrinterPort))
					M = M + 1
				End If
			Next K

			' If no printer has a port, M is 0 and this gives an empty array, so the match loop
			' below does not run.
			ReDim Preserve PrinterPorts(M - 1)

			M = 0
			Do
				ActualPort = HWPorts(M).HWPort
				' Free again unless a printer or the probe below finds it in use (also with no printers).
				HWPorts(M).InUse = False
				For K = 0 To PrinterPorts.GetLength(0) - 1
					' Only the first four characters are compared, so a printer port "LPT1:"
					' matches hardware port "LPT1".
					If ActualPort = Mid(PrinterPorts(K), 1, 4) Then
						HWPorts(M).InUse = True
						FoundPort = True
					Else
						If FoundPort = False Then HWPorts(M).InUse = False
					End If
				Next
				FoundPort = False
				M = M + 1
			Loop While M < HWPortcount

			Try ' Check for valid printer ports
				M = 0
				Do
					ActualPort = HWPorts(M).HWPort
					For K = 0 To InstalledPrinterList.GetLength(0) - 1
						If Len(InstalledPrinterList(K).PrinterPort) > 0 Then
							' Drops only the last character, so "COM3:" becomes "COM3" and must
							' equal the port exactly. This step only ever sets ValidPort to True.
							If Mid(InstalledPrinterList(K).PrinterPort, 1, Len(InstalledPrinterList(K).PrinterPort) - 1) = ActualPort Then
								InstalledPrinterList(K).ValidPort = True
							End If
						End If
					Next
					M = M + 1
				Loop While M < HWPortcount
			Catch excep As Exception
				MsgBox("Error in determining ports used by printers." & vbCrLf & excep.ToString, MsgBoxStyle.Information)
			End Try

			Try ' Check for busy port
				M = 0
				Do
					If Mid(HWPorts(M).HWPort, 1, 3) = "COM" Then
						' The text after "COM" is taken as the port number, so "COM4" probes port
						' 4. A non-numeric suffix throws, and the Catch then skips the remaining
						' probes.
						If IsPortAvailable(CType(Mid(HWPorts(M).HWPort, 4), Short)) = False Then
							HWPorts(M).InUse = True
						End If
					End If
					M = M + 1
				Loop While M < HWPortcount
			Catch excep As Exception
				MsgBox("Error in testing comm ports." & vbCrLf & excep.ToString, MsgBoxStyle.Information)
			End Try

			Try ' Add ports to list if not busy ports
				M = 0
				Do
					If HWPorts(M).InUse = False Then ' if its a valid port and not in use, then list it as a selection
						HostSelectedPort.Items.Add(HWPorts(M).HWPort)
						PrinterListview.Items.Add(HWPorts(M).HWPort)
						' ListRow counts list rows so far and is the row index used to add sub-items
						' below. Rows must be added in this order.
						ListRow = ListRow + 1
						FoundPrinter = True

					End If
					M = M + 1
				Loop While M < HWPortcount
			Catch excep As Exception
				MsgBox("Error adding port to list." & vbCrLf & excep.ToString, MsgBoxStyle.Information)
			End Try


			' Keeps the combo box from being empty when every port is busy.
			If FoundPrinter = False Then
				HostSelectedPort.Items.Add("None")
			End If

			' Restores the previous selection when it is still listed, otherwise selects the first
			' item. For example, with items "COM1" and "COM2" and a last port of "COM2", M=0 sets
			' index 0 and M=1 sets index 1 and exits.
			EndInd = HostSelectedPort.Items.Count
			For M = 0 To EndInd - 1
				If LastUsedPort <> HostSelectedPort.Items.Item(M) Then
					HostSelectedPort.SelectedIndex = 0
				Else
					HostSelectedPort.SelectedIndex = M
					Exit For
				End If
			Next M

			Me.ActiveControl = Me.PrinterListview

			K = UserFunctions.Controls.Count
			For J = 0 To K - 1
				UserFunctions.Controls(J).Enabled = True
			Next J

			K = ModulesTab.Controls.Count
			For J = 0 To K - 1
				ModulesTab.Controls(J).Enabled = True
			Next J

			K = LabelSenseTab.Controls.Count
			For J = 0 To K - 1
				LabelSenseTab.Controls(J).Enabled = True
			Next J

			GetPrinterListIndexValue()

		Else
			MsgBox("There are no usable serial or parallel ports installed. A Mirovan-ZallaDex printer driver must be installed.", MsgBoxStyle.Information)
		End If


		' This part runs even when no hardware ports exist. Printers on valid ports are listed
		' first, then the rest. ListRow must equal the current row count, because the sub-item and
		' colour go to the row just added.
		For M = 0 To InstalledPrinterList.GetLength(0) - 1
			If InstalledPrinterList(M).ValidPort = True Then
				PrinterListview.Items.Add(InstalledPrinterList(M).PrinterPort)
				PrinterListview.Items(ListRow).SubItems.Add(InstalledPrinterList(M).InstalledPrinterName)
				' Printers that are not Mirovan drivers are shown in gray.
				If InstalledPrinterList(M).IsMirovan = False Then PrinterListview.Items.Item(ListRow).BackColor = Color.LightGray
				ListRow = ListRow + 1
			End If
		Next M

		For M = 0 To InstalledPrinterList.GetLength(0) - 1
			If InstalledPrinterList(M).ValidPort = False Then
				PrinterListview.Items.Add(InstalledPrinterList(M).PrinterPort)
				PrinterListview.Items(ListRow).SubItems.Add(InstalledPrinterList(M).InstalledPrinterName)
				If InstalledPrinterList(M).IsMirovan = False Then PrinterListview.Items.Item(ListRow).BackColor = Color.LightGray
				ListRow = ListRow + 1
			End If
		Next M

	End Function

	Private Function CheckComStatus() As Boolean
		Dim CommPortNumber As Integer
		Dim responsebyte As Byte
		Dim commcheck As Boolean

		commcheck = False

		' The port number is the whole number after "COM", so "COM3" gives 3 and "COM10" gives 10.
		CommPortNumber = CType(Mid(HostSelectedPort.Text, 4), Integer)

		' Closing first releases the port if an earlier call left it open.
		m_CommPort.Close()

		Try
			' Opens at 9600 baud, 8 data bits, no parity and 1 stop bit with a 4096 buffer, only
			' to read the modem status.
			m_CommPort.Open(CommPortNumber, 9600, 8, Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, 4096)
			responsebyte = CType(m_CommPort.ModemStatus, Byte)
			m_CommPort.Close()
			' Success means the status byte equals modemcheckvalue exactly. Any exception leaves
			' the result False.
			If responsebyte = modemcheckvalue Then commcheck = True
		Catch
			MsgBox("Error communicating with Com" & CStr(CommPortNumber) & vbCrLf &
			 "Check serial connection and retry", MsgBoxStyle.Critical, DMXMsgBoxTitle)
		End Try

		m_CommPort.Close()
		Return (commcheck)
	End Function

	Private Sub TimeDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeDate.Click
		Dim month As Object
		Dim dayofmonth As Object
		Dim hourvar As Object
		Dim minutevar As Object
		Dim yearvar As Object
		Dim jdate As String
		Dim NowValue As Date
		Dim Stringtosend As String

		NowValue = Now
		' With Sunday as the first day, DatePart gives 1 to 7, so the digit sent is 0 for Sunday
		' up to 6 for Saturday. For example, Wednesday gives 4 - 1 = 3.
		jdate = CStr(DatePart(DateInterval.Weekday, NowValue) - 1)
		hourvar = Format(NowValue, "HH")
		minutevar = Format(NowValue, "mm")
		month = Format(NowValue, "MM")
		dayofmonth = Format(NowValue, "dd")
		yearvar = Year(Now)


		' Fields go in this order: weekday digit, two-digit month and day, four-digit year,
		' 24-hour hour and minute, then "000".
		Stringtosend = STX & "A" & jdate & month & dayofmonth & yearvar & hourvar & minutevar & "000"
		SendDataString(Stringtosend)
	End Sub

	Private Sub ConfigLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintConfigLabel.Click
		Dim Stringtosend As String
		Stringtosend = STX & "Z" & vbCrLf
		SendDataString(Stringtosend)
	End Sub

	Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
		' Marking the Enter key as handled keeps it out of the text box. CMDButton chooses between
		' sending parsed commands and sending the raw text.
		If e.KeyChar = Chr(13) Then
			e.Handled = True
			If CMDButton = True Then
				CommandQuery()
			Else ' send text box contents
				sendtxtboxtext()
			End If
		End If
	End Sub

	Private Sub CommandQuery()
		Dim UsedCommand As String
		Dim Commandcount As Integer
		Dim CurrentCommand As Integer
		Dim Commandword As String
		Dim stringPieces() As String

		TextBox1.Text = ""
		PtrResponseString = ""

		' Text before the first "<" is skipped because the loop starts at index 1. For example,
		' "<STX>V<SOH>#" sends STX+"V"+CR and then SOH+"#"+CR.
		stringPieces = Split(TextBox4.Text, "<")
		Commandcount = stringPieces.Length
		For CurrentCommand = 1 To Commandcount - 1
			Commandword = UCase(Mid(stringPieces(CurrentCommand), 1, 4))
			Select Case Commandword
				Case "STX>"
					UsedCommand = STX & Mid(stringPieces(CurrentCommand), 5) & vbCr
				Case "SOH>"
					UsedCommand = SOH & Mid(stringPieces(CurrentCommand), 5) & vbCr
				Case Else
					MsgBox("Command not valid.", MsgBoxStyle.Critical)
					' Leaves at once, so commands already sent stay sent and the status text is
					' not cleared.
					Exit Sub
			End Select

			' A selected driver takes priority over the port. If neither a driver nor a COM or LPT
			' port applies, nothing is sent and the cleared response skips parsing.
			If SelectedPrinterDriver <> "" Then
				PtrResponseString = ""
				TextBox1.Text = ""
				Try
					StatusBar1.Panels(0).Text = "Sending command to printer driver"
					QueryPrinterDriver(UsedCommand, 2500)
					If PtrResponseString <> "" Then StatusBar1.Panels(0).Text = "Completed sending command to printer driver"
				Catch excep As Exception
					MsgBox("Error sending command." & vbCrLf &
					"Check printer driver advanced settings ""Print directly to printer"" is checked and retry", MsgBoxStyle.Critical, DMXMsgBoxTitle)
					ReadError = True
					StatusBar1.Panels(0).Text = ""
				End Try

			ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" Then
				Try
					StatusBar1.Panels(0).Text = "Sending command to serial port"
					QueryPrinterS(UsedCommand, 1500)
					If PtrResponseString <> "" Then StatusBar1.Panels(0).Text = "Completed sending command to serial port"
				Catch excep As Exception
					MsgBox("Error sending command." & vbCrLf &
					"Check serial connection and retry", MsgBoxStyle.Critical, DMXMsgBoxTitle)
					ReadError = True
					StatusBar1.Panels(0).Text = ""
				End Try

			ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
				Try
					StatusBar1.Panels(0).Text = "Sending command to parallel port"
					QueryPrinter(UsedCommand, 4500)
					' ReadError is also checked here, so a read failure flagged during
					' QueryPrinter keeps the completion message from showing.
					If ReadError = False AndAlso PtrResponseString <> "" Then StatusBar1.Panels(0).Text = "Completed sending command to parallel port"
				Catch excep As Exception
					MsgBox("Error sending command." & vbCrLf &
					"Check parallel connection and retry", MsgBoxStyle.Critical, DMXMsgBoxTitle)
					ReadError = True
					StatusBar1.Panels(0).Text = ""
				End Try

			End If

			If Len(PtrResponseString) > 0 Then
				Parse_Command_Response(PtrResponseString)
				' The separator goes in only when there are two or more commands. Commandcount
				' counts the empty piece before the first "<".
				If Commandcount > 2 Then
					TextBox1.Text = TextBox1.Text & vbCrLf & "------------------------------------------------------------------------------------" & vbCrLf
				End If
			End If
		Next

		StatusBar1.Panels(0).Text = ""

	End Sub

	Private Sub Parse_Command_Response(ByVal ResponseString As String)
		Dim stringPieces() As String
		Dim index As Integer
		Dim separator(0) As Char

		separator(0) = Chr(13)
		' Rejoining the pieces with CR leaves the text unchanged. The first piece is set directly,
		' so an empty box gets no leading CR.
		stringPieces = ResponseString.Split(separator)
		For index = 0 To stringPieces.Length - 1
			If TextBox1.Text = "" Then
				TextBox1.Text = stringPieces(index)
			Else
				TextBox1.Text = TextBox1.Text + Chr(13) + stringPieces(index)
			End If
		Next index

	End Sub

	Private Sub SendImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendImage.Click
		Dim NewLoadForm As imageload
		NewLoadForm = New imageload
		' As an owned form, the loader stays above this form and follows it when it is minimized
		' or closed. Show keeps it modeless.
		AddOwnedForm(NewLoadForm)
		NewLoadForm.Show()

	End Sub

	Private Sub SendFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendFont.Click
		Dim NewLoadForm As fontload
		NewLoadForm = New fontload
		AddOwnedForm(NewLoadForm)
		NewLoadForm.Show()
	End Sub


	Private Sub ReadDBStrings()
		Dim X As Integer = 0
		Dim myConnection As OleDb.OleDbConnection = New OleDb.OleDbConnection
		myConnection.ConnectionString = ConfiguratorString
		' A failure to open propagates to the caller before the Try.
		myConnection.Open()
		Dim reader As OleDb.OleDbDataReader = Nothing
		' The reader and the connection are closed even when the query or a row fails.
		Try
			Dim Command As OleDb.OleDbCommand = New OleDb.OleDbCommand("Select * from ConfigStrings order by ID", myConnection)
			reader = Command.ExecuteReader(CommandBehavior.SequentialAccess)
			While reader.Read()
				' StringData must already have room for every row, filled in ID order from index
				' 0.
				StringData(X).FieldTextIdent = reader("FieldTextIdent")
				StringData(X).TextToUse = reader("TextToUse")
				If IsDBNull(reader("TranslatedText")) Then
					StringData(X).TranslatedText = ""
				Else
					StringData(X).TranslatedText = reader("TranslatedText")
				End If
				X = X + 1
			End While
		Finally
			If Not reader Is Nothing Then reader.Close()
			myConnection.Close()
		End Try
		' Trims the unused slots. With no rows, X is 0 and the array becomes empty.
		ReDim Preserve StringData(X - 1)
	End Sub


End Class
