' Puts localized captions on the window, tabs, labels, buttons and menus, and keeps the layout in
' proportion when the window is resized. It also opens and saves configuration files, sends
' factory reset commands, and runs a media calibration wizard against the connected printer.
' UseStringData reads the shared StringData table, preferring each entry's TranslatedText and
' falling back to TextToUse. Saving first calls ConfigurePrinter and stops early if that sets the
' shared InvalidIP flag. The calibration wizard walks the printer through its steps with
' Interogate_Printer, showing the printer's replies as prompts. It sends ESC through
' SendDataString whenever the user cancels a step or a reply comes back empty.
Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime
Imports System.Threading
Imports VB = Microsoft.VisualBasic
Imports System.Net.Sockets
Imports System.text
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every entry follows the same rule: a non-empty TranslatedText wins, otherwise TextToUse is
    ''' shown. StringData must hold at least 85 entries, because index 84 is read and a shorter
    ''' array throws on that access. Controls get no other text from this method, so it must run
    ''' after StringData has been filled.
    ''' </summary>
    Private Sub UseStringData()
        'transfer data from string array to controls.
        If StringData(0).TranslatedText <> "" Then
            ' Example: if entry 0 has TranslatedText "" and TextToUse "Media", the tab shows
            ' "Media". Any non-empty translation, even a single space, replaces the fallback.
            MediaTab.Text = StringData(0).TranslatedText
        Else
            MediaTab.Text = StringData(0).TextToUse
        End If
        If StringData(1).TranslatedText <> "" Then
            UserFunctions.Text = StringData(1).TranslatedText
        Else
            UserFunctions.Text = StringData(1).TextToUse
        End If
        If StringData(2).TranslatedText <> "" Then
            PrintTab.Text = StringData(2).TranslatedText
        Else
            PrintTab.Text = StringData(2).TextToUse
        End If
        If StringData(3).TranslatedText <> "" Then
            CommTab.Text = StringData(3).TranslatedText
        Else
            CommTab.Text = StringData(3).TextToUse
        End If
        If StringData(4).TranslatedText <> "" Then
            HostConfig.Text = StringData(4).TranslatedText
        Else
            HostConfig.Text = StringData(4).TextToUse
        End If
        If StringData(5).TranslatedText <> "" Then
            OptionsTab.Text = StringData(5).TranslatedText
        Else
            OptionsTab.Text = StringData(5).TextToUse
        End If
        If StringData(6).TranslatedText <> "" Then
            LabelSenseTab.Text = StringData(6).TranslatedText
        Else
            LabelSenseTab.Text = StringData(6).TextToUse
        End If
        If StringData(7).TranslatedText <> "" Then
            Configuration.Text = StringData(7).TranslatedText
        Else
            Configuration.Text = StringData(7).TextToUse
        End If
        If StringData(8).TranslatedText <> "" Then
            ModulesTab.Text = StringData(8).TranslatedText
        Else
            ModulesTab.Text = StringData(8).TextToUse
        End If
        If StringData(9).TranslatedText <> "" Then
            Label10.Text = StringData(9).TranslatedText
        Else
            Label10.Text = StringData(9).TextToUse
        End If
        If StringData(10).TranslatedText <> "" Then
            Label13.Text = StringData(10).TranslatedText
        Else
            Label13.Text = StringData(10).TextToUse
        End If
        If StringData(11).TranslatedText <> "" Then
            Label1.Text = StringData(11).TranslatedText
        Else
            Label1.Text = StringData(11).TextToUse
        End If
        If StringData(12).TranslatedText <> "" Then
            Label2.Text = StringData(12).TranslatedText
        Else
            Label2.Text = StringData(12).TextToUse
        End If
        If StringData(13).TranslatedText <> "" Then
            Label3.Text = StringData(13).TranslatedText
        Else
            Label3.Text = StringData(13).TextToUse
        End If
        If StringData(14).TranslatedText <> "" Then
            Label4.Text = StringData(14).TranslatedText
        Else
            Label4.Text = StringData(14).TextToUse
        End If
        If StringData(15).TranslatedText <> "" Then
            RefreshLPT.Text = StringData(15).TranslatedText
        Else
            RefreshLPT.Text = StringData(15).TextToUse
        End If
        If StringData(16).TranslatedText <> "" Then
            Label9.Text = StringData(16).TranslatedText
        Else
            Label9.Text = StringData(16).TextToUse
        End If
        If StringData(17).TranslatedText <> "" Then
            Label8.Text = StringData(17).TranslatedText
        Else
            Label8.Text = StringData(17).TextToUse
        End If
        If StringData(18).TranslatedText <> "" Then
            Label14.Text = StringData(18).TranslatedText
        Else
            Label14.Text = StringData(18).TextToUse
        End If
        If StringData(19).TranslatedText <> "" Then
            Label15.Text = StringData(19).TranslatedText
        Else
            Label15.Text = StringData(19).TextToUse
        End If
        If StringData(20).TranslatedText <> "" Then
            Label16.Text = StringData(20).TranslatedText
        Else
            Label16.Text = StringData(20).TextToUse
        End If
        ' The indexes jump from 20 to 22, so entry 21 is not applied to any control here; entry
        ' numbers and control order no longer line up from this point on.
        If StringData(22).TranslatedText <> "" Then
            PrintLabel.Text = StringData(22).TranslatedText
        Else
            PrintLabel.Text = StringData(22).TextToUse
        End If
        If StringData(23).TranslatedText <> "" Then
            SendImage.Text = StringData(23).TranslatedText
        Else
            SendImage.Text = StringData(23).TextToUse
        End If
        If StringData(24).TranslatedText <> "" Then
            SendFont.Text = StringData(24).TranslatedText
        Else
            SendFont.Text = StringData(24).TextToUse
        End If
        If StringData(25).TranslatedText <> "" Then
            DeleteFile.Text = StringData(25).TranslatedText
        Else
            DeleteFile.Text = StringData(25).TextToUse
        End If
        If StringData(26).TranslatedText <> "" Then
            PackMod.Text = StringData(26).TranslatedText
        Else
            PackMod.Text = StringData(26).TextToUse
        End If
        If StringData(27).TranslatedText <> "" Then
            Label7.Text = StringData(27).TranslatedText
        Else
            Label7.Text = StringData(27).TextToUse
        End If
        If StringData(28).TranslatedText <> "" Then
            Button3.Text = StringData(28).TranslatedText
        Else
            Button3.Text = StringData(28).TextToUse
        End If
        If StringData(29).TranslatedText <> "" Then
            Button4.Text = StringData(29).TranslatedText
        Else
            Button4.Text = StringData(29).TextToUse
        End If
        If StringData(30).TranslatedText <> "" Then
            SendCommand.Text = StringData(30).TranslatedText
        Else
            SendCommand.Text = StringData(30).TextToUse
        End If
        If StringData(31).TranslatedText <> "" Then
            SendFile.Text = StringData(31).TranslatedText
        Else
            SendFile.Text = StringData(31).TextToUse
        End If
        If StringData(32).TranslatedText <> "" Then
            TimeDate.Text = StringData(32).TranslatedText
        Else
            TimeDate.Text = StringData(32).TextToUse
        End If
        If StringData(33).TranslatedText <> "" Then
            PrintConfigLabel.Text = StringData(33).TranslatedText
        Else
            PrintConfigLabel.Text = StringData(33).TextToUse
        End If
        If StringData(34).TranslatedText <> "" Then
            PtrReset.Text = StringData(34).TranslatedText
        Else
            PtrReset.Text = StringData(34).TextToUse
        End If
        If StringData(35).TranslatedText <> "" Then
            MenuItem1.Text = StringData(35).TranslatedText
        Else
            MenuItem1.Text = StringData(35).TextToUse
        End If
        If StringData(36).TranslatedText <> "" Then
            MenuItem2.Text = StringData(36).TranslatedText
        Else
            MenuItem2.Text = StringData(36).TextToUse
        End If
        If StringData(37).TranslatedText <> "" Then
            MenuItem3.Text = StringData(37).TranslatedText
        Else
            MenuItem3.Text = StringData(37).TextToUse
        End If
        If StringData(38).TranslatedText <> "" Then
            MenuItem4.Text = StringData(38).TranslatedText
        Else
            MenuItem4.Text = StringData(38).TextToUse
        End If
        If StringData(39).TranslatedText <> "" Then
            MenuItem5.Text = StringData(39).TranslatedText
        Else
            MenuItem5.Text = StringData(39).TextToUse
        End If
        If StringData(40).TranslatedText <> "" Then
            MenuItem6.Text = StringData(40).TranslatedText
        Else
            MenuItem6.Text = StringData(40).TextToUse
        End If
        If StringData(41).TranslatedText <> "" Then
            MenuItem7.Text = StringData(41).TranslatedText
        Else
            MenuItem7.Text = StringData(41).TextToUse
        End If
        If StringData(42).TranslatedText <> "" Then
            MenuItem8.Text = StringData(42).TranslatedText
        Else
            MenuItem8.Text = StringData(42).TextToUse
        End If
        If StringData(43).TranslatedText <> "" Then
            MenuItem9.Text = StringData(43).TranslatedText
        Else
            MenuItem9.Text = StringData(43).TextToUse
        End If
        ' Entries 44 to 57 are not read here; entry 58 supplies the window title.
        If StringData(58).TranslatedText <> "" Then
            Me.Text = StringData(58).TranslatedText
        Else
            Me.Text = StringData(58).TextToUse
        End If
        ' One entry supplies the caption for six labels, so a single translation changes all of
        ' them together.
        If StringData(75).TranslatedText <> "" Then
            Label17.Text = StringData(75).TranslatedText
            Label18.Text = StringData(75).TranslatedText
            Label19.Text = StringData(75).TranslatedText
            Label20.Text = StringData(75).TranslatedText
            Label21.Text = StringData(75).TranslatedText
            Label22.Text = StringData(75).TranslatedText
        Else
            Label17.Text = StringData(75).TextToUse
            Label18.Text = StringData(75).TextToUse
            Label19.Text = StringData(75).TextToUse
            Label20.Text = StringData(75).TextToUse
            Label21.Text = StringData(75).TextToUse
            Label22.Text = StringData(75).TextToUse
        End If
        If StringData(78).TranslatedText <> "" Then
            Me.FactoryReset.Text = StringData(78).TranslatedText
        Else
            Me.FactoryReset.Text = StringData(78).TextToUse
        End If
        If StringData(79).TranslatedText <> "" Then
            CalWizard.Text = StringData(79).TranslatedText
        Else
            CalWizard.Text = StringData(79).TextToUse
        End If
        If StringData(80).TranslatedText <> "" Then
            QuickCal.Text = StringData(80).TranslatedText
        Else
            QuickCal.Text = StringData(80).TextToUse
        End If
        If StringData(81).TranslatedText <> "" Then
            PrintTest.Text = StringData(81).TranslatedText
        Else
            PrintTest.Text = StringData(81).TextToUse
        End If
        ' Indexes 82 and 83 are skipped; entry 84 is the highest index this method reads.
        If StringData(84).TranslatedText <> "" Then
            RefreshMod.Text = StringData(84).TranslatedText
        Else
            RefreshMod.Text = StringData(84).TextToUse
        End If
    End Sub

    ''' <summary>
    ''' Simulates an F1 key press, so the response is whatever handles F1 in the window that
    ''' currently has focus.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        System.Windows.Forms.SendKeys.Send("{F1}")

    End Sub


    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        'set startup position to centre screen
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Sizes are fractions of the form size, and each Double result is converted to an Integer
        ' when assigned. Example: a 1000x800 form gives a 960x608 tab control and a 912-wide list.
        ' The list height is 608*0.34=206.72, which becomes 207.
        TabControl1.Width = Me.Width * 0.96
        TabControl1.Height = Me.Height * 0.76
        PrinterListview.Width = TabControl1.Width * 0.95
        PrinterListview.Height = TabControl1.Height * 0.34
        ' When maximized, the 0.34 height is replaced by 0.4 of the tab height (608 gives 243),
        ' giving the list more room.
        If (Me.WindowState = FormWindowState.Maximized) Then
            PrinterListview.Height = TabControl1.Height * 0.4
        End If
        ' The two columns take 30% and 67% of the list width (274 and 611 for 912), leaving a
        ' small margin so a horizontal scrollbar is less likely. The list must already have at
        ' least two columns, or this indexing throws.
        PrinterListview.Columns(0).Width = PrinterListview.Width * 0.3
        PrinterListview.Columns(1).Width = PrinterListview.Width * 0.67
        ' The two status panels share 98% of the form width, half to the first panel.
        StatusBar1.Panels.Item(0).Width = Me.Width * 0.5
        StatusBar1.Panels.Item(1).Width = Me.Width * 0.48
    End Sub

    ''' <summary>
    ''' The dialog starts in a fixed subfolder of the application's startup folder and lists only
    ''' .cfg files. Cancelling the dialog leaves the current configuration and the toolbar
    ''' unchanged.
    ''' </summary>
    Private Sub OpenSavedConfig()
        'opens open file dialog
        OpenFileDialog1.InitialDirectory = Application.StartupPath & "\" & "Mirovan Default Configuration Files"
        OpenFileDialog1.Title = "Open Configuration File"
        OpenFileDialog1.Filter = "Configuration File|*.cfg"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim FileToOpen As String
            FileToOpen = OpenFileDialog1.FileName()

            ' The save-related toolbar buttons are enabled only after a file has actually been
            ' passed to OpenConfigFile. The buttons are addressed by zero-based index, so buttons
            ' 1 and 3 are the second and fourth.
            If FileToOpen <> "" Then
                OpenConfigFile(FileToOpen)
                'make save option active
                ToolBar2.Buttons(1).Enabled = True
                ToolBar2.Buttons(3).Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' ConfigurePrinter runs before the dialog opens, so the printer is configured even if the user
    ''' then cancels the save.
    ''' </summary>
    Private Sub SaveCurrentConfig()
        'saves the current config in the configuration screens for printer name, it will configure the printer.
        'opens save dialog
        Dim Filetosave As String
        ConfigurePrinter()
        ' ConfigurePrinter reports a bad address through the shared InvalidIP flag. The flag is
        ' cleared here before returning, so the next save attempt is not blocked by a stale value,
        ' and no file is written for the rejected settings.
        If InvalidIP = True Then
            InvalidIP = False
            Exit Sub
        End If
        SaveFileDialog1.InitialDirectory = Application.StartupPath & "\" & "Mirovan Default Configuration Files"
        SaveFileDialog1.Title = "Save Configuration File"
        ' With AddExtension on, a name typed without an extension gets the filter's .cfg appended.
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.Filter = "Configuration File|*.cfg"
        SaveFileDialog1.FilterIndex = 1
        If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            Filetosave = SaveFileDialog1.FileName
            If Filetosave <> "" Then
                SaveConfigFile(Filetosave)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The dialog's result chooses which command is sent. OK sends "KF2" and Yes sends "KF3", each
    ''' framed by STX and DMXCR. Any other result, such as Cancel or closing the dialog, sends
    ''' nothing.
    ''' </summary>
    Private Sub FactoryReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FactoryReset.Click
        ' this insantiates the factory reset dialog box
        'this will send the command to the printer for a factory reset.
        Dim Frst As New FactoryReset
        Dim DBResult As Integer
        Dim SendString As String
        DBResult = Frst.ShowDialog()
        If DBResult = System.Windows.Forms.DialogResult.OK Then
            SendString = STX & "KF2" & DMXCR
            SendDataString(SendString)
        ElseIf DBResult = System.Windows.Forms.DialogResult.Yes Then
            SendString = STX & "KF3" & DMXCR
            SendDataString(SendString)
        End If
    End Sub

    ''' <summary>
    ''' The printer drives the wizard. Each reply is either the word "Unidirectional" or
    ''' CR-separated text whose first part becomes the next prompt. After the opening query, each OK
    ''' sends a bare CR to move the printer to its next step. An empty reply is treated as a
    ''' communication failure, and cancelling a later prompt also sends ESC.
    ''' </summary>
    Private Sub CalWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalWizard.Click
        ' wizard opens dialogs to assist user.  aborts if actions not completed and postions setup yet
        ' @K}M<CR> sets calmode for float calibration used only when unknown printer type or float position

        Dim N_PrdStr(2) As String
        ' N_PrdStr starts with three elements, but Split replaces the whole array with however
        ' many parts the reply has. Only element 0 is ever shown.
        Dim answer As Integer
        Dim Respstring, PrtCmd, PrtStr, EscStr As String
        Dim CTimeOut As Integer
        PrtCmd = STX & "K}M"
        PrtStr = CR
        EscStr = ESC
        ' The opening query waits up to 800 ms; each later step allows 9000 ms for the printer to
        ' finish moving media.
        CTimeOut = 9000
        Dim style As MsgBoxStyle
        style = MsgBoxStyle.OKCancel
        answer = MsgBox("This will allow you to calibrate " & vbCrLf & _
         "the printer to properly detect your " & vbCrLf & _
         "media for proper print alignment.", style, "Media Calibration Wizard")
        ' Cancelling this first box ends the wizard without contacting the printer, so no ESC is
        ' needed there.
        If answer = vbOK Then
            Thread.Sleep(100)
            Respstring = Interogate_Printer(PrtCmd, 800)
            If Respstring <> "" Then
                ' A "Unidirectional" reply carries no prompt text, so the prompt is chosen locally
                ' from PrinterModel. Here EX2 gets "Load Stock" and every other model gets "Remove
                ' Stock".
                If Respstring = "Unidirectional" Then
                    'stat 3 model
                    If PrinterModel = "EX2" Then
                        N_PrdStr(0) = "Load Stock"
                    Else
                        N_PrdStr(0) = "Remove Stock"
                    End If
                Else
                    ' Example: a reply of "Remove Stock" & CR & "x" gives N_PrdStr(0) = "Remove
                    ' Stock", which becomes the next prompt.
                    N_PrdStr = Respstring.Split(CR)
                End If
            Else
                ' ESC is sent before aborting so the printer is told to abandon the calibration
                ' mode that the earlier command may have started.
                SendDataString(EscStr)
                MsgBox("ABORTED CALIBRATION due to communication error")
                Exit Sub
            End If

            answer = MsgBox(N_PrdStr(0) & vbCrLf & "OK to continue, Cancel to Abort", style, _
             "Media Calibration Wizard")
            If answer = vbOK Then
                ' The wait cursor covers the blocking Interogate_Printer call, which can take up
                ' to CTimeOut milliseconds. It is restored before the reply is checked, so every
                ' exit path leaves the arrow cursor.
                Me.Cursor = Cursors.WaitCursor
                Respstring = Interogate_Printer(PrtStr, CTimeOut)
                Me.Cursor = Cursors.Arrow
                If Respstring <> "" Then
                    If Respstring = "Unidirectional" Then
                        N_PrdStr(0) = "Load Backing"
                    Else
                        N_PrdStr = Respstring.Split(CR)
                    End If
                Else
                    SendDataString(EscStr)
                    MsgBox("ABORTED CALIBRATION due to communication error")
                    Exit Sub
                End If

                answer = MsgBox(N_PrdStr(0) & vbCrLf & "OK to continue, Cancel to Abort", style, _
                 "Media Calibration Wizard")
                If answer = vbOK Then
                    Me.Cursor = Cursors.WaitCursor
                    Respstring = Interogate_Printer(PrtStr, CTimeOut)
                    Me.Cursor = Cursors.Arrow
                    If Respstring <> "" Then
                        ' The choice is the reverse of the first step: EX2 now gets "Remove Stock"
                        ' and other models get "Load Stock".
                        If Respstring = "Unidirectional" Then
                            ' stat 3 model
                            If PrinterModel = "EX2" Then
                                N_PrdStr(0) = "Remove Stock"
                            Else
                                N_PrdStr(0) = "Load Stock"
                            End If
                        Else
                            N_PrdStr = Respstring.Split(CR)
                        End If
                    Else
                        SendDataString(EscStr)
                        MsgBox("ABORTED CALIBRATION due to communication error")
                        Exit Sub
                    End If

                    answer = MsgBox(N_PrdStr(0) & vbCrLf & "OK to continue, Cancel to Abort", style, _
                     "Media Calibration Wizard")
                    If answer = vbOK Then
                        Me.Cursor = Cursors.WaitCursor
                        Respstring = Interogate_Printer(PrtStr, CTimeOut)
                        Me.Cursor = Cursors.Arrow
                        ' Only this final step rejects an empty reply outright. Any non-empty
                        ' reply goes on to the result check below.
                        If Respstring = "" Then
                            SendDataString(EscStr)
                            MsgBox("ABORTED CALIBRATION due to communication error")
                            Exit Sub
                        End If

                        ' Mid(Respstring, 1, 6) takes the first six characters, so "FAILED - gap
                        ' not found" shows with the critical icon. A reply shorter than six
                        ' characters matches neither test and produces the generic completion
                        ' message.
                        If Mid(Respstring, 1, 6) = "PASSED" Then
                            ' MsgBoxStyle.ApplicationModal adds no buttons, so this is an OK-only
                            ' box; the returned answer is not used afterwards.
                            answer = MsgBox(Respstring, MsgBoxStyle.ApplicationModal, " Media Calibration Wizard")
                        ElseIf Mid(Respstring, 1, 6) = "FAILED" Then
                            answer = MsgBox(Respstring, MsgBoxStyle.Critical, " Media Calibration Wizard")
                        Else
                            answer = MsgBox("Calibration complete", MsgBoxStyle.ApplicationModal, " Media Calibration Wizard")
                        End If

                    Else
                        ' Each Cancel branch sends ESC so the printer leaves the step it is
                        ' waiting in before the wizard exits.
                        SendDataString(EscStr)
                        MsgBox("ABORTED CALIBRATION")
                        Exit Sub
                    End If
                Else
                    SendDataString(EscStr)
                    MsgBox("ABORTED CALIBRATION")
                    Exit Sub
                End If
            Else
                SendDataString(EscStr)
                MsgBox("ABORTED CALIBRATION")
                Exit Sub
            End If
        End If
    End Sub

End Class
