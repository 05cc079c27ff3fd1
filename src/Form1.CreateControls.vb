' Rebuilds the settings editor. It empties the tab pages, Panel1 and Configuration, although
' CommTab keeps its first two controls. It then walks MnemonicData in index order and, for each
' entry FindMnemonic marks found, adds a caption label and one editor picked by ControlType:
' ComboBox, NumericUpDown, ctlIPAddress or TextBox. ConfigArea picks the container and which of
' six row counters sets the vertical position. Starting values come from PtrResponseString through
' FindData and GetDataCommand, and are then matched to Selections or bounded by RangesArray and
' UnitsOfMeasure. WiFiDisabled carries state to later mnemonics, so order matters, and any
' exception ends the whole loop with one message.
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Create Controls "

    ''' <summary>
    ''' Reads MnemonicData, Selections, RangesArray, PtrResponseString, UnitsOfMeasure and the
    ''' printer model fields while it loops, so all of them need to be filled before the call. It
    ''' starts by removing the controls in each container, so calling it again replaces the editors
    ''' instead of adding a second set beside the old one.
    ''' </summary>
    Private Sub CreateControls()

        ' Create the controls and set their properties
        Dim j As Short
        ' c holds the command text from GetDataCommand for the mnemonic being built. It is
        ' declared once for the whole method, so the Catch message shows whichever command was
        ' read last.
        Dim c As String
        ' All layout values are pixel counts held in Short. Positions are computed as 5 +
        ' rowheight * row, so row 2 gives y = 85 and row 3 gives y = 125.
        Dim g, colWidth, rowheight, xPos, editorXPos, ctlHeight, lblWidth As Short
        ' One row counter per container: m for MediaTab, p for Panel1, prt for PrintTab, com for
        ' CommTab, op for OptionsTab and cfg for Configuration. cfg is not assigned below and
        ' starts at 0 like every Short local.
        Dim m, p, op, cfg, com, prt As Short
        ' l0 indexes the control-removal loops and l1 walks the Selections and RangesArray tables.
        Dim l0 As Short, l1 As Short
        ' y keeps the raw setting text from GetNumericData. It is only assigned when a RangesArray
        ' entry matches, so a Scroll mnemonic with no match reuses the text left by an earlier
        ' one.
        Dim n, y As String
        ' dvalue is Object because it holds either the selection text from GetSelectionText or a
        ' substring sliced from padval or c. FindString, SetAddress and TextBox.Text all receive
        ' it.
        Dim dvalue As Object
        ' varval is the scaled number handed to NumericUpDown.Value. It is not reset per mnemonic,
        ' so a DecimalPlaces outside 0 to 2 leaves the previous mnemonic's value in place.
        Dim varval As Decimal
        ' These arrays are indexed by counter with upper bound mnemonic_count. They are locals, so
        ' once the method returns, the controls remain reachable only through their containers'
        ' Controls collections.
        Dim pn(mnemonic_count) As ComboBox
        Dim ctlip(mnemonic_count) As ctlIPAddress
        Dim captionLabels(mnemonic_count) As Label
        Dim pna(mnemonic_count) As NumericUpDown
        ' pnt0 has a fixed upper bound of 200, so a Text mnemonic needs a counter of 200 or less.
        ' A higher index throws and ends the loop through the Catch.
        Dim pnt0(200) As TextBox
        Dim padval As String
        Dim commOffset As Integer
        ' rowPos is the y position shared by a Comms label and its IP or text editor. Only the
        ' "Comms" cases of the IP and Text label switches assign it.
        Dim rowPos As Integer
        ' SelectPrinter keeps the first two characters of PrinterModel for the IM and SC range
        ' overrides in the Configuration branch.
        Dim SelectPrinter As String
        ' WiFiDisabled starts False on every call and turns True only when the "WSS" combo reads
        ' "Disable". From then on it disables the WiFi editors built later in the same run.
        Dim WiFiDisabled As Boolean

        ' Each call starts every container at row 0, so rebuilt editors line up from the top
        ' again.
        m = 0
        prt = 0
        p = 0
        op = 0
        com = 0
        WiFiDisabled = False

        ' counter is not a local, so it is shared with the rest of the class. The Catch reads it
        ' to name the caption of the mnemonic that failed, and after an error it is left at that
        ' index.
        counter = 0

        'set row width, label width
        colWidth = 200
        ' Rows are rowheight apart and controls are ctlHeight tall. Both are 40, so neighbouring
        ' rows touch with no gap.
        xPos = 20
        ' The editor column starts where labels end: 20 plus the 250 label width.
        editorXPos = 270
        rowheight = 40
        lblWidth = 250
        ctlHeight = 40

        'Clear all status labels
        Label17.Hide()
        Label18.Hide()
        Label19.Hide()
        Label20.Hide()
        Label21.Hide()
        Label22.Hide()

        'Remove all controls added during startup snapin
        g = MediaTab.Controls.Count
        ' Controls are removed from the highest index down. Removing at index l0 shifts only later
        ' items, so walking backward visits each control once, whereas a forward loop would skip
        ' every other one.
        If g > 0 Then
            For l0 = (g - 1) To 0 Step -1
                MediaTab.Controls.Remove(MediaTab.Controls(l0))
            Next l0
        End If
        g = CommTab.Controls.Count
        If g > 0 Then
            ' This loop stops at index 2, so CommTab keeps its first two controls across rebuilds
            ' while every later one is removed.
            For l0 = (g - 1) To 2 Step -1
                CommTab.Controls.Remove(CommTab.Controls(l0))
            Next l0
        End If
        g = PrintTab.Controls.Count
        If g > 0 Then
            For l0 = (g - 1) To 0 Step -1
                PrintTab.Controls.Remove(PrintTab.Controls(l0))
            Next l0
        End If
        g = OptionsTab.Controls.Count
        If g > 0 Then
            For l0 = (g - 1) To 0 Step -1
                OptionsTab.Controls.Remove(OptionsTab.Controls(l0))
            Next l0
        End If
        ' Panel1 holds the LabelSense editors and is emptied completely, like the tab pages.
        g = Panel1.Controls.Count
        If g > 0 Then
            For l0 = (g - 1) To 0 Step -1
                Panel1.Controls.Remove(Panel1.Controls(l0))
            Next l0
        End If
        ' The Configuration container is emptied completely before its row counter cfg restarts at
        ' 0.
        g = Configuration.Controls.Count
        If g > 0 Then
            For l0 = (g - 1) To 0 Step -1
                Configuration.Controls.Remove(Configuration.Controls(l0))
            Next l0
        End If

        'N/A Network = 0 YES Network = 80
        If networkvalid = True Then
            ' Comms rows start 80 pixels lower when networkvalid is True, and every Comms y
            ' position adds commOffset. Example: com = 1 gives 80 + 5 + 40 = 125.
            commOffset = 80
        Else
            commOffset = 0
        End If


        ' One Try wraps the whole loop, so a failure on any mnemonic skips that mnemonic and every
        ' later one. Controls already added stay where they are.
        Try
            ' counter runs from 0 to mnemonic_count - 1, so the arrays' last slot, index
            ' mnemonic_count, is never filled.
            Do While counter < mnemonic_count

                'find the next mnemonic according to counters
                FindMnemonic(counter)
                ' FindMnemonic(counter) sets MnemonicFound, which gates all four branches. An
                ' entry that is not found, or has another ControlType, gets no controls but still
                ' advances counter.
                If MnemonicData(counter).ControlType = "List" And MnemonicFound Then

                    ' The label uses the same row counter as its editor. That counter advances
                    ' only in the editor's switch below, so the label and its editor land on one
                    ' row.
                    captionLabels(counter) = New Label
                    captionLabels(counter).Size = New System.Drawing.Size(lblWidth, ctlHeight)
                    captionLabels(counter).Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)

                    'Set label values based on tab
                    Select Case MnemonicData(counter).ConfigArea
                        Case "MediaBasic"
                            ' A MediaBasic label with m = 3 sits at y = 5 + 40 * 3 = 125.
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * m)
                            MediaTab.Controls.Add(captionLabels(counter))
                        Case "LabelSense"
                            ' LabelSense labels go into Panel1 rather than a tab page and use row
                            ' counter p.
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * p)
                            Panel1.Controls.Add(captionLabels(counter))
                        Case "Print"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * prt)
                            PrintTab.Controls.Add(captionLabels(counter))
                        Case "Comms"
                            ' Comms labels add commOffset so they line up with the Comms editors,
                            ' which are positioned the same way below.
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, commOffset + 5 + rowheight * com)
                            CommTab.Controls.Add(captionLabels(counter))
                        Case "Options"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * op)
                            OptionsTab.Controls.Add(captionLabels(counter))
                        Case "Configuration"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * cfg)
                            Configuration.Controls.Add(captionLabels(counter))
                    End Select

                    'Set the text more accuratly than the size property
                    captionLabels(counter).Text = MnemonicData(counter).MnemonicName

                    'Create a combo box for this command
                    pn(counter) = New ComboBox
                    pn(counter).Size = New System.Drawing.Size(colWidth, ctlHeight)
                    ' This location is only a placeholder that every ConfigArea case below
                    ' replaces. A ConfigArea matching none of the six cases leaves the combo at
                    ' this position and never adds it to any container.
                    pn(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * (counter + 1))
                    ' The Name is the mnemonic code, which the special cases below test: WSS, WSA,
                    ' WSK, ST, SL, LS, EM, DM and UM.
                    pn(counter).Name = MnemonicData(counter).Mnemonic

                    'Get command for this mnemonic
                    padval = FindData(";" + pn(counter).Name, 1, PtrResponseString, 12)
                    ' The mnemonic is first searched with a leading semicolon. Only when that
                    ' returns an empty string is the bare mnemonic searched instead.
                    If padval = "" Then
                        padval = FindData(pn(counter).Name, 1, PtrResponseString, 12)
                        c = GetDataCommand(Mid$(padval, 1))
                    Else
                        ' With the semicolon form, the first character of the result is dropped
                        ' before GetDataCommand, while the fallback result is passed whole.
                        c = GetDataCommand(Mid$(padval, 2))
                    End If

                    'get current setting of this command
                    dvalue = GetSelectionText(c)

                    ' DropDownList allows only listed items. Sorted is set before any item is
                    ' added, so every list shows alphabetically whatever order Items.Add used.
                    pn(counter).DropDownStyle = ComboBoxStyle.DropDownList
                    pn(counter).Sorted = True

                    'currently a combo list with disable/enable turn off the other associated mnemonics
                    If pn(counter).Name = "WSS" Then
                        ' The handler is attached before SelectedIndex is set below, so it can
                        ' already fire while this combo is being filled and selected.
                        AddHandler pn(counter).SelectedValueChanged, AddressOf WiFiSecChange
                        ' Only an exact "Disable" from GetSelectionText sets WiFiDisabled.
                        If dvalue = "Disable" Then
                            WiFiDisabled = True
                        End If
                    End If
                    ' Combos whose names start with "WSA" or "WSK" are disabled only if WSS came
                    ' earlier in MnemonicData and read "Disable". One placed before WSS in that
                    ' order is never disabled here.
                    If Mid$(pn(counter).Name, 1, 3) = "WSA" Or Mid$(pn(counter).Name, 1, 3) = "WSK" Then
                        If WiFiDisabled = True Then
                            pn(counter).Enabled = False
                        End If
                    End If

                    'find out what type of selections
                    Select Case MnemonicData(counter).ConfigArea
                        ' Every List case follows the same order: move the combo to its row, fill
                        ' the items, add the combo to the container, select the current value,
                        ' then advance the row counter.
                        Case "MediaBasic" 'set up the possible selections and the current value
                            l1 = 0
                            pn(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * m)

                            'Default Stripper selection for S Model is reflective     // Defect# 1795
                            If Mid$(PrinterModel, 1, 1) = "S" And pn(counter).Name = "ST" Then
                                ' For a model whose first character is "S", ST gets exactly these
                                ' two items instead of the Selections table. With sorting, they
                                ' show as "Continuous" then "Reflective".
                                pn(counter).Items.Add("Reflective")
                                pn(counter).Items.Add("Continuous")
                            Else
                                ' The whole Selections table is scanned, and every entry whose key
                                ' equals MnemonicKey is added. SelectedIndex = 0 is provisional,
                                ' because FindString below replaces it.
                                Do While l1 < selections_count
                                    If SelectionsKey(l1) = MnemonicData(counter).MnemonicKey Then
                                        pn(counter).Items.Add(Selections(l1))
                                        pn(counter).SelectedIndex = 0
                                    End If
                                    l1 = l1 + 1
                                Loop
                            End If

                            MediaTab.Controls.Add(pn(counter))

                            ' FindString does a case-insensitive prefix search and returns the
                            ' first matching index, or -1. A -1 leaves the combo blank when the
                            ' current value is not listed. Example: items "Auto" and "Host" with
                            ' dvalue "Host" give index 1.
                            n = pn(counter).FindString(dvalue)
                            'select current setting in the combo
                            pn(counter).SelectedIndex = n
                            ' m advances only after the combo is placed, so the next MediaBasic
                            ' mnemonic of any type takes the next row.
                            m = m + 1

                        ' LabelSense combos go into Panel1 with row counter p and always use the
                        ' Selections table.
                        Case "LabelSense"
                            l1 = 0
                            pn(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * p)
                            Do While l1 < selections_count
                                If SelectionsKey(l1) = MnemonicData(counter).MnemonicKey Then
                                    pn(counter).Items.Add(Selections(l1))
                                    pn(counter).SelectedIndex = 0
                                End If
                                l1 = l1 + 1
                            Loop
                            Panel1.Controls.Add(pn(counter))

                            n = pn(counter).FindString(dvalue)
                            pn(counter).SelectedIndex = n
                            p = p + 1

                        ' Print combos use prt. SL ignores the Selections table and gets a fixed
                        ' list chosen from the printer fields.
                        Case "Print"
                            l1 = 0
                            pn(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * prt)

                            'Default Stripper selection for E4000e is cut //  Defect# 1795
                            If pn(counter).Name = "SL" Then
                                'Clipper
                                If PrinterType = "M" Or Mid$(PrinterModel, 1, 3) = "ALL" Then
                                    ' The conditions are tested in order, so a PrinterType of "M",
                                    ' or a model starting "ALL", gets only Auto and Host even if a
                                    ' later condition would also match.
                                    pn(counter).Items.Add("Auto")
                                    pn(counter).Items.Add("Host")
                                ElseIf PrinterModel = "EX2" Then
                                    pn(counter).Items.Add("Host")
                                    pn(counter).Items.Add("Peel")
                                    pn(counter).Items.Add("Tear")
                                    pn(counter).Items.Add("None")
                                ElseIf PrinterCode = "Nios" Or PrinterModel = "E4205e" Or PrinterModel = "E4304e" Then
                                    pn(counter).Items.Add("Cut")
                                    pn(counter).Items.Add("Host")
                                    pn(counter).Items.Add("Peel")
                                    pn(counter).Items.Add("Tear")
                                    pn(counter).Items.Add("None")
                                Else
                                    ' Any printer not matched above gets this list. With Sorted it
                                    ' shows as Cover, Cut, Host, None, Peel, so item positions
                                    ' differ from the Add order.
                                    pn(counter).Items.Add("Cut")
                                    pn(counter).Items.Add("Host")
                                    pn(counter).Items.Add("Peel")
                                    pn(counter).Items.Add("Cover")
                                    pn(counter).Items.Add("None")
                                End If
                            Else
                                ' Every Print combo other than SL is filled from the Selections
                                ' table by key.
                                Do While l1 < selections_count
                                    If SelectionsKey(l1) = MnemonicData(counter).MnemonicKey Then
                                        pn(counter).Items.Add(Selections(l1))
                                        pn(counter).SelectedIndex = 0
                                    End If
                                    l1 = l1 + 1
                                Loop
                            End If
                            PrintTab.Controls.Add(pn(counter))

                            n = pn(counter).FindString(dvalue)
                            pn(counter).SelectedIndex = n
                            prt = prt + 1

                        ' Comms combos add commOffset to their y position, matching their labels.
                        Case "Comms"
                            l1 = 0
                            pn(counter).Location = New System.Drawing.Point(editorXPos, commOffset + 5 + rowheight * com)
                            Do While l1 < selections_count
                                If SelectionsKey(l1) = MnemonicData(counter).MnemonicKey Then
                                    pn(counter).Items.Add(Selections(l1))
                                    pn(counter).SelectedIndex = 0
                                End If
                                l1 = l1 + 1
                            Loop
                            CommTab.Controls.Add(pn(counter))
                            n = pn(counter).FindString(dvalue)
                            pn(counter).SelectedIndex = n
                            com = com + 1

                        ' Options combos use row counter op and the Selections table.
                        Case "Options"
                            l1 = 0
                            pn(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * op)
                            Do While l1 < selections_count
                                If SelectionsKey(l1) = MnemonicData(counter).MnemonicKey Then
                                    pn(counter).Items.Add(Selections(l1))
                                    pn(counter).SelectedIndex = 0
                                End If
                                l1 = l1 + 1
                            Loop
                            OptionsTab.Controls.Add(pn(counter))
                            n = pn(counter).FindString(dvalue)
                            pn(counter).SelectedIndex = n
                            op = op + 1

                        ' Configuration combos use cfg. LS, EM and DM replace the Selections list,
                        ' and LS and DM also replace dvalue.
                        Case "Configuration"
                            l1 = 0
                            pn(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * cfg)
                            If pn(counter).Name = "LS" Then
                                ' LS lists "ENGLISH" followed by the PrinterLanguagesCount entries
                                ' of PrinterLanguages. With a count of 0, only "ENGLISH" is
                                ' offered.
                                pn(counter).Items.Add("ENGLISH")
                                For j = 0 To (PrinterLanguagesCount - 1)
                                    pn(counter).Items.Add(PrinterLanguages(j))
                                Next j
                            Else
                                ' adding dtpl and dpl to emulation for tabletop
                                If pn(counter).Name = "EM" And PrinterType = "S" Then
                                    ' With PrinterType "S", EM offers only DPL and DTPL, and the
                                    ' Selections table is not read.
                                    pn(counter).Items.Add("DPL")
                                    pn(counter).Items.Add("DTPL")
                                Else
                                    ' Configuration combos other than LS, and EM on an "S" type,
                                    ' are filled from the Selections table by key.
                                    Do While l1 < selections_count
                                        If SelectionsKey(l1) = MnemonicData(counter).MnemonicKey Then
                                            pn(counter).Items.Add(Selections(l1))
                                            pn(counter).SelectedIndex = 0
                                        End If
                                        l1 = l1 + 1
                                    Loop
                                End If
                            End If

                            'Change Item Selections for 'DM' based on Model & Module Type   Defect# 7210, 7108
                            If pn(counter).Name = "DM" Then
                                ' When ModuleTypes is True, the DM list built above is discarded
                                ' and only A and B are offered.
                                If ModuleTypes = True Then
                                    pn(counter).Items.Clear()
                                    pn(counter).Items.Add("A")
                                    pn(counter).Items.Add("B")
                                End If
                                ' DM's current value is the single character at position 4 of
                                ' padval rather than GetSelectionText's result. Example: a padval
                                ' whose fourth character is "B" selects item "B".
                                dvalue = Mid$(padval, 4, 1)
                            End If

                            ' UM's handler is attached before SelectedIndex is set, so selecting
                            ' the current value can raise it while currentUM still holds the value
                            ' it had before this call.
                            If pn(counter).Name = "UM" Then
                                AddHandler pn(counter).SelectedValueChanged, AddressOf UnitOfMeasure_Change
                            End If
                            Configuration.Controls.Add(pn(counter))
                            If pn(counter).Name = "LS" Then
                                ' For LS, the six characters from position 4 of padval become
                                ' dvalue. Because FindString compares prefixes, a value of
                                ' "ENGLIS" still matches the item "ENGLISH".
                                dvalue = Mid(padval, 4, 6)
                            End If
                            n = pn(counter).FindString(dvalue)
                            pn(counter).SelectedIndex = n
                            cfg = cfg + 1

                            'Saving current UnitsOfMeaure to know which values to display  in UnitOfMeasure_Change   defect#3290,4599
                            If pn(counter).Name = "UM" Then
                                ' currentUM is assigned after the selection, so it records the
                                ' value read from the printer, not one chosen later by the user.
                                currentUM = dvalue
                            End If
                    End Select

                    'Begin a section for controls of "Scroll" type ****************************************************************************
                ElseIf MnemonicData(counter).ControlType = "Scroll" And MnemonicFound Then
                    ' Scroll mnemonics get the same label placement as List ones, but with a
                    ' NumericUpDown as the editor.
                    captionLabels(counter) = New Label
                    captionLabels(counter).Size = New System.Drawing.Size(lblWidth, ctlHeight)
                    captionLabels(counter).Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)

                    'Set label values based on tab
                    Select Case MnemonicData(counter).ConfigArea
                        Case "MediaBasic"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * m)
                            MediaTab.Controls.Add(captionLabels(counter))
                        Case "LabelSense"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * p)
                            Panel1.Controls.Add(captionLabels(counter))
                        Case "Print"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * prt)
                            PrintTab.Controls.Add(captionLabels(counter))
                        Case "Comms"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, commOffset + 5 + rowheight * com)
                            CommTab.Controls.Add(captionLabels(counter))
                        Case "Options"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * op)
                            OptionsTab.Controls.Add(captionLabels(counter))
                        Case "Configuration"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * cfg)
                            Configuration.Controls.Add(captionLabels(counter))
                    End Select
                    'set the text more accurately
                    captionLabels(counter).Text = MnemonicData(counter).MnemonicName

                    ' A new NumericUpDown starts with Minimum 0, Maximum 100, DecimalPlaces 0 and
                    ' Increment 1. A mnemonic with no RangesArray match keeps those defaults.
                    pna(counter) = New NumericUpDown
                    pna(counter).Size = New System.Drawing.Size(colWidth, ctlHeight)
                    ' As with the combos, this position is a placeholder that each ConfigArea case
                    ' replaces.
                    pna(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * (counter + 1))
                    pna(counter).Name = MnemonicData(counter).Mnemonic

                    'Get command for this mnemonic
                    padval = FindData(";" + pna(counter).Name, 1, PtrResponseString, 8)

                    ' Unlike the List branch, only the semicolon form is searched here, with no
                    ' bare-name fallback, and the first character of the result is always dropped.
                    c = GetDataCommand(Mid$(padval, 2))
                    pna(counter).TextAlign = HorizontalAlignment.Right
                    Select Case MnemonicData(counter).ConfigArea

                        Case "MediaBasic"
                            l1 = 0
                            pna(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * m)
                            ' Every RangesArray entry whose key matches is applied in turn. With
                            ' two matches, the later entry's bounds win and the unit suffix is
                            ' appended twice.
                            Do While l1 < ranges_count
                                If RangesArray(l1).RangesKey = MnemonicData(counter).MnemonicKey Then
                                    ' GetNumericData receives the command text and the entry's
                                    ' unit string. Its result in y is scaled below by the
                                    ' DecimalPlaces set here.
                                    y = GetNumericData(c, RangesArray(l1).RangesUnits)

                                    If RangesArray(l1).RangesUnits = "inch" Then
                                        If UnitsOfMeasure = "Imperial" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (in)"
                                            ' Minimum is set before Maximum. NumericUpDown raises
                                            ' Maximum to meet a Minimum above it and lowers
                                            ' Minimum to meet a Maximum below it, so the final
                                            ' pair is whatever the last setter left.
                                            pna(counter).Minimum = RangesArray(l1).MinRange
                                            If pna(counter).Name = "LW" Then
                                                ' LW takes its upper bound from maxwidth rather than
                                                ' from the table, in both unit systems.
                                                pna(counter).Maximum = maxwidth
                                            Else
                                                pna(counter).Maximum = RangesArray(l1).MaxRange
                                            End If
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                            pna(counter).Increment = RangesArray(l1).StepRange

                                        ElseIf UnitsOfMeasure = "Metric" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (mm)"
                                            ' Metric bounds are the inch bounds times 25.4.
                                            ' Example: a MinRange of 0.25 becomes 6.35 mm, and a
                                            ' maxwidth of 4.1 becomes Math.Round(104.14, 1) =
                                            ' 104.1.
                                            pna(counter).Minimum = RangesArray(l1).MinRange * 25.4
                                            If pna(counter).Name = "LW" Then
                                                pna(counter).Maximum = Math.Round(maxwidth * 25.4, 1)
                                            Else
                                                pna(counter).Maximum = Math.Round(RangesArray(l1).MaxRange * 25.4, 1)
                                            End If
                                            ' A table DecimalPlaces of 0 would give -1 here, which
                                            ' the DecimalPlaces setter rejects with an exception.
                                            ' Metric inch entries therefore need at least 1.
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces - 1
                                            ' The step is scaled to match the millimetre bounds: a
                                            ' StepRange of 0.01 in becomes 0.1 mm. Only this tab
                                            ' scales the increment for metric.
                                            pna(counter).Increment = RangesArray(l1).StepRange * 10
                                        End If
                                    Else
                                        ' For ips in this tab only the label changes. The range is
                                        ' taken as is and not converted to mm/sec, so the label
                                        ' says in/sec in either unit.
                                        If RangesArray(l1).RangesUnits = "ips" Then
                                            If UnitsOfMeasure = "Imperial" Then
                                                captionLabels(counter).Text = captionLabels(counter).Text + " (in/sec)"
                                            ElseIf UnitsOfMeasure = "Metric" Then
                                                captionLabels(counter).Text = captionLabels(counter).Text + " (in/sec)"
                                            End If
                                        End If
                                        ' Entries whose unit is not "inch" use the table bounds
                                        ' unchanged in both unit systems.
                                        pna(counter).Minimum = RangesArray(l1).MinRange
                                        pna(counter).Maximum = RangesArray(l1).MaxRange
                                        pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                        pna(counter).Increment = RangesArray(l1).StepRange
                                    End If
                                End If
                                l1 = l1 + 1
                            Loop
                            MediaTab.Controls.Add(pna(counter))

                            ' Text from GetNumericData is divided by 10 or 100 according to the
                            ' final DecimalPlaces. With 1, "125" gives 12.5; with 2, it gives
                            ' 1.25.
                            Select Case pna(counter).DecimalPlaces
                                Case 0
                                    varval = CDec(y)
                                Case 1
                                    varval = CDec(y) / 10
                                Case 2
                                    varval = CDec(y) / 100
                            End Select
                            ' Both bounds are clamped here. A value outside Minimum..Maximum would
                            ' make the Value setter throw, and the Catch below would skip every
                            ' remaining mnemonic.
                            If (varval > pna(counter).Maximum) Then
                                pna(counter).Value = pna(counter).Maximum
                            ElseIf (varval < pna(counter).Minimum) Then
                                pna(counter).Value = pna(counter).Minimum
                            Else
                                pna(counter).Value = varval
                            End If
                            ' m advances once per Scroll mnemonic, keeping the next label and
                            ' editor on a fresh row.
                            m = m + 1
                            l1 = l1 + 1

                        ' LabelSense spinners go into Panel1 on row p, with the same unit handling
                        ' as the other tabs except the special speed and size limits.
                        Case "LabelSense"
                            l1 = 0
                            pna(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * p)
                            Do While l1 < ranges_count
                                If RangesArray(l1).RangesKey = MnemonicData(counter).MnemonicKey Then
                                    y = GetNumericData(c, RangesArray(l1).RangesUnits)

                                    If RangesArray(l1).RangesUnits = "inch" Then
                                        If UnitsOfMeasure = "Imperial" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (in)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange
                                            pna(counter).Maximum = RangesArray(l1).MaxRange
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                        ElseIf UnitsOfMeasure = "Metric" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (mm)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange * 25.4
                                            ' Metric bounds here are not rounded: a MaxRange of
                                            ' 0.5 becomes 12.7 mm.
                                            pna(counter).Maximum = RangesArray(l1).MaxRange * 25.4
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces - 1
                                        End If
                                    Else
                                        pna(counter).Minimum = RangesArray(l1).MinRange
                                        pna(counter).Maximum = RangesArray(l1).MaxRange
                                        pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                    End If
                                    ' Increment is taken from StepRange as is, in both unit
                                    ' systems.
                                    pna(counter).Increment = RangesArray(l1).StepRange
                                End If
                                l1 = l1 + 1
                            Loop
                            Panel1.Controls.Add(pna(counter))

                            Select Case pna(counter).DecimalPlaces
                                Case 0
                                    varval = CDec(y)
                                Case 1
                                    varval = CDec(y) / 10
                                Case 2
                                    varval = CDec(y) / 100
                            End Select
                            If (varval > pna(counter).Maximum) Then
                                pna(counter).Value = pna(counter).Maximum
                            ElseIf (varval < pna(counter).Minimum) Then
                                pna(counter).Value = pna(counter).Minimum
                            Else
                                pna(counter).Value = varval
                            End If

                            p = p + 1
                            l1 = l1 + 1

                        ' Print spinners add special limits for speeds, row adjustments, PA and CA
                        ' on top of the table ranges.
                        Case "Print"
                            l1 = 0
                            pna(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * prt)

                            Do While l1 < ranges_count
                                If RangesArray(l1).RangesKey = MnemonicData(counter).MnemonicKey Then
                                    y = GetNumericData(c, RangesArray(l1).RangesUnits)

                                    'Modify to adjust for metric values & for interval by user defined unitsOfMeasure
                                    If RangesArray(l1).RangesUnits = "inch" Then
                                        If UnitsOfMeasure = "Imperial" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (in)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange
                                            pna(counter).Maximum = RangesArray(l1).MaxRange
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                        ElseIf UnitsOfMeasure = "Metric" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (mm)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange * 25.4
                                            pna(counter).Maximum = RangesArray(l1).MaxRange * 25.4
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces - 1
                                        End If
                                    ElseIf RangesArray(l1).RangesUnits = "ips" Then
                                        If UnitsOfMeasure = "Imperial" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (in/sec)"
                                            ' the maximum print speed must change for S classes
                                            If pna(counter).Name = "pS" Then
                                                ' Imperial speed maxima come from maxprintspeed,
                                                ' maxbackspeed, maxslewspeed and maxfeedspeed
                                                ' instead of the table. Any other ips mnemonic keeps
                                                ' the Maximum it already had.
                                                pna(counter).Maximum = maxprintspeed
                                                If Mid(PrinterModel, 1, 1) = "S" Then
                                                    ' SClassSpeedList is hooked to pS and SS only for
                                                    ' models starting "S", and only in imperial. The
                                                    ' metric branch below attaches no such handler.
                                                    AddHandler pna(counter).ValueChanged, AddressOf SClassSpeedList
                                                End If
                                            ElseIf pna(counter).Name = "BS" Then
                                                pna(counter).Maximum = maxbackspeed
                                            ElseIf pna(counter).Name = "FS" Then
                                                pna(counter).Maximum = maxslewspeed
                                                ' FS gets SlewSpeed_ValueChanged in both unit
                                                ' systems. It is attached before Value is set, so
                                                ' the first assignment below can already trigger it.
                                                AddHandler pna(counter).ValueChanged, AddressOf SlewSpeed_ValueChanged
                                            ElseIf pna(counter).Name = "SS" Then
                                                pna(counter).Maximum = maxfeedspeed
                                                If Mid(PrinterModel, 1, 1) = "S" Then
                                                    AddHandler pna(counter).ValueChanged, AddressOf SClassSpeedList
                                                End If
                                            End If
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                            ' Minimum is set after the maximum override, so in
                                            ' imperial the table minimum applies unless the S32
                                            ' rule below replaces it.
                                            pna(counter).Minimum = RangesArray(l1).MinRange

                                            ' S32 test printer does not actually run at slower speeds - this is a **cheat**
                                            If Mid(PrinterModel, 1, 3) = "S32" And (pna(counter).Name = "pS" Or pna(counter).Name = "SS") Then
                                                ' This runs after the table minimum, so for models
                                                ' starting "S32" it is the final lower bound of pS
                                                ' and SS.
                                                pna(counter).Minimum = 4
                                            End If
                                        ElseIf UnitsOfMeasure = "Metric" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (mm/sec)"
                                            If pna(counter).Name = "pS" Then
                                                ' Metric speed maxima are rounded to whole mm/sec.
                                                ' Example: a maxprintspeed of 12 gives
                                                ' Math.Round(304.8) = 305.
                                                pna(counter).Maximum = Math.Round(maxprintspeed * 25.4)
                                            ElseIf pna(counter).Name = "BS" Then
                                                pna(counter).Maximum = Math.Round(maxbackspeed * 25.4)
                                            ElseIf pna(counter).Name = "FS" Then
                                                pna(counter).Maximum = Math.Round(maxslewspeed * 25.4)
                                                AddHandler pna(counter).ValueChanged, AddressOf SlewSpeed_ValueChanged
                                            ElseIf pna(counter).Name = "SS" Then
                                                pna(counter).Maximum = Math.Round(maxfeedspeed * 25.4)
                                            End If
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces - 1
                                            ' The metric speed minimum is rounded the same way: a
                                            ' MinRange of 2 gives Math.Round(50.8) = 51.
                                            pna(counter).Minimum = Math.Round(RangesArray(l1).MinRange * 25.4)
                                        End If

                                    Else
                                        '----- Modified for Defect# 4038, 4039 -----
                                        If pna(counter).Name = "RF" Or pna(counter).Name = "CF" Or pna(counter).Name = "PJ" Or pna(counter).Name = "SA" Then
                                            ' RF, CF, PJ and SA take minRowAdj and maxRowAdj
                                            ' instead of the table bounds, while their
                                            ' DecimalPlaces still comes from the table.
                                            pna(counter).Minimum = minRowAdj
                                            pna(counter).Maximum = maxRowAdj
                                        Else

                                            pna(counter).Minimum = RangesArray(l1).MinRange
                                            pna(counter).Maximum = RangesArray(l1).MaxRange
                                        End If
                                        pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                    End If

                                    ' Increment is set before the PA and CA overrides, which
                                    ' replace it for PrinterType "S".
                                    pna(counter).Increment = RangesArray(l1).StepRange

                                    ' strip motor ramp up applies only to M ,4207, 4203 & G2 models ? check self 6451
                                    If pna(counter).Name = "PA" And PrinterCode = "Toshiba" And Not PrinterType = "S" Then
                                        ' PA's Maximum depends on PrinterCode and PrinterType. For
                                        ' one PrinterCode with a type other than "S" it becomes
                                        ' 255, while the other fields stay as the table set them.
                                        pna(counter).Maximum = 255
                                    ElseIf pna(counter).Name = "PA" And PrinterType = "S" Then
                                        ' For PrinterType "S", PA becomes a two-decimal value up
                                        ' to 9.99 in steps of 0.01. Its caption is replaced
                                        ' outright, dropping any unit suffix added above.
                                        pna(counter).Maximum = 9.99
                                        pna(counter).DecimalPlaces = 2
                                        pna(counter).Increment = 0.01
                                        captionLabels(counter).Text = "Cut/Tear Position (in)"
                                    End If

                                    If pna(counter).Name = "CA" And PrinterType = "S" Then
                                        ' Maximum is set before Minimum here, so the range -2.55
                                        ' to 2.55 is reached without either setter pulling the
                                        ' other bound.
                                        pna(counter).Maximum = 2.55
                                        pna(counter).Minimum = -2.55
                                        pna(counter).DecimalPlaces = 2
                                        pna(counter).Increment = 0.01
                                        captionLabels(counter).Text = captionLabels(counter).Text + " (in)"
                                    End If
                                End If
                                l1 = l1 + 1
                            Loop
                            PrintTab.Controls.Add(pna(counter))

                            ' Scaling uses DecimalPlaces after the PA and CA overrides, so on an
                            ' "S" type those two are divided by 100.
                            Select Case pna(counter).DecimalPlaces
                                Case 0
                                    varval = CDec(y)
                                Case 1
                                    varval = CDec(y) / 10
                                Case 2
                                    varval = CDec(y) / 100
                            End Select
                            'Modified for supporting unit of measures for print speed, feed speed, back speed, & slew speed defect#5910
                            ' In metric a speed reading (tenths of in/sec) becomes mm/sec before it is held against the
                            ' mm/sec limits.
                            If (pna(counter).Name = "pS" Or pna(counter).Name = "FS" Or pna(counter).Name = "SS" _
                                    Or pna(counter).Name = "BS") And UnitsOfMeasure = "Metric" Then
                                ' With DecimalPlaces 0, a y of "60" gives varval 60, and 60 / 10 *
                                ' 25.4 = 152.4, which rounds to 152. The conversion runs after
                                ' decimal scaling, so a nonzero DecimalPlaces has already divided
                                ' the value.
                                varval = CDec(Math.Round(varval / 10 * 25.4))
                            End If
                            ' Clamping uses the final bounds, including the speed, row adjustment,
                            ' PA and CA overrides above.
                            If (varval > pna(counter).Maximum) Then
                                pna(counter).Value = pna(counter).Maximum
                            ElseIf (varval < pna(counter).Minimum) Then
                                pna(counter).Value = pna(counter).Minimum
                            Else
                                pna(counter).Value = varval
                            End If

                            prt = prt + 1
                            l1 = l1 + 1

                        ' Comms spinners use row counter com plus commOffset, with the same unit
                        ' handling as LabelSense.
                        Case "Comms"
                            l1 = 0
                            pna(counter).Location = New System.Drawing.Point(editorXPos, commOffset + 5 + rowheight * com)
                            Do While l1 < ranges_count
                                If RangesArray(l1).RangesKey = MnemonicData(counter).MnemonicKey Then
                                    y = GetNumericData(c, RangesArray(l1).RangesUnits)

                                    If RangesArray(l1).RangesUnits = "inch" Then
                                        If UnitsOfMeasure = "Imperial" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (in)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange
                                            pna(counter).Maximum = RangesArray(l1).MaxRange
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                        ElseIf UnitsOfMeasure = "Metric" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (mm)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange * 25.4
                                            pna(counter).Maximum = RangesArray(l1).MaxRange * 25.4
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces - 1
                                        End If
                                    Else
                                        pna(counter).Minimum = RangesArray(l1).MinRange
                                        pna(counter).Maximum = RangesArray(l1).MaxRange
                                        pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                    End If
                                    pna(counter).Increment = RangesArray(l1).StepRange
                                End If
                                l1 = l1 + 1
                            Loop
                            CommTab.Controls.Add(pna(counter))
                            Select Case pna(counter).DecimalPlaces
                                Case 0 : varval = CDec(y)
                                Case 1 : varval = CDec(y) / 10
                                Case 2 : varval = CDec(y) / 100
                            End Select
                            If (varval > pna(counter).Maximum) Then
                                pna(counter).Value = pna(counter).Maximum
                            ElseIf (varval < pna(counter).Minimum) Then
                                pna(counter).Value = pna(counter).Minimum
                            Else
                                pna(counter).Value = varval
                            End If
                            com = com + 1
                            l1 = l1 + 1

                        ' Options spinners can also be shown in hexadecimal.
                        Case "Options"
                            l1 = 0
                            pna(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * op)
                            Do While l1 < ranges_count
                                If RangesArray(l1).RangesKey = MnemonicData(counter).MnemonicKey Then

                                    y = GetNumericData(c, RangesArray(l1).RangesUnits)
                                    If RangesArray(l1).RangesUnits = "hex" Then
                                        ' Hexadecimal is set by each matching entry. A "hex" entry
                                        ' also bypasses the inch branch and takes the table bounds
                                        ' unchanged.
                                        pna(counter).Hexadecimal = True
                                    Else
                                        pna(counter).Hexadecimal = False
                                    End If
                                    If RangesArray(l1).RangesUnits = "inch" Then
                                        If UnitsOfMeasure = "Imperial" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (in)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange
                                            pna(counter).Maximum = RangesArray(l1).MaxRange
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                        ElseIf UnitsOfMeasure = "Metric" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (mm)"
                                            ' As in the other tabs, metric bounds are the inch
                                            ' bounds times 25.4 without rounding.
                                            pna(counter).Minimum = RangesArray(l1).MinRange * 25.4
                                            pna(counter).Maximum = RangesArray(l1).MaxRange * 25.4
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces - 1
                                        End If
                                    Else
                                        pna(counter).Minimum = RangesArray(l1).MinRange
                                        pna(counter).Maximum = RangesArray(l1).MaxRange
                                        pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                    End If
                                    pna(counter).Increment = RangesArray(l1).StepRange
                                End If
                                l1 = l1 + 1
                            Loop
                            OptionsTab.Controls.Add(pna(counter))
                            ' 4406 hex DPLs
                            If pna(counter).Hexadecimal = True Then
                                ' In hex mode, y is passed through HexToLong and turned back into
                                ' text, so the DecimalPlaces scaling below works on that result
                                ' rather than on the raw text.
                                varval = HexToLong(y)
                                y = CStr(varval)
                            End If
                            Select Case pna(counter).DecimalPlaces
                                Case 0
                                    varval = CDec(y)
                                Case 1
                                    varval = CDec(y) / 10
                                Case 2
                                    varval = CDec(y) / 100

                            End Select
                            ' As in the other tabs, a value under Minimum is raised to Minimum.
                            If (varval > pna(counter).Maximum) Then
                                pna(counter).Value = pna(counter).Maximum
                            ElseIf (varval < pna(counter).Minimum) Then
                                pna(counter).Value = pna(counter).Minimum
                            Else
                                pna(counter).Value = varval
                            End If

                            op = op + 1
                            l1 = l1 + 1

                        Case "Configuration"
                            ' Only the first two characters of PrinterModel are used here. A model
                            ' starting "EX" keeps the table bounds for IM and SC.
                            SelectPrinter = Mid$(PrinterModel, 1, 2)
                            l1 = 0
                            pna(counter).Location = New System.Drawing.Point(editorXPos, 5 + rowheight * cfg)

                            Do While l1 < ranges_count
                                If RangesArray(l1).RangesKey = MnemonicData(counter).MnemonicKey Then
                                    y = GetNumericData(c, RangesArray(l1).RangesUnits)

                                    If RangesArray(l1).RangesUnits = "inch" Then
                                        If UnitsOfMeasure = "Imperial" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (in)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange
                                            pna(counter).Maximum = RangesArray(l1).MaxRange
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                        ElseIf UnitsOfMeasure = "Metric" Then
                                            captionLabels(counter).Text = captionLabels(counter).Text + " (mm)"
                                            pna(counter).Minimum = RangesArray(l1).MinRange * 25.4
                                            pna(counter).Maximum = RangesArray(l1).MaxRange * 25.4
                                            pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces - 1
                                        End If
                                    Else
                                        ' IM and SC get fixed bounds of 100 to 5120 for one
                                        ' PrinterCode when the model does not start with "EX".
                                        ' Every other case uses the table.
                                        If pna(counter).Name = "IM" And PrinterCode = "Motorola" And Not SelectPrinter = "EX" Then
                                            pna(counter).Minimum = 100
                                            pna(counter).Maximum = 5120
                                        ElseIf pna(counter).Name = "SC" And PrinterCode = "Motorola" And Not SelectPrinter = "EX" Then
                                            pna(counter).Minimum = 100
                                            pna(counter).Maximum = 5120
                                        Else
                                            pna(counter).Minimum = RangesArray(l1).MinRange
                                            pna(counter).Maximum = RangesArray(l1).MaxRange
                                        End If
                                        pna(counter).DecimalPlaces = RangesArray(l1).DecimalPlaces
                                    End If

                                    If pna(counter).Name = "ER" Then
                                        ' ER and EC are overridden after the unit branch, so
                                        ' minRowDPI/maxRowDPI and minColDPI/maxColDPI apply
                                        ' whatever the table or the units say.
                                        pna(counter).Minimum = minRowDPI
                                        pna(counter).Maximum = maxRowDPI
                                    ElseIf pna(counter).Name = "EC" Then
                                        pna(counter).Minimum = minColDPI
                                        pna(counter).Maximum = maxColDPI
                                    End If
                                    pna(counter).Increment = RangesArray(l1).StepRange
                                End If
                                l1 = l1 + 1
                            Loop

                            Configuration.Controls.Add(pna(counter))
                            Select Case pna(counter).DecimalPlaces
                                Case 0
                                    varval = CDec(y)
                                Case 1
                                    varval = CDec(y) / 10
                                Case 2
                                    varval = CDec(y) / 100
                            End Select
                            ' A reported resolution of 0 is replaced with a default taken from the
                            ' model string. "4203" and "G2" are tested first. The comparisons below
                            ' take the model's third character as text, so a letter there or a
                            ' shorter model matches none of them. Example: "E4304e" has third
                            ' character "3" and gets 300. If nothing matches, varval stays 0.
                            If (pna(counter).Name = "EC" Or pna(counter).Name = "ER") And varval = 0 Then
                                If PrinterModel = "4203" Or PrinterModel = "G2" Then
                                    varval = 203
                                ElseIf Mid$(PrinterModel, 3, 1) = "2" Then
                                    varval = 203
                                ElseIf Mid$(PrinterModel, 3, 1) = "3" Then
                                    varval = 300
                                ElseIf Mid$(PrinterModel, 3, 1) = "4" Then
                                    varval = 400
                                ElseIf Mid$(PrinterModel, 3, 1) = "6" Then
                                    varval = 600
                                End If
                            End If

                            ' The default resolution chosen above is still clamped. Example: if
                            ' 600 is chosen but maxColDPI is lower, EC shows maxColDPI.
                            If (varval > pna(counter).Maximum) Then
                                pna(counter).Value = pna(counter).Maximum
                            ElseIf (varval < pna(counter).Minimum) Then
                                pna(counter).Value = pna(counter).Minimum
                            Else
                                pna(counter).Value = varval
                            End If

                            cfg = cfg + 1
                            l1 = l1 + 1
                    End Select

                    'IP Address Mnemonic
                ElseIf MnemonicData(counter).ControlType = "IPAddress" And MnemonicFound Then
                    ' IP address mnemonics get a label and a ctlIPAddress editor.
                    captionLabels(counter) = New Label
                    captionLabels(counter).Size = New System.Drawing.Size(lblWidth, ctlHeight)
                    captionLabels(counter).Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)

                    Select Case MnemonicData(counter).ConfigArea
                        Case "MediaBasic"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * m)
                            MediaTab.Controls.Add(captionLabels(counter))
                        Case "LabelSense"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * p)
                            Panel1.Controls.Add(captionLabels(counter))
                        Case "Print"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * prt)
                            PrintTab.Controls.Add(captionLabels(counter))
                        Case "Comms"
                            ' rowPos records the Comms row so the IP editor below shares it with
                            ' this label.
                            rowPos = commOffset + 5 + rowheight * com
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, commOffset + 5 + rowheight * com)
                            CommTab.Controls.Add(captionLabels(counter))
                        Case "Options"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * op)
                            OptionsTab.Controls.Add(captionLabels(counter))
                        Case "Configuration"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * cfg)
                            Configuration.Controls.Add(captionLabels(counter))
                    End Select
                    'set the text more accurately
                    captionLabels(counter).Text = MnemonicData(counter).MnemonicName

                    ctlip(counter) = New ctlIPAddress

                    'set up the ip control
                    ctlip(counter).Size = New System.Drawing.Size(colWidth, ctlHeight)
                    ' The editor's y comes from rowPos, which only a "Comms" ConfigArea assigns.
                    ' The editor is always added to CommTab and always advances com.
                    ctlip(counter).Location = New System.Drawing.Point(editorXPos, rowPos)
                    ctlip(counter).Name = MnemonicData(counter).Mnemonic

                    'add the control to the tab
                    CommTab.Controls.Add(ctlip(counter))
                    'move to the next row
                    com = com + 1

                    'get the current value of the setting
                    padval = FindData(";" & MnemonicData(counter).Mnemonic, 1, PtrResponseString, 20)
                    ' This is the same two-step lookup as in the List branch: the semicolon form
                    ' first, then the bare name if the result is empty.
                    If padval = "" Then
                        padval = FindData(ctlip(counter).Name, 1, PtrResponseString, 20)
                        c = GetDataCommand(Mid$(padval, 1))
                    Else
                        c = GetDataCommand(Mid$(padval, 2))
                    End If

                    ' The value shown is up to 15 characters starting at position 4 of the command
                    ' text, skipping its first three characters. Example: a c of "ABCxyz" gives
                    ' "xyz".
                    dvalue = Mid$(c, 4, 15)
                    Select Case MnemonicData(counter).ConfigArea
                        Case "Comms"
                            ' SetAddress is called only for Comms mnemonics, so an IP editor in
                            ' any other area keeps its initial content.
                            ctlip(counter).SetAddress(dvalue)
                    End Select


                ElseIf MnemonicData(counter).ControlType = "Text" And MnemonicFound Then
                    ' Text mnemonics get a label and a TextBox editor.
                    captionLabels(counter) = New Label
                    captionLabels(counter).Size = New System.Drawing.Size(lblWidth, ctlHeight)
                    captionLabels(counter).Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)

                    Select Case MnemonicData(counter).ConfigArea
                        Case "MediaBasic"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * m)
                            MediaTab.Controls.Add(captionLabels(counter))
                        Case "LabelSense"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * p)
                            Panel1.Controls.Add(captionLabels(counter))
                        Case "Print"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * prt)
                            PrintTab.Controls.Add(captionLabels(counter))
                        Case "Comms"
                            ' rowPos records the Comms row so the text box below shares it with
                            ' this label.
                            rowPos = commOffset + 5 + rowheight * com
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, commOffset + 5 + rowheight * com)
                            CommTab.Controls.Add(captionLabels(counter))
                        Case "Options"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * op)
                            OptionsTab.Controls.Add(captionLabels(counter))
                        Case "Configuration"
                            captionLabels(counter).Location = New System.Drawing.Point(xPos, 5 + rowheight * cfg)
                            Configuration.Controls.Add(captionLabels(counter))
                    End Select

                    'Set the text more accurately
                    captionLabels(counter).Text = MnemonicData(counter).MnemonicName
                    pnt0(counter) = New TextBox

                    'Set textbox size and location
                    pnt0(counter).Size = New System.Drawing.Size(colWidth, ctlHeight)
                    ' Like the IP editor, the text box takes its y from rowPos rather than from a
                    ' row counter.
                    pnt0(counter).Location = New System.Drawing.Point(editorXPos, rowPos)
                    pnt0(counter).Name = MnemonicData(counter).Mnemonic

                    ' The WiFi group is recognised by a three-character name prefix: WSP, WSU,
                    ' WSL, WS1, WS2, WS3 or WS4. Only these boxes can be disabled by WiFiDisabled,
                    ' masked or given the extra handlers.
                    If (Mid$(pnt0(counter).Name, 1, 3) = "WSP" Or Mid$(pnt0(counter).Name, 1, 3) = "WSU" _
                      Or Mid$(pnt0(counter).Name, 1, 3) = "WSL") Or (Mid$(pnt0(counter).Name, 1, 3) = "WS1" Or Mid$(pnt0(counter).Name, 1, 3) = "WS2" _
                       Or Mid$(pnt0(counter).Name, 1, 3) = "WS3" Or Mid$(pnt0(counter).Name, 1, 3) = "WS4") Then
                        'Disable wifi associated control only if WSS command is disabled
                        If WiFiDisabled = True Then
                            ' The box is disabled only when WSS appeared earlier in MnemonicData
                            ' and read "Disable".
                            pnt0(counter).Enabled = False
                        End If

                        'Currently the below line handles case for hiding password value based on control type
                        'for other mnemonic which require passwords either the control type should be set to "password"
                        'in the mnemonic database or we need to handle individually in this function
                        If (Mid$(pnt0(counter).Name, 1, 3) = "WSP" Or Mid$(pnt0(counter).Name, 1, 3) = "WSU" _
                      Or Mid$(pnt0(counter).Name, 1, 3) = "WSL") Then
                            ' The text of WSP, WSU and WSL boxes is displayed as asterisks. The
                            ' real value is still placed in Text below.
                            pnt0(counter).PasswordChar = "*"c
                        End If

                        'Used for value checking
                        If Mid$(pnt0(counter).Name, 1, 3) = "WS1" Or Mid$(pnt0(counter).Name, 1, 3) = "WS2" _
                       Or Mid$(pnt0(counter).Name, 1, 3) = "WS3" Or Mid$(pnt0(counter).Name, 1, 3) = "WS4" Then
                            ' WS1 to WS4 get ValidateHexCharacters on TextChanged. It is attached
                            ' before Text is set, so it also runs on the initial value when that
                            ' value is not empty.
                            AddHandler pnt0(counter).TextChanged, AddressOf ValidateHexCharacters

                        End If

                        ' Only names that are exactly "WSP" or "WSL" get SaveValue1 on Leave.
                        ' Longer names such as "WSP2" fall through to the next test.
                        If (Mid$(pnt0(counter).Name, 1, 3) = "WSP" Or Mid$(pnt0(counter).Name, 1, 3) = "WSL") And Len(pnt0(counter).Name) = 3 Then
                            'Need to handle for different password lengths (WEP,WPA & WPA2) but it is handled because the response string returns sub-constrains length based on selected value
                            AddHandler pnt0(counter).Leave, AddressOf SaveValue1
                        End If

                        ' Names starting "WSP2" or "WSL2" get ValidateTwoTextFields on Leave
                        ' instead. A name such as "WSP3" gets neither Leave handler.
                        If Mid$(pnt0(counter).Name, 1, 4) = "WSP2" Or Mid$(pnt0(counter).Name, 1, 4) = "WSL2" Then
                            'Need to handle for different password lengths (WEP,WPA & WPA2) but it is handled because the response string returns sub-constrains length based on selected value
                            AddHandler pnt0(counter).Leave, AddressOf ValidateTwoTextFields

                        End If
                    End If

                    ' Like the IP editors, text boxes always go on CommTab and advance com,
                    ' whatever their ConfigArea.
                    CommTab.Controls.Add(pnt0(counter))
                    com = com + 1

                    'Get current setting for this mnemonic
                    padval = FindData(";" & MnemonicData(counter).Mnemonic, 1, PtrResponseString, 20)
                    ' Same lookup order as for IP editors: the semicolon form first, then the bare
                    ' name if the result is empty.
                    If padval = "" Then
                        padval = FindData(pnt0(counter).Name, 1, PtrResponseString, 20)
                        c = GetDataCommand(Mid$(padval, 1))
                    Else
                        c = GetDataCommand(Mid$(padval, 2))
                    End If

                    ' This is the same slice as for IP editors: at most 15 characters from
                    ' position 4. Example: a 20-character c shows its characters 4 through 18.
                    dvalue = Mid$(c, 4, 15)
                    Select Case MnemonicData(counter).ConfigArea
                        Case "Comms"
                            ' Only Comms text boxes receive the value; any other text box stays
                            ' empty.
                            pnt0(counter).Text = dvalue
                    End Select
                End If
                ' counter advances for every entry, whether or not controls were created for it.
                counter = counter + 1

            Loop

        Catch ex As Exception
            ' The message combines the command last read into c with the caption at the current
            ' counter. After it, the method returns with the containers holding only the controls
            ' added before the failure.
            MsgBox("Invalid Property -> " + c + vbCrLf + "for " + captionLabels(counter).Text + " on" + vbCrLf + "Printer Model = " + PrinterModel + vbCrLf + "Contact Mirovan-ZallaDex Technical Support", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
