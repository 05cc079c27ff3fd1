Option Strict Off
Option Explicit On
Public Class wizard1

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Private Sub ExitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click
		Close()
	End Sub

    Private Sub Next1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Next1.Click
        ' Turn visibility of next screen on.
        If MyGlobals.StringData(83).TranslatedText <> "" Then
            Label3.Text = MyGlobals.StringData(83).TranslatedText
        Else
            Label3.Text = MyGlobals.StringData(83).TextToUse
        End If
        Label1.Visible = False
        Label2.Visible = True
        Label3.Visible = True
        Label4.Visible = True
        Next1.Visible = False
        Next2.Visible = True
        KeyValue.Visible = True
        KeyValue.Focus()
    End Sub

    Private Sub Next2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Next2.Click
        Dim mcMatchCollection As System.Text.RegularExpressions.MatchCollection
        Dim Msg As String 'Added 4/8/04

        'Added four lines below on 4/8/04 to check if the character string entered has any
        'invalid characters. All valid characters are matched and any characters not
        'matched are invalid. The length of the matched characters must equal the total
        'length of the string being tested
        Dim testString As String = KeyValue.Text
        mcMatchCollection = System.Text.RegularExpressions.Regex.Matches(testString, "[0-9a-fA-F]")
        ' Every character must be a hex digit for the match count to equal the length. An empty
        ' box gives zero of each and passes.
        If mcMatchCollection.Count <> Len(testString) Then
            MsgBox("Invalid character(s) in string. Please check Unlock code.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information, "Unlock Wizard")
            KeyValue.Focus()
            Exit Sub
        End If
        ' The box holds at most six characters, so code 1A2B3C is sent as STX followed by
        ' "KcPF1A2B3C;".
        Msg = MyGlobals.STX & "KcPF" & KeyValue.Text & ";"
        ' Any other port value sends nothing, but the message below is still shown.
        If MyGlobals.selectedport = "LPT" Then MyGlobals.ParallelSend(Msg)
        If MyGlobals.selectedport = "COM" Then MyGlobals.SerialSend(Msg)
        MsgBox("Unlock code, " & KeyValue.Text & " sent" & vbCrLf & "Printer must be reset to activate new feature.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.OKOnly, "Unlock Wizard")
    End Sub

End Class
