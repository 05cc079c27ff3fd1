' Printer stand-in for ConfigDB off Windows: holds one label printer's state (model, firmware, configuration, modules and
' their files, counters) and answers the program's commands over TCP on 127.0.0.1, the far end of stubs/SerialPort.
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module PrinterStandIn

    Class Store
        Public Letter, Kind As String
        Public Size, Dead As Integer    ' Dead: bytes of deleted files, free again only after a pack
    End Class

    Class StoredFile
        Public Modl, Type, Name, Title As String    ' Type L G C M, S scalable font, F bitmap font
        Public Data As Byte()
    End Class

    ' The starting state (agreed with the database: model N4208 of family Nios). STANDIN_MODEL and
    ' STANDIN_FIRMWARE in the environment give another model and firmware.
    Const FactoryConfig As String = "UMI;MTD;LW0400;pSI;HT10;CCS;NTI192.168.010.020;NTNPRINTER01;PEY;FC7E;SEG;"
    ReadOnly Mnemonics() As String = {"NTI", "NTN", "UM", "MT", "LW", "pS", "HT", "CC", "PE", "FC", "SE", "EM"}
    ReadOnly Model As String = If(Environment.GetEnvironmentVariable("STANDIN_MODEL"), "N4208"), Firmware As String = If(Environment.GetEnvironmentVariable("STANDIN_FIRMWARE"), "10.05"), PrinterSerial As String = "N4208-05-00123"
    ReadOnly HeadSerial As String = "H203-11-04471", PrinterKey As String = "5A3C9E01D27F4B68"
    ReadOnly FirstInstalled As String = "14/03/2019", HeadInstalled As String = "02/11/2023", Installations As Integer = 2
    ReadOnly Languages() As String = {"FRANCAIS", "DEUTSCH"}
    ReadOnly Tokens As New List(Of String)
    ReadOnly Stores As New List(Of Store)
    ReadOnly Files As New List(Of StoredFile)
    Dim ClockBase As DateTime = DateTime.Now, ClockSetAt As DateTime = DateTime.Now
    Dim LabelsPrinted, Resets, FactoryResets, Calibrations, DotChecks, LanMode, WizardStep As Integer
    Dim Inches As Integer = 18500, LastClean As Integer = 18000, CleanInterval As Integer = 2000, Cleans As Integer = 12, HeadCleans As Integer = 3
    Dim InchesTT As Integer = 6500, DotCheckInches As Integer = 12000     ' ribbon (TT) inches of all Inches; Inches at the last dot check
    Const LabelLength As Integer = 4
    Dim AltCodes, AltCr As Boolean      ' CC1/CC2: STX "~", SOH "^"; CC2 also CR "|"

    ' The reader: one byte stream over all connections, in arrival order.
    Enum Mode
        Top
        Stx
        Soh
        Label
        TtfSize
        TtfBody
        SoftHdr
        Body
    End Enum
    Const IdleGapMs As Integer = 150
    ReadOnly Gate As New Object
    Dim Md As Mode = Mode.Top
    ReadOnly Cmd As New StringBuilder
    ReadOnly LabelLines As New List(Of String)
    ReadOnly BodyBytes As New List(Of Byte)
    Dim Pending As StoredFile
    Dim TtfLeft As Integer
    Dim SkipLf As Boolean
    Dim SwallowConn, LastConn As NetworkStream
    Dim LastByte As DateTime = DateTime.UtcNow
    ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Sub Main(ByVal args() As String)
        ApplyConfig(FactoryConfig)
        For Each s As String In New String() {"A FLASH 1048576", "B FLASH 524288", "D DRAM 262144", "J FLASH 131072"}
            Dim p() As String = s.Split(" "c)
            Stores.Add(New Store With {.Letter = p(0), .Kind = p(1), .Size = CInt(p(2))})
        Next
        AddFile("A", "L", "LABEL1", "", Latin1.GetBytes("D11" & vbCr & "121100000500050LABEL1" & vbCr))
        AddFile("B", "L", "SHIPPING", "", Latin1.GetBytes("D11" & vbCr & "1a6210000200020SHIP0001" & vbCr))
        AddFile("A", "G", "LOGO", "", New Byte(2061) {})
        AddFile("A", "S", "S50", "ARIAL", New Byte(40959) {})
        AddFile("A", "F", "100", "SOFT FONT", New Byte(4095) {})
        AddFile("J", "C", "SETUP1", "", Latin1.GetBytes("HT12;pSK;"))
        AddFile("J", "M", "NOTES", "", New Byte(511) {})

        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine(CType(listener.LocalEndpoint, IPEndPoint).Port)
        Console.Out.Flush()
        Dim idle As New Thread(AddressOf IdleLoop) With {.IsBackground = True}
        idle.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
            t.Start(client)
        Loop
    End Sub

    ' One connection = one Open of the program's port. Its end is closed once the program has closed its own.
    Sub Serve(ByVal o As Object)
        Dim client As TcpClient = o
        client.NoDelay = True
        Dim conn As NetworkStream = client.GetStream()
        Dim buf(4095) As Byte
        Try
            Do
                Dim n As Integer = conn.Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                SyncLock Gate
                    LastConn = conn
                    For i As Integer = 0 To n - 1
                        Feed(buf(i), conn)
                    Next
                    LastByte = DateTime.UtcNow
                End SyncLock
            Loop
        Catch ex As Exception
        End Try
        client.Close()
    End Sub

    ' Ends what has no terminator once the line has been quiet for IdleGapMs.
    Sub IdleLoop()
        Do
            Thread.Sleep(25)
            SyncLock Gate
                Dim quiet As Double = (DateTime.UtcNow - LastByte).TotalMilliseconds
                If quiet < IdleGapMs Then Continue Do
                Select Case Md
                    Case Mode.Stx
                        Md = Mode.Top
                        Execute(Cmd.ToString(), LastConn)
                    Case Mode.Soh
                        Md = Mode.Top
                    Case Mode.Label
                        If Cmd.ToString() = "E" Then LabelLine("E")
                    Case Mode.Body
                        If BodyBytes.Count > 0 Then
                            Md = Mode.Top
                            Pending.Data = BodyBytes.ToArray()
                            AddFile(Pending.Modl, Pending.Type, Pending.Name, Pending.Title, Pending.Data)
                        ElseIf quiet > 10000 Then
                            Md = Mode.Top
                        End If
                    Case Mode.TtfSize, Mode.TtfBody, Mode.SoftHdr
                        If quiet > 3000 Then
                            Md = Mode.Top
                            Log("download abandoned")
                        End If
                End Select
            End SyncLock
        Loop
    End Sub

    Function IsStx(ByVal b As Byte) As Boolean
        Return b = 2 OrElse (AltCodes AndAlso b = 126)
    End Function

    Function IsSoh(ByVal b As Byte) As Boolean
        Return b = 1 OrElse (AltCodes AndAlso b = 94)
    End Function

    Function IsCr(ByVal b As Byte) As Boolean
        Return b = 13 OrElse (AltCr AndAlso b = 124)
    End Function

    Sub Feed(ByVal b As Byte, ByVal conn As NetworkStream)
        Dim c As Char = ChrW(b)
        Select Case Md
            Case Mode.Body
                If BodyBytes.Count = 0 AndAlso SkipLf AndAlso b = 10 Then
                    SkipLf = False
                Else
                    BodyBytes.Add(b)
                End If
            Case Mode.TtfBody
                BodyBytes.Add(b)
                TtfLeft -= 1
                If TtfLeft = 0 Then
                    Md = Mode.Top
                    AddFile(Pending.Modl, Pending.Type, Pending.Name, Pending.Title, BodyBytes.ToArray())
                End If
            Case Mode.TtfSize
                If Cmd.Length = 0 AndAlso (b = 13 OrElse b = 10) Then Return
                Cmd.Append(c)
                If Cmd.Length = 8 Then
                    If Not Integer.TryParse(Cmd.ToString(), NumberStyles.HexNumber, CultureInfo.InvariantCulture, TtfLeft) OrElse TtfLeft <= 0 Then
                        Md = Mode.Top
                    Else
                        BodyBytes.Clear()
                        Md = Mode.TtfBody
                    End If
                End If
            Case Mode.SoftHdr   ' ESC * c <id> D
                If Cmd.Length = 0 AndAlso (b = 13 OrElse b = 10) Then Return
                If Cmd.Length = 0 AndAlso b <> 27 Then
                    Md = Mode.Top
                    Feed(b, conn)
                    Return
                End If
                Cmd.Append(c)
                If c = "D"c AndAlso Cmd.Length > 4 Then
                    Pending.Name = Cmd.ToString(3, Cmd.Length - 4)
                    BeginBody(False)
                End If
            Case Mode.Top
                If IsStx(b) Then
                    Md = Mode.Stx
                    Cmd.Clear()
                ElseIf IsSoh(b) Then
                    Md = Mode.Soh
                ElseIf b = 27 Then
                    If WizardStep > 0 Then Log("calibration aborted")
                    WizardStep = 0
                ElseIf IsCr(b) Then
                    ' A CR right behind a command that ended by its grammar belongs to that command.
                    If conn Is SwallowConn Then
                        SwallowConn = Nothing
                    ElseIf WizardStep > 0 Then
                        WizardNext(conn)
                    End If
                ElseIf b <> 10 Then
                    SwallowConn = Nothing
                End If
            Case Mode.Soh
                Md = Mode.Top
                SwallowConn = conn
                Log("SOH " & c)
                If c = "A"c Then    ' status: seven flags, the last one = calibrating
                    Reply(conn, "NNNNNNN" & If(WizardStep > 0, "Y", "N") & vbCr)
                ElseIf c = "*"c Then
                    Resets += 1
                    WizardStep = 0
                End If
            Case Mode.Stx
                If IsStx(b) OrElse IsSoh(b) Then
                    Md = Mode.Top
                    Execute(Cmd.ToString(), conn)
                    Feed(b, conn)
                ElseIf IsCr(b) Then
                    Md = Mode.Top
                    Execute(Cmd.ToString(), conn)
                ElseIf Cmd.Length = 0 AndAlso c = "L"c Then
                    Md = Mode.Label     ' the rest of this line is the format's first line
                    LabelLines.Clear()
                Else
                    Cmd.Append(c)
                    If Complete(Cmd.ToString()) Then
                        Md = Mode.Top
                        SwallowConn = conn
                        Execute(Cmd.ToString(), conn)
                    End If
                End If
            Case Mode.Label
                If IsStx(b) OrElse IsSoh(b) Then
                    If Cmd.ToString() = "E" Then LabelLine("E")
                    Md = Mode.Top
                    Feed(b, conn)
                ElseIf IsCr(b) Then
                    LabelLine(Cmd.ToString())
                    Cmd.Clear()
                ElseIf b <> 10 Then
                    Cmd.Append(c)
                End If
        End Select
    End Sub

    ' Commands sent with no terminator end here as soon as they are whole.
    Function Complete(ByVal c As String) As Boolean
        If c = "K}Q" OrElse c = "K}M" Then Return True
        If c.StartsWith("W") Then
            Dim q As String = ListType(c)
            Return q = "t*" OrElse (q.Length = 1 AndAlso q <> "t")
        End If
        If c.StartsWith("z") Then Return c.Length = 2
        If c.StartsWith("KcPF") OrElse c.StartsWith("KnC") Then Return c.EndsWith(";")
        If c.StartsWith("KcMCC*") Then Return c.Length = 8
        Return c Like "A################"
    End Function

    ' W[s][e]<type>: the type letter, or t* for everything.
    Function ListType(ByVal c As String) As String
        Dim q As String = c.Substring(1)
        If q.StartsWith("s") Then q = q.Substring(1)
        If q.StartsWith("e") Then q = q.Substring(1)
        Return q
    End Function

    Sub Execute(ByVal c As String, ByVal conn As NetworkStream)
        If c = "" Then Return
        Log(c)
        If c = "v" Then
            Reply(conn, "Ver: " & Model & " " & Firmware & vbCr)
        ElseIf c = "KC" Then
            Reply(conn, ConfigLabel())
        ElseIf c.StartsWith("KcQQQ;") Then
            Reply(conn, "Kc" & String.Concat(Tokens.Select(Function(t) t & ";")) & vbCr)
        ElseIf c.StartsWith("KcQQP;") Then
            Reply(conn, "HS" & HeadSerial & ";PS" & PrinterSerial & ";ID" & FirstInstalled & ";CF" & Firmware & ";CD" & HeadInstalled &
                  ";CI" & CleanInterval \ 1000 & ";CN" & Cleans & ";CS" & HeadCleans & ";LC" & LastClean & ";IN" & Inches & ";" & vbCr)
        ElseIf c.StartsWith("KcQQp*;") Then
            Reply(conn, HeadReport())
        ElseIf c.StartsWith("KcQQ") Then
            Log("unknown query")
        ElseIf c.StartsWith("KcPF") Then
            Log("feature unlock code refused")
        ElseIf c.StartsWith("KcMCC*") Then
            For Each s As Store In Stores
                If c = "KcMCC*99" OrElse (c = "KcMCC*86" AndAlso s.Letter = "J") Then ClearStore(s.Letter)
            Next
        ElseIf c.StartsWith("Kc") Then
            ApplyConfig(c.Substring(2))
        ElseIf c.StartsWith("KF") Then
            Tokens.Clear()
            ApplyConfig(FactoryConfig)
            FactoryResets += 1
        ElseIf c = "K}Q" Then
            Calibrations += 1
            Reply(conn, If(Setting("SE") = "C", "QWARN NO GAP FOUND", "QPASS") & vbCr)
        ElseIf c = "K}M" Then
            WizardStep = 1
            Reply(conn, "REMOVE STOCK" & vbCr & "PRESS OK WHEN DONE" & vbCr)
        ElseIf c = "KHP;" Then
            DotChecks += 1
            DotCheckInches = Inches
        ElseIf c = "KnRH;" Then
            Reply(conn, "WLAN: NOT INSTALLED" & vbCr)
        ElseIf c.StartsWith("KnC") Then
            LanMode = CInt(Val(c.Substring(3)))
        ElseIf c.StartsWith("W") Then
            Reply(conn, Listing(ListType(c)))
        ElseIf c = "T" OrElse c = "Z" Then
            Printed()
        ElseIf c Like "A################" Then
            Try
                ClockBase = New DateTime(CInt(c.Substring(6, 4)), CInt(c.Substring(2, 2)), CInt(c.Substring(4, 2)), CInt(c.Substring(10, 2)), CInt(c.Substring(12, 2)), 0)
                ClockSetAt = DateTime.Now
            Catch ex As ArgumentException
            End Try
        ElseIf c.StartsWith("z") AndAlso c.Length = 2 Then
            For Each s As Store In Stores.Where(Function(m) m.Letter = c.Substring(1))
                s.Dead = 0
            Next
        ElseIf c.StartsWith("q") AndAlso c.Length = 2 Then
            ClearStore(c.Substring(1))
        ElseIf c.StartsWith("x") AndAlso c.Length > 3 Then
            Dim name As String = If(c(2) = "S"c, "S", "") & c.Substring(3)
            Dim f As StoredFile = Files.Find(Function(x) x.Modl = c.Substring(1, 1) AndAlso x.Type = c.Substring(2, 1) AndAlso x.Name = name)
            If f IsNot Nothing Then
                Files.Remove(f)
                Stores.Find(Function(m) m.Letter = f.Modl).Dead += f.Data.Length
            End If
        ElseIf c.StartsWith("I") AndAlso c.Length > 3 Then   ' I <module> <B|P|I|AF> <name>, body up to a gap
            Pending = New StoredFile With {.Modl = c.Substring(1, 1), .Type = "G", .Title = "",
                                           .Name = c.Substring(If(c.Substring(2).StartsWith("AF"), 4, 3))}
            BeginBody(True)
        ElseIf c.StartsWith("i") AndAlso c.Length > 5 AndAlso c(2) = "T"c Then   ' i <module> T <id2> <name>, 8 hex digits of size, body
            Pending = New StoredFile With {.Modl = c.Substring(1, 1), .Type = "S", .Name = "S" & c.Substring(3, 2), .Title = c.Substring(5)}
            Cmd.Clear()
            Md = Mode.TtfSize
        ElseIf c.StartsWith("X") AndAlso c.Length = 2 Then   ' X <module>, then ESC * c <id3> D and the body up to a gap
            Pending = New StoredFile With {.Modl = c.Substring(1, 1), .Type = "F", .Title = "SOFT FONT"}
            Cmd.Clear()
            Md = Mode.SoftHdr
        End If
    End Sub

    Sub BeginBody(ByVal skipLineFeed As Boolean)
        BodyBytes.Clear()
        SkipLf = skipLineFeed
        Md = Mode.Body
    End Sub

    ' A line of a label format (<STX>L … E): E prints it, s<module><name> stores it, e<name> restores a saved configuration.
    Sub LabelLine(ByVal line As String)
        Log("L " & line)
        If line = "E" Then
            Md = Mode.Top
            If LabelLines.Count > 0 Then Printed()
        ElseIf line.StartsWith("s") AndAlso line.Length > 2 Then
            AddFile(line.Substring(1, 1), "L", line.Substring(2), "", Latin1.GetBytes(String.Join(vbCr, LabelLines) & vbCr))
        ElseIf line.StartsWith("e") AndAlso line.Length > 1 Then
            Dim f As StoredFile = Files.Find(Function(x) x.Type = "C" AndAlso x.Name = line.Substring(1))
            If f IsNot Nothing Then ApplyConfig(Latin1.GetString(f.Data))
        Else
            LabelLines.Add(line)
        End If
    End Sub

    Sub WizardNext(ByVal conn As NetworkStream)
        WizardStep += 1
        If WizardStep = 2 Then
            Reply(conn, "LOAD BACKING" & vbCr & "PRESS OK WHEN DONE" & vbCr)
        ElseIf WizardStep = 3 Then
            Reply(conn, "LOAD STOCK" & vbCr & "PRESS OK WHEN DONE" & vbCr)
        Else
            WizardStep = 0
            Calibrations += 1
            Reply(conn, If(Setting("SE") = "C", "FAILED: NO GAP FOUND", "PASSED: MEDIA SENSOR CALIBRATED") & vbCr)
        End If
    End Sub

    Function Mnemonic(ByVal token As String) As String
        For Each m As String In Mnemonics
            If token.StartsWith(m, StringComparison.Ordinal) Then Return m
        Next
        Return Left(token, 2)
    End Function

    Function Setting(ByVal mnemonic As String) As String
        Dim t As String = Tokens.Find(Function(x) PrinterStandIn.Mnemonic(x) = mnemonic)
        Return If(t Is Nothing, "", t.Substring(mnemonic.Length))
    End Function

    ' Tokens of a configuration send replace the stored ones of the same mnemonic; CC switches the control codes.
    Sub ApplyConfig(ByVal text As String)
        For Each raw As String In text.Split(";"c)
            Dim tok As String = raw.Trim(ChrW(13), ChrW(10), ChrW(0))
            If tok = "" Then Continue For
            Dim m As String = Mnemonic(tok)
            Dim i As Integer = Tokens.FindIndex(Function(x) Mnemonic(x) = m)
            If i >= 0 Then Tokens(i) = tok Else Tokens.Add(tok)
            If m = "CC" Then
                AltCodes = tok <> "CCS"
                AltCr = tok = "CC2"
            End If
        Next
    End Sub

    Function Free(ByVal s As Store) As Integer
        Return s.Size - s.Dead - Files.Where(Function(f) f.Modl = s.Letter).Sum(Function(f) f.Data.Length)
    End Function

    Sub AddFile(ByVal modl As String, ByVal type As String, ByVal name As String, ByVal title As String, ByVal data As Byte())
        Dim s As Store = Stores.Find(Function(m) m.Letter = modl)
        Files.RemoveAll(Function(f) f.Modl = modl AndAlso f.Type = type AndAlso f.Name = name)
        If s Is Nothing OrElse name = "" OrElse Free(s) < data.Length Then
            Log("not stored: module " & modl & " " & type & " " & name)
            Return
        End If
        Files.Add(New StoredFile With {.Modl = modl, .Type = type, .Name = name, .Title = title, .Data = data})
        Log("stored: module " & modl & " " & type & " " & name & " " & data.Length & " bytes")
    End Sub

    Sub ClearStore(ByVal modl As String)
        Files.RemoveAll(Function(f) f.Modl = modl)
        For Each s As Store In Stores.Where(Function(m) m.Letter = modl)
            s.Dead = 0
        Next
    End Sub

    Sub Printed()
        LabelsPrinted += 1
        Inches += LabelLength
        If Setting("MT") = "T" Then InchesTT += LabelLength
    End Sub

    ' Per type (L G F C M ...): every module, its free bytes and its files of that type; t*: every file as name,size, type.
    Function Listing(ByVal q As String) As String
        Dim sb As New StringBuilder
        For Each s As Store In Stores
            sb.Append("MODULE: " & s.Letter & vbCr & "AVAILABLE BYTES: " & Free(s) & vbCr)
            For Each f As StoredFile In Files.Where(Function(x) x.Modl = s.Letter)
                If q = "t*" Then
                    sb.Append(f.Name & "," & f.Data.Length & ", " & f.Type & vbCr)
                ElseIf q = f.Type OrElse (q = "F" AndAlso f.Type = "S") Then
                    sb.Append(f.Name & If(f.Title = "", "", If(f.Type = "S", " ", ",") & f.Title) & vbCr)
                End If
            Next
        Next
        Return sb.ToString()
    End Function

    ' The engineering report: field i is shown beside the caption that printhead.Designer.vb gives its label (31 and 35 unshown).
    Function HeadReport() As String
        Dim fields() As String = {"RN3", "MN" & Model, "TI" & HeadSerial, "PS" & PrinterSerial, "MS8", "MT870", "MV26", "SM0F",
            "MC4", "PR1150", "MX1200", "UN1", "NI" & Installations, "IK" & PrinterKey, "ID" & FirstInstalled, "IV1986",
            "CK" & PrinterKey, "CF" & Firmware, "CD" & HeadInstalled, "CV1979", "IR1150", "IC0", "II0", "LR1162", "LC0",
            "LI" & DotCheckInches, "CS" & CleanInterval \ 1000, "CE" & Cleans, "CR" & HeadCleans, "CT" & LastClean, "AI" & Inches,
            "DC" & DotChecks, "PT" & InchesTT, "PD" & (Inches - InchesTT), "NL" & LabelsPrinted, "BD0", "LT1100", "LD1150",
            "AD" & CInt(Val(Setting("LW")) * 203 / 100), "HS" & Setting("HT"), "AH" & Setting("HT"), "HT48", "AT37"}
        Return String.Join(";", fields) & ";" & vbCr
    End Function

    ' The configuration label: CR LF lines; a heading line is the heading alone and its value is the next line.
    Function ConfigLabel() As String
        Dim l As New List(Of String) From {"CONFIGURATION LABEL", "VERSION: " & Model & " " & Firmware,
            "SERIAL NUMBER: " & PrinterSerial, "PRINTER KEY:", PrinterKey, "iPH:", HeadSerial,
            "NIC ADAPTER:", "INTERNAL WIRED ETHERNET", "LAN MODE: " & LanMode, "WLAN:", "NOT INSTALLED", "SETTINGS:"}
        For Each t As String In Tokens
            l.Add("  " & Mnemonic(t) & " " & t.Substring(Mnemonic(t).Length))
        Next
        l.Add("CLOCK: " & (ClockBase + (DateTime.Now - ClockSetAt)).ToString("MM/dd/yyyy HH:mm", CultureInfo.InvariantCulture))
        l.Add("LABELS PRINTED: " & LabelsPrinted & "  INCHES: " & Inches)
        l.Add("RESETS: " & Resets & "  FACTORY RESETS: " & FactoryResets & "  CALIBRATIONS: " & Calibrations)
        l.Add("DIRECTORY:")
        For Each s As Store In Stores
            l.Add(s.Letter & "  " & s.Kind & "  " & Free(s) & " BYTES FREE")
        Next
        l.Add("OPTIONAL LANGUAGES:")
        l.AddRange(If(Languages.Length = 0, New String() {"NONE"}, Languages))
        l.Add(" CONFIGURATION LABEL END")
        Return String.Join(vbCrLf, l) & vbCrLf
    End Function

    Sub Reply(ByVal conn As NetworkStream, ByVal text As String)
        Log("  -> " & text)
        Try
            Dim bytes() As Byte = Latin1.GetBytes(text)
            conn.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            Log("  (reply lost: the port was closed)")
        End Try
    End Sub

    Sub Log(ByVal text As String)
        Dim sb As New StringBuilder
        For Each ch As Char In Left(text, 300)
            sb.Append(If(AscW(ch) < 32, "<" & AscW(ch) & ">", ch))
        Next
        Console.Error.WriteLine(sb.ToString())
    End Sub

End Module
