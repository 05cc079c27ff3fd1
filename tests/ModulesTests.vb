Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports ConfigDB

' The Modules tab: listing, test-printing, deleting, packing and erasing stored files; font and image downloads.
' The stand-in starts with modules A (1048576 bytes), B (524288), D (262144), J (131072) and the files
' A: L LABEL1, G LOGO, S50 (scalable font), 100 (bitmap font); B: L SHIPPING; J: C SETUP1, M NOTES.
Public Class ModulesTests

    Private Shared ReadOnly StartRows As String() = {" A     L   LABEL1", " B     L   SHIPPING", " A     G   LOGO", " A     F   S50 ARIAL",
                                                    " A     F   100", " J     C   SETUP1", " J     M   NOTES"}

    <Fact>
    Public Sub ReadModulesListsFilesByTypeWithFreeSpaceAndTestPrintsEachType()
        Using printer As New StandIn()
            Dim main As Form1 = ReadConfiguration()
            main.RefreshMod.PerformClick()
            Assert.Equal(StartRows, Rows(main))
            Assert.Equal({"Module A = 1001432", "Module B = 524260", "Module D = 262144", "Module J = 130551"}, FreeSpace(main))
            Assert.True(main.FormatJ.Visible)
            Assert.Equal("51", MyGlobals.Scaleable_Font_ID)
            Assert.Equal("101", MyGlobals.Bitmap_Font_ID)
            Dim queries As String() = printer.Lines().Where(Function(l) l.StartsWith("W")).ToArray()
            Assert.Equal({"WL", "WG", "WsF", "WC", "WM"}, queries)

            Using answers As New Answers("AB")
                For Each row As String In {" A     L   LABEL1", " A     G   LOGO", " A     F   S50 ARIAL", " A     F   100", " J     C   SETUP1"}
                    main.ListBox1.SelectedItem = row
                    Assert.True(main.PrintLabel.Enabled)
                    main.PrintLabel.PerformClick()
                    printer.Lines()
                Next
                main.ListBox1.SelectedItem = " J     M   NOTES"
                Assert.False(main.PrintLabel.Enabled)
            End Using
            Dim printed As String = String.Join("|", printer.Lines().Where(Function(l) l.StartsWith("L ")))
            Assert.Equal("L |L rLABEL1|L E|" &
                         "L |L D11|L 191100400100025LOGO|L 1Y1100000350025LOGO|L E|" &
                         "L |L D11|L ySPM|L 1911S5000250025P016P016Test Print ARIAL|L E|" &
                         "L |L D11|L 112200000250025Test Print Font ID 100|L |L 191110000500025AB|L |L 491110000500025AB|L E|" &
                         "L |L eSETUP1|L E", printed)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub DeleteFileDeletesTheSelectedFontAndTheListingNoLongerShowsIt()
        Using printer As New StandIn()
            Dim main As Form1 = ReadConfiguration()
            main.RefreshMod.PerformClick()
            main.ListBox1.SelectedItem = " A     F   100"
            Using answers As New Answers("No")
                main.DeleteFile.PerformClick()
            End Using
            Assert.DoesNotContain(printer.Lines(), Function(l) l.StartsWith("x"))
            Using answers As New Answers("Yes")
                main.DeleteFile.PerformClick()
            End Using
            Assert.Contains("xAF100", printer.Lines())
            Assert.Equal(StartRows.Where(Function(r) r <> " A     F   100"), Rows(main))
            Assert.Equal("100", MyGlobals.Bitmap_Font_ID)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub PackModPacksTheModuleTypedInTheInputBox()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            main.TabControl1.SelectedTab = main.ModulesTab
            Application.DoEvents()
            Using answers As New Answers("b", "Cancel", "Y")
                main.PackMod.PerformClick()
                Assert.Equal({"zB"}, printer.Lines().Where(Function(l) l.StartsWith("z") OrElse l.StartsWith("Kp")))
                main.PackMod.PerformClick()
                Assert.Equal({"zB"}, printer.Lines().Where(Function(l) l.StartsWith("z") OrElse l.StartsWith("Kp")))
                main.PackMod.PerformClick()
            End Using
            Assert.Equal({"zB", "KpY0", "zY", "KpY1"}, printer.Lines().Where(Function(l) l.StartsWith("z") OrElse l.StartsWith("Kp")))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub FormatJErasesModuleJAndFormatFlashEveryModule()
        Using printer As New StandIn()
            Dim main As Form1 = ReadConfiguration()
            main.RefreshMod.PerformClick()
            Using answers As New Answers("No", "Yes")
                main.FormatFlash.PerformClick()
                main.FormatJ.PerformClick()
            End Using
            Assert.Equal({"KcMCC*86"}, printer.Lines().Where(Function(l) l.StartsWith("KcMCC")))
            main.RefreshMod.PerformClick()
            Assert.Equal(StartRows.Where(Function(r) Not r.StartsWith(" J")), Rows(main))
            Assert.Equal("Module J = 131072", FreeSpace(main).Last())

            Using answers As New Answers("Yes")
                main.FormatFlash.PerformClick()
            End Using
            Assert.Contains("KcMCC*99", printer.Lines())
            main.RefreshMod.PerformClick()
            Assert.Empty(Rows(main))
            Assert.Equal({"Module A = 1048576", "Module B = 524288", "Module D = 262144", "Module J = 131072"}, FreeSpace(main))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SendFontClearsAModuleStoresAndTestPrintsATrueTypeAndASoftFont()
        Dim folder As String = TempFolder()
        Dim ttf As String = Path.Combine(folder, "files", "Serif9.ttf")
        Dim sfp As String = Path.Combine(folder, "files", "Mono12.sfp")
        File.WriteAllBytes(ttf, Enumerable.Range(0, 1000).Select(Function(i) CByte(i Mod 251)).ToArray())
        File.WriteAllBytes(sfp, Enumerable.Range(0, 333).Select(Function(i) CByte(32 + i Mod 90)).ToArray())
        ' The next font IDs as a new process has them (a listing would set them).
        MyGlobals.Scaleable_Font_ID = "50"
        MyGlobals.Bitmap_Font_ID = "100"
        Using printer As New StandIn()
            Dim main As Form1 = ReadConfiguration()
            main.SendFont.PerformClick()
            Dim loader As fontload = main.OwnedForms.OfType(Of fontload)().Single()
            Dim sending As SendingFont = CType(GetType(fontload).GetField("SendFont", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loader), SendingFont)
            Using answers As New Answers("Yes", ttf, sfp, "AB")
                loader.ClearModule.PerformClick()
                loader.ModuleIdent.Text = "D"
                loader.OpenFileDialog1.InitialDirectory = folder
                loader.OpenFont.PerformClick()
                Assert.Equal("Serif9", loader.FontName.Text)
                Assert.Equal("50", loader.FontID.Text)
                loader.StoreFont.PerformClick()
                Assert.Equal("Sending Font: " & ttf, sending.Label1.Text)
                WaitUntilHidden(sending)
                loader.TestPrintFont.PerformClick()
                loader.OpenFont.PerformClick()
                Assert.Equal("Mono12", loader.FontName.Text)
                Assert.Equal("101", loader.FontID.Text)
                loader.StoreFont.PerformClick()
                WaitUntilHidden(sending)
                loader.TestPrintFont.PerformClick()
            End Using
            Dim log As String() = printer.Lines()
            Assert.Contains("qA", log)
            Assert.Contains("iDT50Serif9", log)
            Assert.Contains("stored: module D S S50 1000 bytes", log)
            Assert.Contains("stored: module D F 101 333 bytes", log)
            Assert.Contains("L 1911S5000250025P016P016Test Print Serif9", log)
            Assert.Contains("L 491110100500025AB", log)
            main.RefreshMod.PerformClick()
            Assert.Equal({" B     L   SHIPPING", " D     F   S50 Serif9", " D     F   101", " J     C   SETUP1", " J     M   NOTES"}, Rows(main))
            Assert.Equal({"Module A = 1048576", "Module B = 524260", "Module D = " & (262144 - 1000 - 333), "Module J = 130551"}, FreeSpace(main))
            loader.Dispose()
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SendImageClearsAModuleStoresAndTestPrintsABitmap()
        Dim folder As String = TempFolder()
        Dim bmp As String = Path.Combine(folder, "files", "Badge.bmp")
        File.WriteAllBytes(bmp, Enumerable.Range(0, 300).Select(Function(i) CByte(i Mod 7)).ToArray())
        Using printer As New StandIn()
            Dim main As Form1 = ReadConfiguration()
            main.SendImage.PerformClick()
            Dim loader As imageload = main.OwnedForms.OfType(Of imageload)().Single()
            Dim sending As SendingImage = CType(GetType(imageload).GetField("SendImage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loader), SendingImage)
            Using answers As New Answers("Yes", bmp)
                loader.ModuleIdent.Text = "B"
                loader.ClearModule.PerformClick()
                loader.ModuleIdent.Text = "A"
                loader.OpenFileDialog1.InitialDirectory = folder
                loader.OpenImage.PerformClick()
                Assert.Equal("Badge", loader.ImageName.Text)
                loader.StoreImage.PerformClick()
                Assert.Equal("Sending Image: " & bmp, sending.Label1.Text)
                WaitUntilHidden(sending)
                loader.TestPrintImage.PerformClick()
            End Using
            Dim log As String() = printer.Lines()
            Assert.Contains("qB", log)
            Assert.Contains("IABBadge", log)
            Assert.Contains("stored: module A G Badge 300 bytes", log)
            Assert.Contains("L 191100400100025Badge", log)
            main.RefreshMod.PerformClick()
            Assert.Equal({" A     L   LABEL1", " A     G   LOGO", " A     G   Badge", " A     F   S50 ARIAL", " A     F   100", " J     C   SETUP1", " J     M   NOTES"}, Rows(main))
            Assert.Equal({"Module A = " & (1001432 - 300), "Module B = 524288", "Module D = 262144", "Module J = 130551"}, FreeSpace(main))
            loader.Dispose()
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub StoreFontStoresAFontWhoseFileNameHoldsFurtherDotsUnderItsWholeName()
        Dim folder As String = TempFolder()
        Dim ttf As String = Path.Combine(folder, "files", "Serif.Bold.ttf")
        File.WriteAllBytes(ttf, Enumerable.Range(0, 1000).Select(Function(i) CByte(i Mod 251)).ToArray())
        MyGlobals.Scaleable_Font_ID = "50"
        MyGlobals.Bitmap_Font_ID = "100"
        Using printer As New StandIn()
            Dim main As Form1 = ReadConfiguration()
            main.SendFont.PerformClick()
            Dim loader As fontload = main.OwnedForms.OfType(Of fontload)().Single()
            Dim sending As SendingFont = CType(GetType(fontload).GetField("SendFont", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loader), SendingFont)
            Using answers As New Answers(ttf)
                loader.ModuleIdent.Text = "D"
                loader.OpenFileDialog1.InitialDirectory = folder
                loader.OpenFont.PerformClick()
                Assert.Equal("Serif.Bold", loader.FontName.Text)
                loader.StoreFont.PerformClick()
                WaitUntilHidden(sending)
            End Using
            Dim log As String() = printer.Lines()
            Assert.Contains("iDT50Serif.Bold", log)
            Assert.Contains("stored: module D S S50 1000 bytes", log)
            loader.Dispose()
            main.Dispose()
        End Using
    End Sub

    ' A bitmap font's ID (here one the user typed) is the one the next bitmap font follows; the scalable ID stays as it was.
    <Fact>
    Public Sub StoreFontKeepsABitmapFontsIdForBitmapFontsAndTheScalableIdForTrueTypeFonts()
        Dim folder As String = TempFolder()
        Dim ttf As String = Path.Combine(folder, "files", "Serif9.ttf")
        Dim sfp As String = Path.Combine(folder, "files", "Mono12.sfp")
        File.WriteAllBytes(ttf, Enumerable.Range(0, 1000).Select(Function(i) CByte(i Mod 251)).ToArray())
        File.WriteAllBytes(sfp, Enumerable.Range(0, 333).Select(Function(i) CByte(32 + i Mod 90)).ToArray())
        MyGlobals.Scaleable_Font_ID = "50"
        MyGlobals.Bitmap_Font_ID = "100"
        Using printer As New StandIn()
            Dim main As Form1 = ReadConfiguration()
            main.SendFont.PerformClick()
            Dim loader As fontload = main.OwnedForms.OfType(Of fontload)().Single()
            Dim sending As SendingFont = CType(GetType(fontload).GetField("SendFont", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loader), SendingFont)
            Using answers As New Answers(sfp, ttf)
                loader.ModuleIdent.Text = "D"
                loader.OpenFileDialog1.InitialDirectory = folder
                loader.OpenFont.PerformClick()
                Assert.Equal("100", loader.FontID.Text)
                loader.FontID.Text = "150"
                loader.StoreFont.PerformClick()
                WaitUntilHidden(sending)
                Assert.Equal("150", MyGlobals.Bitmap_Font_ID)
                Assert.Equal("50", MyGlobals.Scaleable_Font_ID)
                loader.OpenFont.PerformClick()
                Assert.Equal("51", loader.FontID.Text)
            End Using
            Assert.Contains("stored: module D F 150 333 bytes", printer.Lines())
            loader.Dispose()
            main.Dispose()
        End Using
    End Sub

    ' The form stays disabled while its thread sends, so a second click on Store sends nothing.
    <Fact>
    Public Sub StoreImageClickedAgainWhileTheImageIsSentSendsItOnce()
        Dim folder As String = TempFolder()
        Dim bmp As String = Path.Combine(folder, "files", "Crest.bmp")
        File.WriteAllBytes(bmp, Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 7)).ToArray())
        Using printer As New StandIn()
            Dim main As Form1 = ReadConfiguration()
            main.SendImage.PerformClick()
            Dim loader As imageload = main.OwnedForms.OfType(Of imageload)().Single()
            Dim sending As SendingImage = CType(GetType(imageload).GetField("SendImage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loader), SendingImage)
            Using answers As New Answers(bmp)
                loader.ModuleIdent.Text = "A"
                loader.OpenFileDialog1.InitialDirectory = folder
                loader.OpenImage.PerformClick()
                loader.StoreImage.PerformClick()
                loader.StoreImage.PerformClick()
                WaitUntilHidden(sending)
                Assert.True(loader.Enabled)
            End Using
            Dim log As String() = printer.Lines()
            Assert.Equal({"IABCrest", "stored: module A G Crest 3000 bytes"}, log.Where(Function(l) l.Contains("Crest")))
            loader.Dispose()
            main.Dispose()
        End Using
    End Sub

    ' ParseModuleData's rules, fed the replies a printer may give.
    <Fact>
    Public Sub ListingModuleLinesNameTheModuleAndFreeSpaceLinesShowNonZeroSpaceOnTheFirstQuery()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            main.TabControl1.SelectedTab = main.ModulesTab
            SetField(main, "FirstRun", True)
            SetField(main, "FileType", "L")
            Program.CallPrivate(main, "ParseModuleData", "MODULE: A" & vbCr & "AVAILABLE BYTES: 5000" & vbCr & "LABEL1" & vbCr &
                                "MODULE: D" & vbCr & "AVAILABLE BYTES: 0" & vbCr & "SHIP" & vbCr &
                                "MODULE: J" & vbCr & "AVAILABLE BYTES: 700" & vbCr & "LAST")
            ' Text after the last CR is not read.
            Assert.Equal({" A     L   LABEL1", " D     L   SHIP"}, Rows(main))
            Assert.Equal({"Module A = 5000", "Module J = 700"}, FreeSpace(main))
            Assert.True(main.FormatJ.Visible)

            ' Later queries of the same listing add files but no free-space labels; no module J hides Format J.
            SetField(main, "FirstRun", False)
            SetField(main, "FileType", "G")
            Program.CallPrivate(main, "ParseModuleData", "MODULE: A" & vbCr & "AVAILABLE BYTES: 4000" & vbCr & "LOGO" & vbCr &
                                "MODULE: B" & vbCr & "AVAILABLE BYTES: 100" & vbCr)
            Assert.Equal({" A     L   LABEL1", " D     L   SHIP", " A     G   LOGO"}, Rows(main))
            Assert.Equal({"Module A = 5000", "Module J = 700"}, FreeSpace(main))
            Assert.False(main.FormatJ.Visible)

            ' A new first query replaces the free-space labels.
            SetField(main, "FirstRun", True)
            Program.CallPrivate(main, "ParseModuleData", "MODULE: B" & vbCr & "AVAILABLE BYTES: 100" & vbCr)
            Assert.Equal({"Module B = 100"}, FreeSpace(main))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub FontListingKeepsTheIdBeforeTheCommaAndSetsTheNextScalableAndBitmapIds()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            SetField(main, "FirstRun", False)
            SetField(main, "FileType", "F")
            MyGlobals.Scaleable_Font_ID = "50"
            MyGlobals.Bitmap_Font_ID = "100"
            Program.CallPrivate(main, "ParseModuleData", "MODULE: A" & vbCr & "S50,ARIAL" & vbCr & vbCr & "S5z,BIG" & vbCr & "120,SOFT" & vbCr &
                                "U01,USER" & vbCr & "SZ1,ZONE" & vbCr & "MODULE: D" & vbCr & "S53,NEW" & vbCr)
            Assert.Equal({" A     F   S50", " A     F   S5z", " A     F   120", " A     F   U01", " A     F   SZ1", " D     F   S53"}, Rows(main))
            ' One past the highest scalable id in base 62 (5z + 1 carries to 60); one past the last bitmap id.
            Assert.Equal("60", MyGlobals.Scaleable_Font_ID)
            Assert.Equal("121", MyGlobals.Bitmap_Font_ID)

            ' Base-62 ids as the font loader makes them; ids below 5x start again at 50.
            MyGlobals.Scaleable_Font_ID = "50"
            Program.CallPrivate(main, "ParseModuleData", "MODULE: A" & vbCr & "S5A,TENTH" & vbCr)
            Assert.Equal("5B", MyGlobals.Scaleable_Font_ID)
            Program.CallPrivate(main, "ParseModuleData", "MODULE: A" & vbCr & "S45,LOW" & vbCr)
            Assert.Equal("50", MyGlobals.Scaleable_Font_ID)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ANewScalableIdTakesBothCharactersFromTheHighestListedId()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            SetField(main, "FirstRun", False)
            SetField(main, "FileType", "F")
            MyGlobals.Scaleable_Font_ID = "50"
            Program.CallPrivate(main, "ParseModuleData", "MODULE: A" & vbCr & "S61,SIXTY" & vbCr)
            Assert.Equal("62", MyGlobals.Scaleable_Font_ID)
            Program.CallPrivate(main, "ParseModuleData", "MODULE: A" & vbCr & "SA0,PAST9Z" & vbCr)
            Assert.Equal("A1", MyGlobals.Scaleable_Font_ID)
            main.Dispose()
        End Using
    End Sub

    ' The single-query listing (fastMod) shows the files in ListView1; a test print acts on the row selected there.
    <Fact>
    Public Sub WithTheSingleQueryListingRestoringASavedConfigurationNamesTheSelectedRow()
        Using printer As New StandIn()
            MyGlobals.fastMod = True
            Try
                Dim main As Form1 = ReadConfiguration()
                Dim setup As ListViewItem = main.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "SETUP1")
                setup.Selected = True
                Application.DoEvents()
                main.PrintLabel.PerformClick()
                Assert.Contains("L eSETUP1", printer.Lines())
                main.Dispose()
            Finally
                MyGlobals.fastMod = False
            End Try
        End Using
    End Sub

    ' Starts the program, reads the configuration (toolbar 0: the printer code decides the module queries)
    ' and shows the Modules tab.
    Private Shared Function ReadConfiguration() As Form1
        Dim main As Form1 = Program.Start()
        Program.ClickToolbar(main, 0)
        main.TabControl1.SelectedTab = main.ModulesTab
        Application.DoEvents()
        Return main
    End Function

    Private Shared Function Rows(ByVal main As Form1) As String()
        Return main.ListBox1.Items.Cast(Of Object)().Select(Function(i) CStr(i)).ToArray()
    End Function

    ' The free-space labels ParseModuleData puts on the Modules tab, in order.
    Private Shared Function FreeSpace(ByVal main As Form1) As String()
        Return main.ModulesTab.Controls.Cast(Of Control)().Where(Function(c) c.Name.StartsWith("Module")).Select(Function(c) c.Text).ToArray()
    End Function

    Private Shared Sub SetField(ByVal main As Form1, ByVal name As String, ByVal value As Object)
        GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main, value)
    End Sub

    ' The download runs on its own thread and hides the progress form when done; then the stand-in's idle gap ends the body.
    Private Shared Sub WaitUntilHidden(ByVal sending As Form)
        Dim until As DateTime = DateTime.Now.AddSeconds(20)
        While sending.Visible AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.False(sending.Visible)
        Threading.Thread.Sleep(300)
    End Sub

    ' The folder the tests open the file dialogs in: Mono's dialog otherwise opens in the folder any dialog used last
    ' (~/.mono/mwf_config), and when that folder and ~/Desktop are gone it first shows a message box over itself.
    ' The files lie in its subfolder "files": the dialog can deadlock when it closes while it makes thumbnails of the
    ' pictures in the folder it shows.
    Private Shared Function TempFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "configdb.modules", "files")).Parent.FullName
    End Function

End Class
