' Reads a connected printer's identity and settings and, when every step succeeds, builds the
' form's editing controls from them. GetDataFromPrinter runs three query phases in a fixed order:
' version, configuration label, then configuration, with an optional wireless-settings query
' between the last two. Each query goes through the printer driver when SelectedPrinterDriver is
' set, otherwise over a serial or parallel port chosen by the first three characters of
' HostSelectedPort. Replies are read back from the shared PtrResponseString. Any failure sets
' ReadError, which makes every later phase skip, and only a run that ends with ReadError False
' loads the database and creates controls.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Timers

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Query Printer"
    ''' <summary>
    ''' Progress is shown on the progress form. The bar steps twice after the version phase, once
    ''' before and once after the configuration phase, and three times while the controls are built,
    ''' so a full successful run steps it seven times. Most failure paths hide the form and restore
    ''' the arrow cursor but do not return; they fall through with ReadError set.
    ''' </summary>
    Private Sub GetDataFromPrinter()
        ' Every query string here is a command placed between STX and DMXCR, and the second
        ' argument of each query call is the wait used for that command.
        Dim VerQueryString As String = STX & "v" & DMXCR
        Dim ConfigLabelQueryString As String
        Dim ConfigQueryString As String
        Dim WConfigQueryString As String
        Dim WConfigQueryStringnoKC As String
        Dim configQueryWait As Int32
        ConfigLabelQueryString = STX & "KC" & DMXCR
        ConfigQueryString = STX & "KcQQQ;" & DMXCR
        WConfigQueryString = STX & "WX" & DMXCR
        WConfigQueryStringnoKC = STX & "KcQQK;" & DMXCR
        Dim WSettingsQueryString As String = STX & "KnRH;" & DMXCR
        ' New String(200) makes 201 slots, indexes 0 to 200. QueryStringsCount restarts at 0 for
        ' this read.
        QueryStrings = New String(200) {}
        QueryStringsCount = 0
        ' Both flags are reset on every read, so an earlier printer's error or wireless state does
        ' not carry into this one. Later phases test ReadError to decide whether to run at all.
        ReadError = False
        WirelessDetected = False
        PtrResponseString = ""
        ' Uses the translated caption when entry 76 has one, otherwise that entry's default text.
        If StringData(76).TranslatedText <> "" Then
            progress.Label1.Text = StringData(76).TranslatedText
        Else
            progress.Label1.Text = StringData(76).TextToUse
        End If
        Cursor = Cursors.WaitCursor
        progress.ProgressBar1.Value = 0
        progress.Show()
        ' DoEvents lets the progress form paint before the blocking queries begin.
        Application.DoEvents()

        '========================== Query Version ==================================
        If SelectedPrinterDriver <> "" Then

            '=================================================== Printer Driver ==========================
            Try
                ' The reply is cleared before each driver query, so an empty string afterwards
                ' means nothing came back.
                PtrResponseString = ""
                TextBox1.Text = ""
                QueryPrinterDriver(VerQueryString, 1500)
                ' A driver reply of exactly "R" triggers one repeat of the version query. Whatever
                ' the second reply holds, including another "R", is then handled by the checks
                ' below.
                If PtrResponseString = "R" Then
                    QueryPrinterDriver(VerQueryString, 1500)
                End If
                If PtrResponseString <> "" Then
                    ParseVersionString(PtrResponseString, False)
                    ' If parsing leaves PrinterCode empty, the read ends at once, with no message
                    ' from here and no further phases.
                    If PrinterCode = "" Then
                        progress.Hide()
                        Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    ' With no driver reply the routine sets ReadError and keeps going, but every
                    ' later query phase is skipped because it tests Not ReadError.
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer driver advanced settings " & ControlChars.Quote & "Print directly to printer" & ControlChars.Quote & " is checked and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                ReadError = True
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            End Try
            '========================================================== End Printer Driver ==========================================
        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" Then
            '-------------------------------------- Serial Port -------------------
            Try
                StatusBar1.Panels(0).Text = "Getting Printer Version from serial port"
                ' The serial version query waits 1000, shorter than the 1500 used for the driver
                ' and parallel paths.
                QueryPrinterS(VerQueryString, 1000)
                If PtrResponseString <> "" Then
                    StatusBar1.Panels(0).Text = "Completed Querying printer version on serial port"
                    ParseVersionString(PtrResponseString, False)
                    If PrinterCode = "" Then
                        progress.Hide()
                        Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                ReadError = True
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            End Try

            '-------------------------------------- Serial port -------------------

        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
            Try
                StatusBar1.Panels(0).Text = "Getting Printer Version from parallel port"
                QueryPrinter(VerQueryString, 1500)
                ' ReadError was cleared at the start, so it can be True here only if QueryPrinter
                ' set it. In that case the reply is not examined and this branch shows no message.
                If Not ReadError Then
                    If PtrResponseString <> "" Then
                        StatusBar1.Panels(0).Text = "Completed Querying printer version on parallel port"
                        ParseVersionString(PtrResponseString, False)
                        If PrinterCode = "" Then
                            progress.Hide()
                            Cursor = Cursors.Arrow
                            Exit Sub
                        End If
                    Else
                        MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & "Check connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        progress.Hide()
                        Cursor = Cursors.Arrow
                        StatusBar1.Panels(0).Text = ""
                    End If
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & "Check connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                ReadError = True
                progress.Hide()
                Cursor = Cursors.Arrow
                StatusBar1.Panels(0).Text = ""
            End Try
        End If

        ' Unlike an empty PrinterCode, "Unknown" does not return here. Setting ReadError lets the
        ' firmware check below run and then skips the remaining phases.
        If PrinterCode = "Unknown" Then
            MsgBox("Unknown printer type. This application only works with Mirovan-ZallaDex Desktop Printers", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
            ReadError = True
            Cursor = Cursors.Arrow
            progress.Hide()
        End If

        Dim Lversion As Integer
        ' The major version is read from the first three characters of TextBox3. For example,
        ' "10.2" gives "10." and then 10, and "6.03" gives "6.0" and then 6. Fix drops the
        ' fraction, so "5.6" gives 5. An empty box gives 0.
        Lversion = Fix(Val(Mid$(TextBox3.Text, 1, 3)))
        ' Only models whose first character is "S" are checked. "5.6" gives 5 and is rejected,
        ' while "6.03" gives 6 and passes. The check also runs after an earlier read error, and an
        ' empty TextBox3 gives 0, which rejects an S model.
        If Mid(PrinterModel, 1, 1) = "S" And Lversion < 6 Then
            MsgBox("This application only works on S-Class printers with firmware at or above version 6.x" & vbCrLf & _
                "This printer is using version " & TextBox3.Text, MsgBoxStyle.Critical)
            progress.Hide()
            Cursor = Cursors.Arrow
            StatusBar1.Panels(0).Text = ""
            Exit Sub
        End If

        '----------------------------------------------------------------------- Get Configuration Label -------------------------------------------------------------
        PtrResponseString = ""
        Cursor = Cursors.WaitCursor
        ' These two steps mark the end of the version phase.
        progress.ProgressBar1.PerformStep()
        progress.ProgressBar1.PerformStep()
        PtrResponseString = ""
        If SelectedPrinterDriver <> "" And Not ReadError Then
            PtrResponseString = ""
            TextBox1.Text = ""
            ' The label query waits longer than the version query: 3500 through the driver, 4000
            ' on serial and 5000 on parallel.
            QueryPrinterDriver(ConfigLabelQueryString, 3500)
            ' A driver reply that does not begin with "CON" is discarded and the label query is
            ' sent once more. An empty reply after that leaves TextBox1 blank without setting
            ' ReadError.
            If Mid$(PtrResponseString, 1, 3) <> "CON" Then
                PtrResponseString = ""
                TextBox1.Text = ""
                QueryPrinterDriver(ConfigLabelQueryString, 3500)
            End If
            If PtrResponseString <> "" Then
                ' The reply is parsed before it is shown in TextBox1, because the wireless
                ' settings may later be appended after it.
                ParseConfigRegExp(PtrResponseString)
                TextBox1.Text = PtrResponseString
            End If
        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" And Not ReadError Then
            Try
                StatusBar1.Panels(0).Text = "Getting Configuration Label from serial port"
                QueryPrinterS(ConfigLabelQueryString, 4000)
                If PtrResponseString <> "" Then
                    StatusBar1.Panels(0).Text = "Completed Querying printer Configuration Label on serial port"
                    ParseConfigRegExp(PtrResponseString)
                    TextBox1.Text = PtrResponseString
                Else
                    MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                ReadError = True
                Cursor = Cursors.Arrow
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            End Try


        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" And Not ReadError Then
            Try
                ' Each parallel query after the version query starts with FlushParallelBuffer.
                FlushParallelBuffer()
                StatusBar1.Panels(0).Text = "Getting Configuration Label from parallel port"
                QueryPrinter(ConfigLabelQueryString, 5000)
                If PtrResponseString <> "" Then
                    ParseConfigRegExp(PtrResponseString)
                    TextBox1.Text = PtrResponseString
                    StatusBar1.Panels(0).Text = "Completed Querying printer on parallel port"
                Else
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & "Check connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                    Cursor = Cursors.Arrow
                    ReadError = True
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & "Check connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                ReadError = True
                Cursor = Cursors.Arrow
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            End Try
        End If

        ' WirelessDetected was cleared at the start, so this block runs only if it became True
        ' during the version or label steps. Each transport appends the settings reply to TextBox1
        ' below a dashed separator line.
        If WirelessDetected Then
            Dim VerlineArray() As String
            PtrResponseString = ""
            If SelectedPrinterDriver <> "" And Not ReadError Then
                PtrResponseString = ""
                QueryPrinterDriver(WSettingsQueryString, 1500)
                If PtrResponseString <> "" Then
                    TextBox1.Text = TextBox1.Text & vbCrLf & "-------------------------------------------------------" & vbCrLf & PtrResponseString
                End If
            ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" And Not ReadError Then
                Try
                    StatusBar1.Panels(0).Text = "Getting WLAN configuration from serial port"

                    ' The wireless-settings wait is 1500 through the driver, 5000 on serial and
                    ' 4500 on parallel.
                    QueryPrinterS(WSettingsQueryString, 5000)
                    If PtrResponseString <> "" Then
                        StatusBar1.Panels(0).Text = "Completed Querying printer wireless configuration on serial port"
                        TextBox1.Text = TextBox1.Text & vbCrLf & "-------------------------------------------------------" & vbCrLf & PtrResponseString

                    Else
                        MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        Cursor = Cursors.Arrow
                        progress.Hide()
                        StatusBar1.Panels(0).Text = ""
                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End Try
            ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" And Not ReadError Then
                Try
                    FlushParallelBuffer()
                    StatusBar1.Panels(0).Text = "Getting WLAN configuration from parallel port"
                    QueryPrinter(WSettingsQueryString, 4500)
                    ' On the parallel port an empty wireless reply shows no message and leaves
                    ' ReadError unchanged, while the serial path treats it as an error.
                    If PtrResponseString <> "" Then
                        VerlineArray = PtrResponseString.Split(Convert.ToChar(13))
                        TextBox1.Text = TextBox1.Text & vbCrLf & "-------------------------------------------------------" & vbCrLf & PtrResponseString

                        StatusBar1.Panels(0).Text = "Completed Querying printer for wireless configuration on parallel port"


                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & "Check connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""

                End Try
            End If
        End If

        '----------------------------------------------------------------------- End Configuration Label -------------------------------------------------------------


        '----------------------------------------------------------------------- Get Configuration -------------------------------------------------------------

        progress.ProgressBar1.PerformStep()
        PtrResponseString = ""
        ' The configuration phase gets a fresh empty reply so that text from the label or wireless
        ' query is never parsed as configuration data.
        If SelectedPrinterDriver <> "" And Not ReadError Then
            PtrResponseString = ""
            QueryPrinterDriver(ConfigQueryString, 1000)
            If PtrResponseString <> "" Then

                ' If the driver reply does not start with "Kc", the query is sent once more and
                ' the second reply is parsed without its prefix being checked.
                Select Case Mid(PtrResponseString, 1, 2)
                    Case "Kc"
                        ParseConfigQueryRegExp(PtrResponseString)
                    Case Else
                        QueryPrinterDriver(ConfigQueryString, 1000)
                        ParseConfigQueryRegExp(PtrResponseString)
                End Select
                StatusBar1.Panels(0).Text = "Completed Querying using printer driver"
            Else
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer driver advanced settings " & ControlChars.Quote & "Print directly to printer" & ControlChars.Quote & " is checked and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                ReadError = True
                Cursor = Cursors.Arrow
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            End If
        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" And Not ReadError Then
            Try
                StatusBar1.Panels(0).Text = "Getting Configuration data from serial port"
                ' Wireless printers get a longer wait, 6800 instead of 4000, on both the serial
                ' and parallel paths. The driver path uses 1000 in either case.
                If WirelessDetected Then configQueryWait = 6800 Else configQueryWait = 4000
                QueryPrinterS(ConfigQueryString, configQueryWait)
                If PtrResponseString <> "" Then
                    ParseConfigQueryRegExp(PtrResponseString)
                    StatusBar1.Panels(0).Text = "Completed Querying printer on serial port"
                Else
                    MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                ReadError = True
                Cursor = Cursors.Arrow
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            End Try
        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" And Not ReadError Then
            Try
                FlushParallelBuffer()
                PtrResponseString = ""
                StatusBar1.Panels(0).Text = "Getting Configuration data from parallel port"
                If WirelessDetected Then configQueryWait = 6800 Else configQueryWait = 4000
                QueryPrinter(ConfigQueryString, configQueryWait)
                If PtrResponseString <> "" Then
                    ParseConfigQueryRegExp(PtrResponseString)
                    StatusBar1.Panels(0).Text = "Completed Querying printer on parallel port"
                Else
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & "Check connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & "Check connection and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SOLDANEXMsgBoxTitle)
                ReadError = True
                Cursor = Cursors.Arrow
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            End Try
        End If

        '----------------------------------------------------------------------- End Configuration -------------------------------------------------------------

        StatusBar1.Panels(0).Text = ""
        ' This step follows the configuration phase whether it succeeded or not. The three build
        ' steps below run only on success.
        progress.ProgressBar1.PerformStep()


        ' Building starts only when every phase succeeded. It runs ReadDatabase, then
        ' UpdateRanges, then CreateControls, in that order, with a progress step after each.
        If ReadError = False Then
            ReadDatabase()
            progress.ProgressBar1.PerformStep()
            UpdateRanges()
            progress.ProgressBar1.PerformStep()
            CreateControls()
            progress.ProgressBar1.PerformStep()
            ' When fastMod is set, modules are also queried and ListView1 is shown in place of
            ' ListBox1 and Label9.
            If fastMod Then
                QueryModules_exp()
                ListView1.Visible = True
                ListBox1.Visible = False
                Label9.Visible = False
            End If
            progress.Hide()
            ' Buttons 1 and 3 of ToolBar2 are enabled only after a complete read. A failed read
            ' leaves them in whatever state they already had.
            ToolBar2.Buttons(1).Enabled = True
            ToolBar2.Buttons(3).Enabled = True
        End If
        ' Reached both on success and on every failure that did not exit early, so the wait cursor
        ' set at the start is always cleared by the time the routine ends.
        Cursor = Cursors.Arrow
    End Sub


#End Region
End Class
