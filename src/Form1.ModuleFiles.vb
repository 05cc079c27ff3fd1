' Parses a module listing received as text into the form's file list and free-space labels, and
' acts on the chosen file by sending command strings for test prints, configuration restores and
' deletions. ParseModuleData fills ListBox1 with fixed-column rows, which
' ListBox1_SelectedIndexChanged and test_print read back by character position. It also advances
' Bitmap_Font_ID and Scaleable_Font_ID past the font IDs it finds. The PrintLabel and DeleteFile
' clicks branch on fastMod: when it is True they act on the selected ListView1 items instead of
' the ListBox1 text. The ListView1 deletion path ends by refreshing the module data.
Imports System.IO.Ports
Imports System.Threading
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Object and event handling"

    ''' <summary>
    ''' Works in three passes. It splits Instring into lines in temp, then sorts each line into a
    ''' module header, a free-space count or a file name, and finally lists the files and updates
    ''' the font IDs. Headers must come before their files, because each file takes the module
    ''' letter current when it is read.
    ''' </summary>
    Private Sub ParseModuleData(ByVal Instring As String)
        Dim temp(2000) As String
        Dim instance(2000) As PtrFileInfo
        Dim substring As String
        Dim flag As Boolean
        Dim fscount, l, labelleft As Short
        Dim startx, monum As Integer
        Dim str1, fstext() As String
        Dim tempbutton() As System.Windows.Forms.Label
        Dim modulestr, delimstr As String
        Dim ctrlcnt, tabwidth, tabheight As Short
        Dim heightoffset, currheight As Short
        Dim sizeoffset As Short
        Dim currwidth As Short
        Dim tempcnt As Short
        Dim mofontid As Integer
        Dim linecount As Short

        flag = False

        ReDim tempbutton(fstextcount)

        fscount = 0
        ' Only this ReDim counts, so the label array has slots 0 to 30, indexed by the form-level
        ' fstextcount.
        ReDim tempbutton(30)

        ' Old module labels are removed, and new ones built further down, only when FirstRun is
        ' True. Otherwise labels from an earlier call stay as they are.
        If (FirstRun = True) Then
            ctrlcnt = Me.ModulesTab.Controls.Count

            If (ctrlcnt > 0) Then
                l = ctrlcnt - 1

                ' Walking from the last index down keeps the indexes not yet visited valid while
                ' disposed controls leave the collection.
                Do While l >= 0
                    ' Disposing a label (and the font made for it) also removes it from the tab.
                    If Mid(Me.ModulesTab.Controls.Item(l).Name, 1, 6) = "Module" Then
                        Me.ModulesTab.Controls.Item(l).Font.Dispose()
                        Me.ModulesTab.Controls.Item(l).Dispose()
                    End If
                    l = l - 1
                Loop
            End If
        End If
        modulestr = Nothing
        tabwidth = Me.ModulesTab.Width
        tabheight = Me.ModulesTab.Height
        counter = 0
        delimstr = Nothing
        heightoffset = 20
        currwidth = 140
        sizeoffset = 40
        monum = ListBox1.Width
        startx = ListBox1.Left
        ' Labels sit 5% beyond the right edge of ListBox1. For example, with left 10 and width
        ' 200, 210 * 1.05 = 220.5, which rounds to even, giving 220.
        labelleft = (startx + monum) * 1.05
        ' The first label starts a fifth of the way down the tab, e.g. 60 on a 300-high tab. Each
        ' further label goes 40 lower.
        currheight = 0.2 * tabheight

        ' Splits Instring at each vbCr. At Len + 1, Mid only yields an empty character, so text
        ' after the last vbCr is never stored.
        For tempcnt = 1 To Len(Instring) + 1
            substring = Mid$(Instring, tempcnt, 1)
            If substring = vbCr Then
                ' For type F a line is cut at its first comma and empty lines are dropped, so
                ' "105,ABC" becomes "105". For other types every line is kept whole, empty ones
                ' too.
                If (FileType = "F") Then
                    For l = 1 To Len(delimstr)
                        If ((Mid$(delimstr, l, 1) = ",") Or (Mid$(delimstr, l, 1) = vbCr)) Then
                            flag = True
                            Exit For
                        End If
                    Next l
                    If (flag = True) Then
                        ' Exit For left l on the comma, so l - 1 characters come before it.
                        temp(linecount) = Mid(delimstr, 1, l - 1)
                        linecount = linecount + 1
                        delimstr = ""
                        flag = False
                    ElseIf (delimstr <> "") Then
                        temp(linecount) = delimstr
                        linecount = linecount + 1
                        delimstr = ""
                    End If
                Else
                    temp(linecount) = delimstr
                    linecount = linecount + 1
                    delimstr = ""
                End If
            Else
                delimstr = delimstr & substring
            End If
        Next tempcnt
        ' A line with one colon is a header or a count, and a line with none is a file name. Lines
        ' with two or more colons are ignored.
        For l = 0 To linecount - 1
            str1 = temp(l)
            fstext = str1.Split(New [Char]() {":"c})

            If (fstext.Length = 2) Then

                ' String comparison against "@" separates letters from digits. In "x: B" the part
                ' after the colon is " B", and "B" sorts above "@", so B becomes the current
                ' module. In "x: 512" the "5" does not, so "512" is read as a count.
                If (Mid(fstext(1), 2, 1) > "@") Then
                    modulestr = Mid(fstext(1), 2, 1)
                    If (modulestr = "J") Then
                        Me.FormatJ.Visible = True
                    Else
                        Me.FormatJ.Visible = False
                    End If
                ElseIf ((fstext.Length = 2) And (FirstRun = True)) Then
                    Try
                        substring = ""
                        substring = Mid(fstext(1), 2)

                        ' CInt throws on non-numeric text, which lands in the Catch. A count of
                        ' zero makes no label.
                        If (CInt(substring) <> 0) Then
                            tempbutton(fstextcount) = New System.Windows.Forms.Label
                            tempbutton(fstextcount).Name = "Module" & modulestr
                            tempbutton(fstextcount).BorderStyle = BorderStyle.Fixed3D
                            tempbutton(fstextcount).Location = New System.Drawing.Point(labelleft, currheight)
                            tempbutton(fstextcount).Size = New System.Drawing.Size(currwidth, heightoffset)
                            tempbutton(fstextcount).Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

                            tempbutton(fstextcount).Text = "Module " & modulestr & " = " & substring
                            Me.ModulesTab.Controls.Add(tempbutton(fstextcount))
                            fstextcount = fstextcount + 1
                            currheight = currheight + 40
                        End If
                    Catch ex As Exception
                        MsgBox("Error creating free space box. Contact Technical Support", MsgBoxStyle.Critical, MyGlobals.SOLDANEXMsgBoxTitle)
                    End Try
                End If

            ElseIf (fstext.Length < 2) Then

                ' Before any header line, modulestr is Nothing, so the file gets no module letter.
                instance(fscount).Module_ID = modulestr
                instance(fscount).File_Type = FileType
                instance(fscount).File_Name = temp(l)
                fscount = fscount + 1

            End If
        Next l

        For l = 0 To fscount - 1
            ' The row layout is fixed: position 1 is a space, 2 the module letter, 3 to 7 spaces,
            ' 8 the file type, 9 to 11 spaces and 12 onward the name. The other methods read type
            ' and name at 8 and 12, so the spacing must not change.
            ListBox1.Items.Add(" " & instance(l).Module_ID + "     " + instance(l).File_Type + "   " & instance(l).File_Name)


            ' Only type F entries move the next free font IDs. Names starting with S feed
            ' Scaleable_Font_ID, and other names not starting with U feed Bitmap_Font_ID.
            If (instance(l).File_Type = "F") Then
                If (Mid(instance(l).File_Name, 1, 1) = "S") Then
                    If Mid(instance(l).File_Name, 2, 1) <> "Z" Then
                        mofontid = base62_to_integer(Mid(instance(l).File_Name, 2, 1))
                        ' This compares the ID's first base 62 digit, so "45" and "07" reset to
                        ' "50", while "A0" lies above "5z".
                        If (mofontid < 5) Then

                            Scaleable_Font_ID = "50"
                        Else
                            ' This compares the two-character IDs as strings. An ID at or above
                            ' the current value moves Scaleable_Font_ID to one past it.
                            If Mid(instance(l).File_Name, 2, 2) >= Scaleable_Font_ID Then
                                monum = base62_to_integer(Mid(instance(l).File_Name, 3, 1))
                                monum = monum + 1
                                ' Incrementing the last digit to 62 is a carry. The second digit
                                ' becomes "0" and the first digit goes up by one.
                                If (monum = 62) Then
                                    Mid(Scaleable_Font_ID, 2, 1) = "0"
                                    monum = base62_to_integer(Mid(instance(l).File_Name, 2, 1))
                                    monum = monum + 1

                                    Mid(Scaleable_Font_ID, 1, 1) = integer_to_base62(monum)
                                Else
                                    ' The first character is the name's, and a one-character
                                    ' Scaleable_Font_ID gets the new digit after it.
                                    If Len(Scaleable_Font_ID) > 1 Then
                                        Mid(Scaleable_Font_ID, 1, 1) = Mid(instance(l).File_Name, 2, 1)
                                        Mid(Scaleable_Font_ID, 2, 1) = integer_to_base62(monum)
                                    Else

                                        Mid(Scaleable_Font_ID, 1, 1) = integer_to_base62(monum)
                                        Scaleable_Font_ID = Mid(instance(l).File_Name, 2, 1) + Scaleable_Font_ID
                                    End If
                                End If
                            End If
                        End If

                    End If


                Else
                    If Mid(instance(l).File_Name, 1, 1) <> "U" Then
                        ' The first three name characters are read as a number, so they must be
                        ' numeric for CInt; "105..." sets Bitmap_Font_ID to "106". Each such name
                        ' overwrites the value, so the last one in the list wins.
                        monum = CInt(Mid(instance(l).File_Name, 1, 3))
                        monum = monum + 1
                        Bitmap_Font_ID = CStr(monum)
                    End If
                End If
            End If




        Next l

    End Sub
