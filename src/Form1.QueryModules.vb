' Reads the printer's module contents and shows them on the form. QueryModules disables the
' controls and shows the progress form. It then calls cmdRefreshModuleData once per module kind,
' labels first. Each call sets FileType, sends the query through the printer driver, serial port
' or parallel port, and passes the reply to ParseModuleData. The calls share ReadError: once one
' sets it, the later calls send nothing. cmdRefreshModuleData_exp sends a single "Wt*" query
' instead, and ParseModuleData_exp rebuilds the "Module" labels on ModulesTab and the rows of
' ListView1 from that reply.
Option Strict Off
Option Explicit On
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the full query sequence while the form's buttons are disabled. Only the label query is
    ''' always sent; the rest depend on ReadError, PrinterCode and ProtectedMods. At the end every
    ''' disabled control is enabled again except PrintLabel and DeleteFile. SendImage, SendFont and
    ''' PackMod are enabled only when the sequence started without a read error.
    ''' </summary>
    Private Sub QueryModules()
        RefreshMod.Enabled = False
        PrintLabel.Enabled = False
        SendImage.Enabled = False
        SendFont.Enabled = False
        DeleteFile.Enabled = False
        PackMod.Enabled = False
        RefreshLPT.Enabled = False
        PtrReset.Enabled = False
        CalWizard.Enabled = False
        QuickCal.Enabled = False

        SendCommand.Enabled = False
        SendFile.Enabled = False
        TimeDate.Enabled = False
        FactoryReset.Enabled = False
        PrintConfigLabel.Enabled = False
        PrintTest.Enabled = False


        ' Clearing ReadError is needed because cmdRefreshModuleData sends nothing while it is
        ' True, so a failure left from an earlier run would block every query.
        ReadError = False
        Scaleable_Font_ID = "50"
        Bitmap_Font_ID = "100"
        progress.ProgressBar1.Value = 0
        ' Each caption uses TranslatedText when it is non-empty and falls back to TextToUse
        ' otherwise.
        If StringData(77).TranslatedText <> "" Then
            progress.Label1.Text = StringData(77).TranslatedText  'Getting printer configuration data
        Else
            progress.Label1.Text = StringData(77).TextToUse  'Getting printer configuration data
        End If
        If StringData(21).TranslatedText <> "" Then
            RefreshMod.Text = StringData(21).TranslatedText ' Refresh Modules
        Else
            RefreshMod.Text = StringData(21).TextToUse ' Refresh Modules
        End If
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        progress.Show()
        ' The queries below block the UI thread, so pending paint messages are handled here to let
        ' the progress form and wait cursor appear first.
        System.Windows.Forms.Application.DoEvents()
        ReadError = False
        If ListBox1.Items.Count() > 0 Then
            ListBox1.Items.Clear()
        End If
        ' fstextcount is the running index into the array of module labels that
        ' ParseModuleData_exp fills.
        fstextcount = 0
        progress.ProgressBar1.Value = 33

        ' Every query has two forms, and ProtectedMods chooses between them, e.g. "WeL" instead of
        ' "WL".
        If ProtectedMods = True Then
            cmdRefreshModuleData("WeL")
        Else
            cmdRefreshModuleData("WL")
        End If
        ' The remaining queries run only if the label query did not set ReadError. FirstRun stays
        ' False while they run and is set back to True afterwards.
        If ReadError = False Then
            FirstRun = False
            ' These one-second sleeps run on the UI thread. With ProtectedMods set and the
            ' language query's PrinterCode, there are six of them, about six seconds in total.
            System.Threading.Thread.Sleep(1000)
            progress.ProgressBar1.Value = 66
            If ProtectedMods = True Then
                cmdRefreshModuleData("WeG")
            Else
                cmdRefreshModuleData("WG")
            End If
            System.Threading.Thread.Sleep(1000)
            progress.ProgressBar1.Value = 100
            ' The font query form depends on PrinterCode. One code always sends "WF" whatever
            ' ProtectedMods is, and any other code sends no font query.
            If PrinterCode = "Motorola" Or PrinterCode = "Nios" Then
                If ProtectedMods = True Then
                    cmdRefreshModuleData("WseF")
                Else
                    cmdRefreshModuleData("WsF")
                End If
            ElseIf PrinterCode = "Toshiba" Then
                cmdRefreshModuleData("WF")
            End If
            ' A second progress pass, starting again from 0, covers the configuration and
            ' miscellaneous queries. The language query is added for one code only, and the plugin
            ' query only when ProtectedMods is set.
            If PrinterCode = "Motorola" Or PrinterCode = "Nios" Then
                progress.ProgressBar1.Value = 0
                System.Threading.Thread.Sleep(1000)
                progress.ProgressBar1.Value = 33
                If PrinterCode = "Motorola" Then
                    If ProtectedMods = True Then
                        cmdRefreshModuleData("WeX")
                    Else
                        cmdRefreshModuleData("WX")
                    End If
                End If

                System.Threading.Thread.Sleep(1000)
                progress.ProgressBar1.Value = 66
                If ProtectedMods = True Then
                    cmdRefreshModuleData("WeC")
                Else
                    cmdRefreshModuleData("WC")
                End If
                System.Threading.Thread.Sleep(1000)
                progress.ProgressBar1.Value = 90
                If ProtectedMods = True Then
                    cmdRefreshModuleData("WeM")
                Else
                    cmdRefreshModuleData("WM")
                End If
                If ProtectedMods = True Then
                    System.Threading.Thread.Sleep(1000)
                    progress.ProgressBar1.Value = 100
                    cmdRefreshModuleData("WeN") 'check to see if custom firmware is active and get custom module data files
                End If

            End If

            FirstRun = True
            SendImage.Enabled = True
            SendFont.Enabled = True
            PackMod.Enabled = True
        End If
        ' These controls are enabled again whether or not a query failed, so the user can retry.
        RefreshMod.Enabled = True
        progress.Hide()
        Cursor = System.Windows.Forms.Cursors.Arrow

        RefreshLPT.Enabled = True
        PtrReset.Enabled = True

        CalWizard.Enabled = True
        QuickCal.Enabled = True

        SendCommand.Enabled = True
        SendFile.Enabled = True
        TimeDate.Enabled = True
        FactoryReset.Enabled = True
        PrintConfigLabel.Enabled = True
        PrintTest.Enabled = True

    End Sub

    ''' <summary>
    ''' Sends one module query and parses the reply; the branch and FileType come from QueryString.
    ''' Because QueryString is ByRef, adding STX writes back into a variable passed by the caller;
    ''' the callers in this file pass literals. Failures show a message box and set ReadError, which
    ''' makes later calls skip their send.
    ''' </summary>
    Private Sub cmdRefreshModuleData(ByRef QueryString As String)
        Dim ModuleTypeName As String
        Me.PrintLabel.Enabled = False
        Me.DeleteFile.Enabled = False

        PtrResponseString = ""

        ' These fixed positions are later replaced by ParseModuleData_exp, which places the same
        ' controls relative to the form width.
        Me.RefreshMod.Left = 480
        Me.PrintLabel.Left = 480
        Me.SendImage.Left = 480
        Me.SendFont.Left = 480
        Me.PackMod.Left = 480
        Me.DeleteFile.Left = 480
        Me.FormatFlash.Left = 480
        Me.FormatJ.Left = 480
        Me.Label8.Left = 330
        Me.Label14.Top = 280
        Me.Label15.Top = 280
        Me.Label16.Top = 296

        ' Both forms of a query map to the same FileType. A string that matches no branch leaves
        ' FileType as it was and ModuleTypeName empty.
        If QueryString = "WL" Or QueryString = "WeL" Then 'query labels
            FileType = "L"
            ModuleTypeName = "Labels"
        ElseIf QueryString = "WsF" Or QueryString = "WseF" Or QueryString = "WF" Then 'Query fonts
            FileType = "F"
            ModuleTypeName = "Fonts"

        ElseIf QueryString = "WG" Or QueryString = "WeG" Then 'query graphics
            FileType = "G"
            ModuleTypeName = "Graphics"
        ElseIf QueryString = "WX" Or QueryString = "WeX" Then 'Query Language module (Motorola)
            FileType = "X"
            ModuleTypeName = "Language"
        ElseIf QueryString = "WC" Or QueryString = "WeC" Then 'query Configuration data
            FileType = "C"
            ModuleTypeName = "Configuration"
        ElseIf QueryString = "WM" Or QueryString = "WeM" Then 'Query Misc data
            FileType = "M"
            ModuleTypeName = "Miscellaneous"
        ElseIf QueryString = "WeN" Then 'check to see if custom firmware is active

            ' This is the only lowercase FileType; it is set only for "WeN".
            FileType = "p"
            ModuleTypeName = "Plugin"
        End If

        QueryString = STX & QueryString

        ' The transport is chosen in order: the printer driver whenever SelectedPrinterDriver is
        ' set, otherwise the COM or LPT prefix of the selected port. Any other port text sends
        ' nothing. The timeouts passed are 1500, 3000 and 5000.
        If ReadError = False Then
            If SelectedPrinterDriver <> "" Then  'we have a selected printer driver, must print directly to printer
                Try
                    PtrResponseString = ""  'Initialize response string
                    TextBox1.Text = ""  'clear output box
                    QueryPrinterDriver(QueryString, 1500)
                    ' An empty reply counts as a failure. An empty PrinterCode after parsing means
                    ' the reply was not understood. That path returns without setting ReadError,
                    ' so QueryModules goes on to its later queries.
                    If PtrResponseString <> "" Then
                        ParseModuleData(PtrResponseString)
                        If PrinterCode = "" Then 'we didn't get a proper response from the printer (wrong printer driver was probably chosen)
                            progress.Hide()
                            Cursor = System.Windows.Forms.Cursors.Arrow
                            Exit Sub
                        End If
                    Else
                        MsgBox("Error communicating with printer." & vbCrLf & "Check printer driver advanced settings " & Chr(34) & "Print directly to printer" & Chr(34) & " is checked and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        Cursor = System.Windows.Forms.Cursors.Arrow
                        progress.Hide()
                        StatusBar1.Panels(0).Text = ""
                    End If

                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer connection and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End Try


            ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" Then

                Try
                    StatusBar1.Panels(0).Text = "Getting " & ModuleTypeName & " module data from serial port"
                    QueryPrinterS(QueryString, 3000)
                    If PtrResponseString <> "" Then
                        ParseModuleData(PtrResponseString)
                    Else

                        MsgBox("Error getting " & ModuleTypeName & " module data. Check serial connection and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        StatusBar1.Panels(0).Text = ""

                    End If
                Catch ex As Exception
                    ' On serial errors the raw exception text is shown first, then the general
                    ' message.
                    MsgBox(ex.Message & " " & ex.ToString)
                    MsgBox("Error querying printer for" & ModuleTypeName & " module data" & vbCrLf & "Check connection and retry ", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    StatusBar1.Panels(0).Text = ""
                End Try

            ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then

                Try
                    StatusBar1.Panels(0).Text = "Getting " & ModuleTypeName & " module data from parallel port"
                    QueryPrinter(QueryString, 5000) 'Use modified to read response from LPTx port as callback function
                    If PtrResponseString <> "" Then
                        ' A carriage return is added to the parallel port reply before it is
                        ' parsed.
                        PtrResponseString = PtrResponseString & Chr(13)
                        ParseModuleData(PtrResponseString)

                    Else

                        MsgBox("Error getting " & ModuleTypeName & "  module data information. Check parallel connection printer port configuration and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        StatusBar1.Panels(0).Text = ""

                    End If
                Catch ex As Exception
                    MsgBox("Error querying printer for " & ModuleTypeName & "  module data" & vbCrLf & "Check connection and retry", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    StatusBar1.Panels(0).Text = ""
                End Try
            End If
            ' The status text is cleared after every transport branch, including the successful
            ' ones.
            StatusBar1.Panels(0).Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Sends the single "Wt*" query with the same transport choice as cmdRefreshModuleData and
    ''' parses the reply with ParseModuleData_exp. Because ReadError is cleared just before it is
    ''' tested, the query is always attempted.
    ''' </summary>
    Private Sub cmdRefreshModuleData_exp() ' this sub gets all module info if your firmware support the *t command

        Dim QueryString As String
        Dim Temp As String
        Me.PrintLabel.Enabled = False
        Me.DeleteFile.Enabled = False

        PtrResponseString = ""

        ReadError = False

        QueryString = STX & "Wt*"
        If ReadError = False Then

            FirstRun = False
            If SelectedPrinterDriver <> "" Then  'we have a selected printer driver, must print directly to printer
                Try
                    PtrResponseString = ""  'Initialize response string
                    QueryPrinterDriver(QueryString, 1500)
                    If PtrResponseString <> "" Then
                        ParseModuleData_exp(PtrResponseString)
                        If PrinterCode = "" Then 'we didn't get a proper response from the printer (wrong printer driver chosen during add printer?)
                            progress.Hide()
                            Cursor = System.Windows.Forms.Cursors.Arrow
                            Exit Sub
                        End If
                    Else
                        MsgBox("Error communicating with printer." & vbCrLf & "Check printer driver advanced settings " & Chr(34) & "Print directly to printer" & Chr(34) & " is checked and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        Cursor = System.Windows.Forms.Cursors.Arrow
                        progress.Hide()
                        StatusBar1.Panels(0).Text = ""
                    End If

                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer connection and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End Try


            ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" Then

                Try
                    StatusBar1.Panels(0).Text = "Getting " & Temp & " module data from serial port"
                    QueryPrinterS(QueryString, 3000)
                    If PtrResponseString <> "" Then
                        ParseModuleData_exp(PtrResponseString)
                    Else

                        MsgBox("Error getting " & Temp & " module data. Check serial connection and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        StatusBar1.Panels(0).Text = ""

                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & " " & ex.ToString)
                    MsgBox("Error querying printer for" & Temp & " module data" & vbCrLf & "Check connection and retry ", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    StatusBar1.Panels(0).Text = ""
                End Try

            ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then

                Try
                    StatusBar1.Panels(0).Text = "Getting " & Temp & " module data from parallel port"
                    ' The parallel port timeout here is 1000, compared with 5000 for the
                    ' single-module query.
                    QueryPrinter(QueryString, 1000) 'Use modified to read response from LPTx port as callback function
                    If PtrResponseString <> "" Then
                        ' ParseModuleData_exp skips the piece after the last carriage return.
                        ' Adding one here makes sure the last line of the parallel port reply is
                        ' still parsed.
                        PtrResponseString = PtrResponseString & Chr(13)
                        ParseModuleData_exp(PtrResponseString)

                    Else

                        MsgBox("Error getting " & Temp & "  module data information. Check parallel connection printer port configuration and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        StatusBar1.Panels(0).Text = ""

                    End If
                Catch ex As Exception
                    MsgBox("Error querying printer for module data" & vbCrLf & "Check connection and retry" & vbCrLf & ex.ToString, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    StatusBar1.Panels(0).Text = ""
                End Try
            End If
            StatusBar1.Panels(0).Text = ""
            FirstRun = True

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the module display from a reply made of lines separated by carriage returns. A
    ''' MODULE line sets the current module number. An AVAILABLE line with a non-zero count adds a
    ''' label. A line with three comma-separated fields adds a ListView1 row tagged with the current
    ''' module number. Earlier "Module" labels are removed first and the buttons are moved to the
    ''' right-hand side.
    ''' </summary>
    Private Sub ParseModuleData_exp(ByVal Instring As String) ' New version V1.0.2106.18373
        Dim AvailableBytes As String
        Dim cntr As Short
        Dim lngWidth As Integer
        Dim lngLoc As Integer
        Dim Temp() As String
        Dim Temp1() As String
        Dim FontListLabel(fstextcount) As Label
        ' ReDim replaces the first sizing, so the array has 51 slots, indices 0 to 50, indexed by
        ' fstextcount.
        ReDim FontListLabel(50)
        Dim idx As Integer
        Dim ModNum As String


        'remove old module labels
        cntr = Me.ModulesTab.Controls.Count 'counting the controls on the Modules tab each time could slow things down?


        ' Going from the highest index down matters because disposing a control removes it from
        ' the collection. The controls still to be visited then keep their indices.
        If cntr > 0 Then
            'starting from the HIGH end (!) remove labels
            For idx = cntr - 1 To 0 Step -1
                ' Any control on this tab whose name starts with "Module" is removed and lowers
                ' fstextcount, so other controls there must not use that prefix.
                ' Disposing a label (and the font made for it) also removes it from the tab.
                If (Mid(Me.ModulesTab.Controls.Item(idx).Name, 1, 6) = "Module") Then
                    Me.ModulesTab.Controls.Item(idx).Font.Dispose()
                    Me.ModulesTab.Controls.Item(idx).Dispose()
                    fstextcount = fstextcount - 1
                End If

            Next
        End If
        ' Each button is right-aligned with a 100-pixel margin, e.g. a form 800 wide and a button
        ' 100 wide give Left = 800 - 200 = 600.
        Me.RefreshMod.Left = Me.Width - (100 + RefreshMod.Width)
        Me.PrintLabel.Left = Me.Width - (100 + PrintLabel.Width)
        Me.SendImage.Left = Me.Width - (100 + SendImage.Width)
        Me.SendFont.Left = Me.Width - (100 + SendFont.Width)
        Me.PackMod.Left = Me.Width - (100 + PackMod.Width)
        Me.DeleteFile.Left = Me.Width - (100 + DeleteFile.Width)
        Me.FormatFlash.Left = Me.Width - (100 + FormatFlash.Width)
        Me.FormatJ.Left = Me.Width - (100 + FormatJ.Width)

        ' Label8 sits 200 pixels left of FormatJ. Label14 and Label15 sit 60 below the ListView1
        ' height, with Label16 directly under them.
        Me.Label8.Left = Me.FormatJ.Left - 200
        Me.Label14.Top = Me.ListView1.Height + 60
        Me.Label15.Top = Me.Label14.Top
        Me.Label16.Top = Me.Label15.Top + Me.Label15.Height

        Dim i As Integer
        Dim Instructions() As String
        Dim mdlwidth As Short
        Dim mdlheight As Short
        Dim labelwidth As Short = 140
        Dim labelheight As Short = 20
        Dim labelxloc As Short = 40
        Dim ListViewRight As Short
        Dim ListViewY1 As Short

        'load module data into controls
        counter = 0

        mdlwidth = Me.ModulesTab.Width
        mdlheight = Me.ModulesTab.Height
        lngWidth = Me.ListView1.Width
        lngLoc = Me.ListView1.Left
        ' Module labels go in a column just right of ListView1. E.g. Left 10 and Width 490 give
        ' (500 * 1.09) = 545. A tab height of 400 gives a first Y of 60, and each further label is
        ' placed 40 lower: 100, 140, and so on.
        ListViewRight = CShort((lngLoc + lngWidth) * 1.09)
        ListViewY1 = CShort(0.15 * mdlheight)

        Me.ListView1.Items.Clear()
        i = 0

        ' The loop stops at Length - 2, so the piece after the last carriage return is never
        ' parsed. That piece is empty when the reply ends with a carriage return.
        Instructions = Instring.Split(Chr(13)) 'split up the string by CR

        Try
            For idx = 0 To Instructions.Length - 2

                If Mid(Instructions(idx), 1, 6) = "MODULE" Then
                    ' Only the last character of the line is kept, so a line ending in "B" gives
                    ' "B". Later AVAILABLE lines and file rows are tagged with this value until
                    ' the next MODULE line.
                    ModNum = Mid(Instructions(idx), Instructions(idx).Length, 1)
                ElseIf Mid(Instructions(idx), 1, 9) = "AVAILABLE" Then
                    ' The count is the text from the 18th character on. CLng throws if that text
                    ' is not numeric, and the outer Catch then stops the whole parse. A count of 0
                    ' adds no label.
                    AvailableBytes = Mid(Instructions(idx), 18)
                    If Not (CLng(AvailableBytes) = 0) Then
                        FontListLabel(fstextcount) = New Label
                        ' The "Module" prefix is what the removal loop above looks for, so these
                        ' labels are removed on the next parse.
                        FontListLabel(fstextcount).Name = "Module" & ModNum
                        FontListLabel(fstextcount).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                        FontListLabel(fstextcount).Location = New Point(ListViewRight, ListViewY1)
                        FontListLabel(fstextcount).Size = New System.Drawing.Size(labelwidth, labelheight)
                        FontListLabel(fstextcount).Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Regular)
                        FontListLabel(fstextcount).BackColor = System.Drawing.Color.White
                        FontListLabel(fstextcount).Text = "Module " & ModNum & " = " & AvailableBytes 'list the module information (label or graphics)
                        Me.ModulesTab.Controls.Add(FontListLabel(fstextcount))

                        fstextcount = fstextcount + 1 'increment the counter
                        ListViewY1 = ListViewY1 + 40
                    End If
                Else
                    ' A line is split on commas and used only when it has exactly three fields.
                    ' The second field is split on spaces and its first token is checked. E.g.
                    ' "a,5 b,c" adds the row a, ModNum, c, 5. "a,0 b,c" is skipped. With "a, 5,c"
                    ' the first token is empty, so the row is added with an empty last column.
                    Temp = Instructions(idx).Split(",")
                    If Temp.Length = 3 Then
                        Temp1 = Temp(1).Split(" ")
                        If Mid(Temp1(0), 1, 1) <> "0" Then
                            ListView1.Items.Add(Temp(0))
                            ' ListView1 was cleared before the loop and i counts only the rows
                            ' added, so Items(i) is always the row just added.
                            ListView1.Items(i).SubItems.Add(ModNum)
                            ListView1.Items(i).SubItems.Add(Temp(2))
                            ListView1.Items(i).SubItems.Add(Temp1(0))
                            i += 1
                        End If
                    End If
                End If

            Next
        Catch ex As Exception
            ' Labels and rows added before the exception stay on the form; the lines after it are
            ' not parsed.
            MsgBox("Error parsing module data" & vbCrLf & ex.ToString, MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
        End Try

    End Sub
End Class
