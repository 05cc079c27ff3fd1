Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports ConfigDB

' The User Functions tab: commands, raw text, the reply log, files, clock, labels and resets.
Public Class UserFunctionTests

    Private Shared ReadOnly STX As String = Chr(2)
    ' The files to send, alone in their folder, where the file dialog opens (Mono's dialog can hang closing on pictures).
    Private Shared ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "configdb.userfn")).FullName

    ' Form1 started as the program does, with the User Functions tab in front (its buttons click only when shown).
    Private Shared Function OpenTab() As Form1
        Dim main As Form1 = Program.Start()
        main.OpenFileDialog1.InitialDirectory = Folder
        main.TabControl1.SelectedTab = main.UserFunctions
        Application.DoEvents()
        Return main
    End Function

    ' Runs a step that may open message boxes, answering each with OK; returns what they said.
    Private Shared Function Answered(ByVal stepToRun As Action) As List(Of String)
        Using answers As New Answers()
            stepToRun()
            Return answers.Messages
        End Using
    End Function

    ' Send Command with the text typed in TextBox4.
    Private Shared Function Command(ByVal main As Form1, ByVal text As String) As List(Of String)
        main.TextBox4.Text = text
        Return Answered(AddressOf main.SendCommand.PerformClick)
    End Function

    ' Enter typed in TextBox4.
    Private Shared Function PressEnter(ByVal main As Form1) As List(Of String)
        Dim onKeyPress As MethodInfo = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return Answered(Sub() onKeyPress.Invoke(main.TextBox4, New Object() {New KeyPressEventArgs(Chr(13))}))
    End Function

    ' What the stand-in was sent, one command a line (its replies and stored files left out).
    Private Shared Function Received(ByVal printer As StandIn) As String()
        Return printer.Lines().Where(Function(l) Not l.StartsWith(" ") AndAlso Not l.StartsWith("stored:")).ToArray()
    End Function

    Private Shared Function SendingForm(ByVal main As Form1) As SendingFile
        Return CType(GetType(Form1).GetField("SendFilePic", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), SendingFile)
    End Function

    ' An image download (header, then a body the stand-in ends on an idle gap) as a file for Send File.
    Private Shared Function ImageFile(ByVal name As String, ByVal size As Integer) As String
        Dim f As String = Path.Combine(Folder, name & ".dpl")
        Dim body(size - 1) As Byte
        For i As Integer = 0 To size - 1 : body(i) = CByte(32 + i Mod 90) : Next
        File.WriteAllBytes(f, Text.Encoding.ASCII.GetBytes(Chr(1) & "D" & vbCrLf & STX & "IAP" & name & vbCrLf).Concat(body).ToArray())
        Return f
    End Function

    ' Clicks Cancel on the progress form once it shows.
    Private Shared Function CancelWhenShown(ByVal main As Form1) As Timer
        Dim clicker As New Timer With {.Interval = 300}
        AddHandler clicker.Tick, Sub()
                                     If Not SendingForm(main).Visible Then Return
                                     clicker.Stop()
                                     SendingForm(main).Cancel.PerformClick()
                                 End Sub
        clicker.Start()
        Return clicker
    End Function

    <Fact>
    Public Sub SendCommandSendsEachPieceAndShowsTheReplies()
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            Assert.Empty(Command(main, "<STX>v<soh>A"))
            Dim rule As String = vbCrLf & New String("-"c, 84) & vbCrLf
            Assert.Equal("Ver: N4208 10.05" & vbCr & rule & vbCr & "NNNNNNNN" & vbCr & rule, main.TextBox1.Text)
            Assert.True(main.SendCommand.Enabled AndAlso main.SendText.Enabled AndAlso main.ToolBar2.Enabled)
            main.TextBox4.Text = "<STX>KcQQQ;"
            Assert.Empty(PressEnter(main))
            Assert.StartsWith("KcUMI;MTD;LW0400;", main.TextBox1.Text)
            Assert.Equal({"v", "SOH A", "KcQQQ;"}, Received(printer))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub CommandTextWithoutPiecesSendsNothingAndAnUnknownPieceStopsTheRest()
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            main.TextBox1.Text = "earlier reply"
            Assert.Empty(Command(main, ""))
            Assert.Equal("", main.TextBox1.Text)
            Assert.Empty(Command(main, "v"))
            Assert.Equal({"Command not valid."}, Command(main, "<STX>v<ESC>KC<STX>KC"))
            Assert.StartsWith("Ver: N4208 10.05", main.TextBox1.Text)
            Assert.Equal({"v"}, Received(printer))
            Assert.True(main.SendCommand.Enabled)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub WithThePrinterGoneCommandsAndSendsSayItCannotBeReached()
        Dim main As Form1
        Using printer As New StandIn()
            main = OpenTab()
        End Using
        Assert.Equal({"Unable to communicate with printerCheck serial connection and retry."}, Command(main, "<STX>v"))
        Assert.Equal("", main.TextBox1.Text)
        Assert.Equal({"Unable to communicate with printer" & vbCrLf & "Check connection and retry"}, Answered(AddressOf main.PrintTest.PerformClick))
        Assert.True(main.SendCommand.Enabled)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SendTextSendsTheTextAsItIsAndEnterThenRepeatsIt()
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            main.TextBox4.Text = STX & "L" & vbCr & "D11" & vbCr & "121100000500050HELLO" & vbCr & "E" & vbCr
            Assert.Empty(Answered(AddressOf main.SendText.PerformClick))
            Assert.Empty(PressEnter(main))
            Command(main, "<STX>KC")
            Assert.Contains("LABELS PRINTED: 2 ", main.TextBox1.Text)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheRepliesAndSaveWritesThemToATextFile()
        Dim saved As String = Path.Combine(Folder, "replies")
        File.Delete(saved & ".txt")
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            Command(main, "<STX>v")
            Using answers As New Answers(saved)
                main.saveText.PerformClick()
            End Using
            Assert.Equal(main.TextBox1.Text, File.ReadAllText(saved & ".txt"))
            main.clearText.PerformClick()
            Assert.Equal("", main.TextBox1.Text)
            Assert.Equal({"No data to save"}, Answered(AddressOf main.saveText.PerformClick))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SendFileSendsTheWholeFileWithItsProgressForm()
        Dim f As String = ImageFile("PIC", 3000)
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            Answered(Sub() Program.ClickToolbar(main, 0))
            main.TabControl1.SelectedTab = main.UserFunctions
            Application.DoEvents()
            Using answers As New Answers(f)
                main.SendFile.PerformClick()
                Assert.Empty(answers.Messages)
            End Using
            Assert.Contains("stored: module A G PIC 3000 bytes", printer.Lines())
            Assert.Equal("Sending File: " & f, SendingForm(main).Label1.Text)
            Assert.False(SendingForm(main).Visible)
            Assert.Equal(SendingForm(main).ProgressBar1.Maximum, SendingForm(main).ProgressBar1.Value)
            Assert.True(main.ToolBar2.Buttons.Cast(Of ToolBarButton)().Take(4).All(Function(b) b.Enabled))
            Assert.True(main.SendFile.Enabled AndAlso main.SendCommand.Enabled)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub CancelStopsTheSendOnlyWhenConfirmedAndTheNextSendStartsAfresh()
        Dim kept As String = ImageFile("KEPT", 8000), big As String = ImageFile("BIG", 64000), small As String = ImageFile("SMALL", 500)
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            For Each send As String() In {New String() {kept, "No"}, New String() {big, "Yes"}}
                Using clicker As Timer = CancelWhenShown(main), answers As New Answers(send)
                    main.SendFile.PerformClick()
                    Assert.Equal({"This will cancel all files that were selected." & vbCrLf & "Are you sure? Requires the printer power be cycled."}, answers.Messages)
                End Using
                printer.Lines()     ' a pause, as a user's: the stand-in ends a body on a gap
            Next
            Using answers As New Answers(small)
                main.SendFile.PerformClick()
            End Using
            Dim lines() As String = printer.Lines()
            Assert.Contains("stored: module A G KEPT 8000 bytes", lines)
            Assert.InRange(CInt(lines.Single(Function(l) l.StartsWith("stored: module A G BIG ")).Split(" "c)(5)), 1, 63999)
            Assert.Contains("stored: module A G SMALL 500 bytes", lines)
            ' Without a configuration read (no model shown) Send Configuration and Save File stay off.
            Assert.True(main.ToolBar2.Buttons(0).Enabled AndAlso main.ToolBar2.Buttons(2).Enabled)
            Assert.False(main.ToolBar2.Buttons(1).Enabled OrElse main.ToolBar2.Buttons(3).Enabled)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub AFirmwareFileIsSentOnlyOnceItsWarningIsAcceptedAndCannotBeCancelled()
        Dim f As String = Path.Combine(Folder, "firmware.bin")
        File.WriteAllText(f, "Q S2 firmware" & vbCr & STX & "T" & vbCr)
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            Using answers As New Answers(f, "Cancel")
                main.SendFile.PerformClick()
                Assert.Contains("This file is a firmware or font file.", answers.Messages.Single())
            End Using
            Assert.DoesNotContain("T", printer.Lines())
            Using answers As New Answers(f, "OK")
                main.SendFile.PerformClick()
            End Using
            Assert.Contains("T", printer.Lines())
            Assert.False(SendingForm(main).Cancel.Visible)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub TimeDateSetsThePrintersClock()
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            Dim before As Date = Now
            Assert.Empty(Answered(AddressOf main.TimeDate.PerformClick))
            Dim after As Date = Now
            Dim sent As String = Received(printer).Single()
            Assert.Contains(sent, {before, after}.Select(Function(d) "A" & CInt(d.DayOfWeek) & d.ToString("MMddyyyyHHmm") & "000"))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub PrintConfigLabelAndPrintTestEachPrintALabel()
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            Assert.Empty(Answered(AddressOf main.PrintConfigLabel.PerformClick))
            Assert.Empty(Answered(AddressOf main.PrintTest.PerformClick))
            Command(main, "<STX>KC")
            Assert.Contains("LABELS PRINTED: 2 ", main.TextBox1.Text)
            Assert.Equal({"Z", "T", "KC"}, Received(printer))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub PtrResetResetsThePrinter()
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            Assert.Empty(Answered(AddressOf main.PtrReset.PerformClick))
            Command(main, "<STX>KC")
            Assert.Contains("RESETS: 1 ", main.TextBox1.Text)
            Assert.Equal({"SOH *", "KC"}, Received(printer))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub FactoryResetSendsTheLevelChosenInItsDialog()
        Using printer As New StandIn()
            Dim main As Form1 = OpenTab()
            Command(main, "<STX>KcHT15;")
            Using answers As New Answers("Cancel", "Level 2 Reset", "Level 3 Reset")
                main.FactoryReset.PerformClick()
                main.FactoryReset.PerformClick()
                main.FactoryReset.PerformClick()
            End Using
            Command(main, "<STX>KcQQQ;")
            Assert.Contains(";HT10;", main.TextBox1.Text)
            Assert.Equal({"KcHT15;", "KF2", "KF3", "KcQQQ;"}, Received(printer))
            main.Dispose()
        End Using
    End Sub

End Class
