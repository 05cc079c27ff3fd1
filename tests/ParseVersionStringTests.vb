Imports ConfigDB

' ParseVersionString: a known model, a model the database lacks, a reply that cannot be read.
Public Class ParseVersionStringTests

    <Fact>
    Public Sub KnownModelTakesItsFamilyFromThePrintersTable()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Program.CallPrivate(main, "ParseVersionString", "Ver: N4208 10.05" & vbCr, False)
            Assert.Equal("Nios", MyGlobals.PrinterCode)
            Assert.Equal("N4208", main.PrinterModel)
            Assert.Equal("N4208", main.TextBox2.Text)
            Assert.Equal("10.05", main.TextBox3.Text)
            Assert.Equal("N", main.PrinterType)

            Program.CallPrivate(main, "ParseVersionString", "Ver: Q9999 1.00", False)
            Assert.Equal("Unknown", MyGlobals.PrinterCode)

            Program.CallPrivate(main, "ParseVersionString", "garbage", False)
            Assert.Equal("", MyGlobals.PrinterCode)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub FileWithAnUnknownModelIsInvalidAndChangesNothing()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Program.CallPrivate(main, "ParseVersionString", "Ver: N4208 10.05", True)
            Assert.False(MyGlobals.InvalidFile)
            Using answers As New Answers("OK")
                Program.CallPrivate(main, "ParseVersionString", "Ver: Q9999 1.00", True)
                Assert.Single(answers.Messages)
            End Using
            Assert.True(MyGlobals.InvalidFile)
            Assert.Equal("Nios", MyGlobals.PrinterCode)
            Assert.Equal("N4208", main.PrinterModel)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SClassFirmwareBelowSixIsRefused()
        Environment.SetEnvironmentVariable("STANDIN_MODEL", "S4208")
        Try
            For Each firmware As String In New String() {"5.6", "6.03"}
                Environment.SetEnvironmentVariable("STANDIN_FIRMWARE", firmware)
                Using printer As New StandIn()
                    Dim main As Form1 = Program.Start()
                    main.PrinterData(0).Model = "S4208"
                    Using answers As New Answers()
                        Program.ClickToolbar(main, 0)
                        If firmware = "5.6" Then
                            Assert.Equal(New String() {"This application only works on S-Class printers with firmware at or above version 6.x" & vbCrLf & "This printer is using version 5.6"}, answers.Messages.ToArray())
                        Else
                            Assert.Empty(answers.Messages)
                        End If
                    End Using
                    Assert.Equal(firmware = "6.03", main.ToolBar2.Buttons(1).Enabled)
                    main.Dispose()
                End Using
            Next
        Finally
            Environment.SetEnvironmentVariable("STANDIN_MODEL", Nothing)
            Environment.SetEnvironmentVariable("STANDIN_FIRMWARE", Nothing)
        End Try
    End Sub

End Class
