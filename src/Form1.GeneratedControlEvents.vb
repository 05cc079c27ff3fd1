' Event handlers that set the step size of NumericUpDown controls, confirm that a second text
' entry matches a first one, keep hex-only text boxes free of other characters, and enable or
' resize the WiFi security fields on CommTab to suit the selected security mode. The two step-size
' handlers share the form fields currentvalue and lastvalue, so each compares against whatever
' value the last call to either of them stored. The two-field check needs SaveValue1 to run on the
' first box before ValidateTwoTextFields runs on the second, because savedvalue1 is the only link
' between them. Controls are told apart by name, mostly by three-letter prefixes such as WSS, WSP
' and WSL.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '-------------------function to set the increment value on slew speed control ----------
    Private Sub SlewSpeed_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' currentvalue and lastvalue are form-level fields also written by SClassSpeedList, so
        ' lastvalue holds the last value seen by either handler.
        currentvalue = CType(sender, NumericUpDown).Value   'find the new value
        ' The step changes only when 12 is crossed; for example 11.5 up to 12 sets step 1, so the
        ' next click up gives 13.
        If currentvalue >= 12 And lastvalue < 12 Then 'if we cross the boundary increasing the
            CType(sender, NumericUpDown).Increment = 1  ' increment value is set to 1
        ElseIf currentvalue < 12 And lastvalue >= 12 Then   'or 0.5 as we decrease
            CType(sender, NumericUpDown).Increment = 0.5
        End If
        ' At 12 with step 1, a click down gives 11; the step has just become 0.5, so the value is
        ' moved to 11.5 so that the half step below 12 is not skipped. Setting Value may run this
        ' handler again, but because currentvalue is shared, lastvalue ends as 11.5 either way.
        If currentvalue = 11 And lastvalue = 12 Then    'skip from 12 to 11 switching increment
            CType(sender, NumericUpDown).Value = 11.5   ' means that new value = 11.5
        End If
        lastvalue = currentvalue    'save the value to check on next click
    End Sub
    '----------------- fucntion to set the increment for speedlist for 0 to 6 double ranges --
    Private Sub SClassSpeedList(ByVal sender As System.Object, ByVal e As System.EventArgs)
        currentvalue = CType(sender, NumericUpDown).Value   'find the new value
        ' Any value above 6 steps by 2, so 8 goes up to 10 and down to 6.
        If currentvalue > 6 Then    'if newvalue > 6 Then one step =2
            CType(sender, NumericUpDown).Increment = 2
        ElseIf currentvalue = 6 And lastvalue = 5 Then  'coming down after being 12
            CType(sender, NumericUpDown).Increment = 2
        ElseIf currentvalue = 6 And lastvalue = 8 Then  'coming down after being 22
            CType(sender, NumericUpDown).Increment = 1
        End If
        lastvalue = currentvalue    'save the value to check on next click
    End Sub
    '--------function accepts hex string and returns the long value of that hex string ------
    Function HexToLong(ByVal sHex As String) As Long
        ' The "&H" prefix makes Val read the text as hex, and the trailing "&" marks it as a Long
        ' literal so large values such as "FFFFFFFF" are not read as a negative Integer; "FF"
        ' becomes "&HFF&", which gives 255.
        HexToLong = Val("&H" & sHex & "&")
    End Function
    '---------------function to save first entry for two field validation ----------------
    Private Sub SaveValue1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nameBox As TextBox
        nameBox = CType(sender, TextBox)
        ' savedvalue1 is one form-wide slot, so each call replaces whatever entry was saved
        ' before.
        savedvalue1 = nameBox.Text
    End Sub
    '-------function to check if the second entry is the same as the saved value ------------
    Private Sub ValidateTwoTextFields(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nameBox As TextBox
        Dim msgstring As String
        nameBox = CType(sender, TextBox)
        If nameBox.Text <> savedvalue1 Then
            ' The message is chosen from the first three letters of the box name: WSP boxes hold
            ' pre-shared keys and WSL boxes hold passwords.
            If Mid(nameBox.Name, 1, 3) = "WSP" Then
                msgstring = "Pre-Shared keys do not match. Please re-enter"
            ElseIf Mid(nameBox.Name, 1, 3) = "WSL" Then
                msgstring = "Passwords do not match. Please re-enter"
            End If
            MsgBox(msgstring, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            ' Only the second box is cleared and refocused; savedvalue1 is kept, so the retyped
            ' entry is compared against the same first entry.
            nameBox.Text = ""
            nameBox.Focus()
        End If
    End Sub
    '----------------- function that checks that only hexadecimal characters are entered ----
    Private Sub ValidateHexCharacters(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim LastChar As Char
        Dim RightChar As Integer
        Dim AcceptableChars As New System.Text.RegularExpressions.Regex("[0-9a-fA-F]")
        Dim IsMatchedVal As Boolean
        Dim nameBox As TextBox
        Dim tempstring As String
        nameBox = CType(sender, TextBox)
        If Len(nameBox.Text) > 0 Then
            ' Only the last character is tested, so the check relies on each new character
            ' arriving at the end of the text.
            RightChar = Len(nameBox.Text)
            LastChar = CType(Mid$(nameBox.Text, RightChar, 1), Char)
            IsMatchedVal = AcceptableChars.IsMatch(LastChar)
            If IsMatchedVal = False Then
                MsgBox("Invalid character", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
                tempstring = nameBox.Text
                ' TrimEnd removes every trailing copy of the bad character, so "AB!!" becomes
                ' "AB", not "AB!".
                nameBox.Text = tempstring.TrimEnd(LastChar)
                nameBox.SelectionStart = RightChar
            End If
        End If
    End Sub
    '------------------------- function for handling change in WiFi Security field --------
    Private Sub WiFiSecChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ctrlcntr1, ctrlcntr2 As Short
        ' The outer loop looks for the WSS dropdown; its Text decides which security fields are
        ' used.
        For ctrlcntr1 = 0 To CommTab.Controls.Count - 1
            If CommTab.Controls.Item(ctrlcntr1).Name = "WSS" Then   'wifi security dropdown field
                If CommTab.Controls.Item(ctrlcntr1).Text = ("Disable") Then 'disabled case
                    ' The inner loop starts at the WSS index, so only WSS and the controls after
                    ' it in the collection are changed.
                    For ctrlcntr2 = ctrlcntr1 To CommTab.Controls.Count - 1
                        If CommTab.Controls.Item(ctrlcntr2).Name = "WS1" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS2" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS3" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS4" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSA" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSK" Or _
                        Mid(CommTab.Controls.Item(ctrlcntr2).Name, 1, 3) = "WSP" Or _
                        Mid(CommTab.Controls.Item(ctrlcntr2).Name, 1, 3) = "WSL" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSU" Then
                            ' With security disabled, every key, passphrase, password and WSU
                            ' field is turned off.
                            CommTab.Controls.Item(ctrlcntr2).Enabled() = False
                        End If
                    Next
                ElseIf Mid(CommTab.Controls.Item(ctrlcntr1).Text, 1, 3) = ("WEP") Then  'WEP selected
                    For ctrlcntr2 = ctrlcntr1 To CommTab.Controls.Count - 1
                        If CommTab.Controls.Item(ctrlcntr2).Name = "WS1" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS2" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS3" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS4" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSA" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSK" Then
                            ' WS1 to WS4, WSA and WSK are used for WEP, while the WPA fields are
                            ' disabled further down.
                            CommTab.Controls.Item(ctrlcntr2).Enabled() = True
                            ' For "WEP64" the characters 4 and 5 are "64", which narrows the four
                            ' key boxes to 90.
                            If Mid(CommTab.Controls.Item(ctrlcntr1).Text, 4, 2) = ("64") Then
                                If CommTab.Controls.Item(ctrlcntr2).Name = "WS1" Or _
                                CommTab.Controls.Item(ctrlcntr2).Name = "WS2" Or _
                                CommTab.Controls.Item(ctrlcntr2).Name = "WS3" Or _
                                CommTab.Controls.Item(ctrlcntr2).Name = "WS4" Then
                                    CommTab.Controls.Item(ctrlcntr2).Width() = 90
                                End If
                            ElseIf Mid(CommTab.Controls.Item(ctrlcntr1).Text, 4, 3) = ("128") Then
                                If CommTab.Controls.Item(ctrlcntr2).Name = "WS1" Or _
                                CommTab.Controls.Item(ctrlcntr2).Name = "WS2" Or _
                                CommTab.Controls.Item(ctrlcntr2).Name = "WS3" Or _
                                CommTab.Controls.Item(ctrlcntr2).Name = "WS4" Then
                                    CommTab.Controls.Item(ctrlcntr2).Width() = 200
                                End If
                            End If
                        ElseIf Mid(CommTab.Controls.Item(ctrlcntr2).Name, 1, 3) = "WSP" Or _
                        Mid(CommTab.Controls.Item(ctrlcntr2).Name, 1, 3) = "WSL" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSU" Then
                            ' WSP, WSL and WSU fields are not used under WEP.
                            CommTab.Controls.Item(ctrlcntr2).Enabled() = False
                        End If
                    Next
                ElseIf Mid(CommTab.Controls.Item(ctrlcntr1).Text, 1, 7) = ("WPA-PSK") Then  'WPA-PSK case
                    For ctrlcntr2 = ctrlcntr1 To CommTab.Controls.Count - 1
                        If CommTab.Controls.Item(ctrlcntr2).Name = "WS1" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS2" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS3" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS4" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSA" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSK" Or _
                        Mid(CommTab.Controls.Item(ctrlcntr2).Name, 1, 3) = "WSL" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSU" Then
                            CommTab.Controls.Item(ctrlcntr2).Enabled() = False
                        ElseIf Mid(CommTab.Controls.Item(ctrlcntr2).Name, 1, 3) = "WSP" Then
                            CommTab.Controls.Item(ctrlcntr2).Enabled() = True
                        End If
                    Next
                ElseIf Mid(CommTab.Controls.Item(ctrlcntr1).Text, 1, 8) = ("WPA-LEAP") Then  'WPA-LEAP case
                    For ctrlcntr2 = ctrlcntr1 To CommTab.Controls.Count - 1
                        If CommTab.Controls.Item(ctrlcntr2).Name = "WS1" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS2" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS3" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WS4" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSA" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSK" Or _
                        Mid(CommTab.Controls.Item(ctrlcntr2).Name, 1, 3) = "WSP" Then
                            CommTab.Controls.Item(ctrlcntr2).Enabled() = False
                        ElseIf Mid(CommTab.Controls.Item(ctrlcntr2).Name, 1, 3) = "WSL" Or _
                        CommTab.Controls.Item(ctrlcntr2).Name = "WSU" Then
                            CommTab.Controls.Item(ctrlcntr2).Enabled() = True
                        End If
                    Next
                End If
            End If
        Next
    End Sub
End Class