#End Region
    ''' <summary>
    ''' Reads the type from character 8 of the row, where ParseModuleData writes File_Type, and
    ''' relabels PrintLabel to match. Any other type disables it, while DeleteFile is enabled on any
    ''' selection change.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        DeleteFile.Enabled = True
        If Mid(ListBox1.Text, 8, 1) = "L" Then
            PrintLabel.Text = "&Test Print Label"
            PrintLabel.Enabled = True
        ElseIf Mid(ListBox1.Text, 8, 1) = "G" Then
            PrintLabel.Text = "&Test Print Graphic"
            PrintLabel.Enabled = True
        ElseIf Mid(ListBox1.Text, 8, 1) = "F" Then
            PrintLabel.Text = "&Test Print Font"
            PrintLabel.Enabled = True
        ElseIf Mid(ListBox1.Text, 8, 1) = "C" Then
            PrintLabel.Text = "&Restore Saved Configuration"
            PrintLabel.Enabled = True
        Else
            PrintLabel.Enabled = False
        End If
    End Sub

    Private Sub PrintLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintLabel.Click
        ' With fastMod True the ListView1 selection is printed, otherwise the ListBox1 row.
        If (fastMod = True) Then
            test_print_ext()
            Exit Sub
        End If
        test_print()
    End Sub


    ''' <summary>
    ''' Sends one command string per selected ListView1 item, framed by STX at the start and "E" at
    ''' the end. The name comes from the item text and the type from the second character of the
    ''' third column.
    ''' </summary>
    Private Sub test_print_ext()
        Dim typestr, substring, str1, substring2 As String
        Dim test As Integer

        For test = 0 To ListView1.SelectedItems.Count - 1
            substring = ListView1.SelectedItems.Item(test).Text

            typestr = Mid(ListView1.SelectedItems.Item(test).SubItems(2).Text, 2, 1)
            Select Case typestr
                Case "G"
                    substring2 = STX + "L" + DMXCR
                    substring2 = substring2 + "D11" + DMXCR
                    substring2 = substring2 + "191100400100025" + substring + DMXCR
                    substring2 = substring2 + "1Y1100000350025" + substring + DMXCR

                    substring2 = substring2 + "E"
                    SendDataString(substring2)
                Case "L"
                    substring2 = STX + "L" + DMXCR
                    substring2 = substring2 + "r" + Mid(substring, 1) + DMXCR
                    substring2 = substring2 + "E"
                    SendDataString(substring2)


                Case "S"
                    ' Scalable fonts use the two characters after the leading S as their ID, e.g.
                    ' "5A" from "S5A".
                    substring2 = Chr(2) + "L" & vbCr & "D11" & vbCr & "ySPM" & vbCr & "1911S" & Mid(substring, 2, 2) & "00250025P016P016" & "Test Print" & " " & substring & vbCr & "E" & vbCr
                    If substring2 <> "" Then SendDataString(substring2)
                Case "F"
                    ' Prompts once for each selected font. The upper-cased characters are printed
                    ' twice, each time with the first three name characters as the font ID.
                    str1 = UCase(InputBox("Enter font characters to print:"))
                    substring2 = Chr(2) + "L" & vbCr & "D11" & vbCr & "112200000250025" & "Test Print Font ID " & substring & vbCr

                    substring2 = substring2 & vbCr + "1911" & Mid(substring, 1, 3) & "00500025" & str1 & vbCr

                    substring2 = substring2 & vbCr + "4911" & Mid(substring, 1, 3) & "00500025" & str1 & vbCr
                    substring2 = substring2 + "E" + vbCr
                    If substring2 <> "" Then SendDataString(substring2)
                Case "C"
                    substring2 = STX + "L" + DMXCR
                    substring2 = substring2 + "e" + substring + DMXCR
                    substring2 = substring2 + "E"
                    SendDataString(substring2)
            End Select

        Next
    End Sub
    ''' <summary>
    ''' Works on the ListBox1 row text: character 8 is the type and the name runs from position 12.
    ''' </summary>
    Private Sub test_print()
        Dim typestr, substring, str1 As String
        Dim choice As Object
        typestr = Mid(ListBox1.Text, 8, 1)
        Select Case typestr
            Case "G"
                choice = STX + "L" + DMXCR
                choice = choice + "D11" + DMXCR
                choice = choice + "191100400100025" + Mid(ListBox1.Text, 12) + DMXCR
                choice = choice + "1Y1100000350025" + Mid(ListBox1.Text, 12) + DMXCR

                choice = choice + "E"
                SendDataString(choice)
            Case "L"
                substring = STX + "L" + DMXCR
                substring = substring + "r" + Mid(ListBox1.Text, 12) + DMXCR
                substring = substring + "E"
                SendDataString(substring)

            Case "F"
                ' An S at position 12 marks a scalable font, whose two-character ID sits at
                ' positions 13 and 14.
                If Mid(ListBox1.Text, 12, 1) = "S" Then

                    substring = Chr(2) + "L" & vbCr & "D11" & vbCr & "ySPM" & vbCr & "1911S" & Mid(ListBox1.Text, 13, 2) & "00250025P016P016" & "Test Print" & " " & Mid(ListBox1.Text, 16) & vbCr & "E" & vbCr
                Else
                    ' Only names that sort below "A", such as numeric IDs, get a test print. For
                    ' other names substring stays Nothing, which equals "" in the check below, so
                    ' nothing is sent.
                    If Mid(ListBox1.Text, 12, 1) < "A" Then
                        str1 = UCase(InputBox("Enter font characters to print:"))
                        substring = Chr(2) + "L" & vbCr & "D11" & vbCr & "112200000250025" & "Test Print Font ID " & Mid(ListBox1.Text, 12, 3) & vbCr

                        substring = substring & vbCr + "1911" & Mid(ListBox1.Text, 12, 3) & "00500025" & str1 & vbCr

                        substring = substring & vbCr + "4911" & Mid(ListBox1.Text, 12, 3) & "00500025" & str1 & vbCr
                        substring = substring + "E" + vbCr
                    End If
                End If
                If substring <> "" Then SendDataString(substring)
            Case "C"
                substring = STX + "L" + DMXCR
                substring = substring + "e" + Mid(ListBox1.Text, 12) + DMXCR
                substring = substring + "E"
                SendDataString(substring)


        End Select

    End Sub

    ''' <summary>
    ''' Same fastMod choice as PrintLabel_Click: ListView1 selections or the ListBox1 row.
    ''' </summary>
    Private Sub DeleteFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFile.Click
        If (fastMod = True) Then
            delete_file_ext()
            Exit Sub
        End If
        delete_file()
    End Sub


    ''' <summary>
    ''' After one confirmation, sends a delete command for each selected ListView1 item. It collects
    ''' the modules touched, offers to pack them when PackMod is shown, locks the protected modules
    ''' again and reloads the module data.
    ''' </summary>
    Private Sub delete_file_ext()
        Dim chk As Integer
        Dim substring, typestr, str1, substring2, mem, sting As String
        Dim test As Integer
        Dim modulescap() As String


        chk = MsgBox("Once the files are deleted they cannot be restored!" + vbCrLf + "Are you sure you want to delete these files?", MsgBoxStyle.YesNo, MyGlobals.SOLDANEXMsgBoxTitle)
        If chk = MsgBoxResult.Yes Then
            For test = 0 To ListView1.SelectedItems.Count - 1
                str1 = ListView1.SelectedItems.Item(test).Text

                typestr = Mid(ListView1.SelectedItems.Item(test).SubItems(2).Text, 2, 1)

                mem = ListView1.SelectedItems.Item(test).SubItems(1).Text

                ' Y and X need a second confirmation. No leaves the method at once, skipping later
                ' selections, after locking again the modules earlier selections unlocked.
                If mem = "Y" Or mem = "X" Then
                    chk = MsgBox("This file is stored on a protected module. Are you sure you want to delete it?", MsgBoxStyle.YesNo, "Protected File")
                    If chk = MsgBoxResult.No Then
                        If InStr(substring, "Y") > 0 Then SendDataString(STX + "KpY1" & DMXCR)
                        If InStr(substring, "X") > 0 Then SendDataString(STX + "KpX1" & DMXCR)
                        Exit Sub
                    End If
                End If

                If (typestr = "F") Then

                    ' Fonts are addressed by their first three name characters and scalable fonts
                    ' by the two after S, as in test_print_ext. For example, module A, type F,
                    ' name "105" gives "xAF105".
                    substring2 = "x" & mem & typestr & Mid(str1, 1, 3) + DMXCR
                ElseIf (typestr = "S") Then
                    substring2 = "x" & mem & typestr & Mid(str1, 2, 2) + DMXCR
                Else
                    substring2 = "x" & mem & typestr & str1 + DMXCR
                End If
                If (mem = "Y") Then
                    substring2 = STX + "KpY0" & DMXCR & STX + substring2 + DMXCR
                ElseIf mem = "X" Then
                    substring2 = STX + "KpX0" & DMXCR & STX + substring2 + DMXCR
                Else
                    substring2 = STX + substring2 + DMXCR
                End If
                SendDataString(substring2)
                ' substring collects module letters as "A,B,". Mid at Length - 1 reads the last
                ' letter before the trailing comma, so only a repeat of the previous module is
                ' skipped. Selections on A, A, B, A give "A,B,A,".
                If (substring <> "") Then
                    If (mem <> Mid(substring, substring.Length - 1, 1)) Then
                        substring = substring & mem & ","
                    End If
                Else
                    substring = mem & ","
                End If
            Next
            If substring.Length = 3 Then
                substring = Mid(substring, 1, 1)
            End If
            If (PackMod.Visible = True) Then
                ' Split leaves an empty element after the trailing comma, and the loop stops at
                ' Length - 2 to skip it.
                modulescap = substring.Split(New [Char]() {","c})
                substring = Mid(substring, 1, substring.Length - 1)
                str1 = Mid(substring, substring.Length, 1)
                If substring.Length > 2 Then
                    ' Turns the list into readable text, e.g. "A,B,C" into "A,B & C". A single
                    ' module stays as "A".
                    substring = Mid(substring, 1, substring.Length - 2) & " & " & str1
                End If
                chk = MsgBox("Modules " + substring + " should be packed when done deleting files." + vbCrLf + "Pack these modules?", MsgBoxStyle.YesNo)
                If chk = MsgBoxResult.Yes Then
                    For test = 0 To modulescap.Length - 2
                        sting = STX + "z" & modulescap(test)
                        SendDataString(sting)
                        ' Each pack command disables the form and blocks this thread for 3 seconds
                        ' before the next is sent.
                        Me.Enabled = False
                        Thread.Sleep(3000)
                        Me.Enabled = True
                    Next

                End If

            End If
            ' substring still names every module of the selection, so each protected one is
            ' locked again.
            If InStr(substring, "Y") > 0 Then SendDataString(STX + "KpY1" & DMXCR)
            If InStr(substring, "X") > 0 Then SendDataString(STX + "KpX1" & DMXCR)
            ' Reloads the module data so the lists show the state after deletion.
            cmdRefreshModuleData_exp()
        End If
    End Sub
End Class
