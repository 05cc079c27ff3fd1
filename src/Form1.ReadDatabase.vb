' Loads the printer configurator's reference data from an OLE DB database into form-level arrays
' and counters. Read_Printer_Database fills PrinterData and printer_count from the Printers table.
' ReadDatabase loads the mnemonics, selections and ranges tables whose names end in PrinterCode,
' then trims the selection list based on PrinterModel and the first character of TextBox3. Each
' query reopens a connection built from ConfiguratorString, and the reader closes that connection
' when it is closed. ReadDatabase needs PrinterCode and PrinterModel set before it runs, and any
' exception is shown in a message box rather than passed to the caller.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " ReadDatabase "
    ''' <summary>
    ''' Loads the Printers table, one row per model, into PrinterData and sets printer_count.
    ''' </summary>
    Private Sub Read_Printer_Database()
        Dim printercmd As OleDbCommand
        Dim commandReaderP As OleDbDataReader
        Dim myConnection As New OleDbConnection()
        myConnection.ConnectionString = ConfiguratorString

        Try
            myConnection.Open()
            printercmd = New OleDbCommand("Select * from Printers", myConnection)
            ' CloseConnection makes closing the reader close myConnection as well, so the explicit
            ' Close after it does nothing on the already closed connection.
            commandReaderP = printercmd.ExecuteReader(CommandBehavior.CloseConnection)
            ' Rows are stored from index 0, so after the loop printer_count equals the number of
            ' rows read. Nothing here resizes PrinterData, so it must already have a slot for
            ' every row in the table.
            printer_count = 0
            While commandReaderP.Read
                ' Each column is read by name and converted implicitly to the field's type; a
                ' value that cannot convert raises an exception that ends in the Catch.
                PrinterData(printer_count).Model = commandReaderP("Model")
                PrinterData(printer_count).headwidth = commandReaderP("headwidth")
                PrinterData(printer_count).optioncontrol = commandReaderP("optioncontrol")
                PrinterData(printer_count).printspeedhigh = commandReaderP("printspeedhigh")
                PrinterData(printer_count).slewspeedhigh = commandReaderP("slewspeedhigh")
                PrinterData(printer_count).feedspeedhigh = commandReaderP("feedspeedhigh")
                PrinterData(printer_count).backspeedhigh = commandReaderP("backspeedhigh")
                PrinterData(printer_count).RowAdjMin = commandReaderP("RowAdjMin")
                PrinterData(printer_count).RowAdjMax = commandReaderP("RowAdjMax")
                PrinterData(printer_count).ColumnDPIMin = commandReaderP("ColumnDPIMin")
                PrinterData(printer_count).ColumnDPIMax = commandReaderP("ColumnDPIMax")
                PrinterData(printer_count).RowDPIMin = commandReaderP("RowDPIMin")
                PrinterData(printer_count).RowDPIMax = commandReaderP("RowDPIMax")
                PrinterData(printer_count).CodeBase = commandReaderP("CodeBase")
                PrinterData(printer_count).modemvalue = commandReaderP("modemvalue")
                PrinterData(printer_count).AllFileTypes = commandReaderP("AllFileTypes")
                PrinterData(printer_count).ManualCal = commandReaderP("ManualCal")
                PrinterData(printer_count).QuickCal = commandReaderP("QuickCal")
                PrinterData(printer_count).ProtectedMods = commandReaderP("ProtectedMods")
                printer_count = printer_count + 1
            End While
            commandReaderP.Close()
            myConnection.Close()
        Catch myException As Exception
            ' Closing here covers a failure before the reader owned the connection. printer_count
            ' keeps the number of rows read before the failure.
            myConnection.Close()
            ' ToString repeats the message and adds the exception type and stack trace.
            MsgBox(myException.Message & " " & myException.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Loads mnemonics, selections and ranges for the current PrinterCode into MnemonicData, the
    ''' parallel Selections/SelectionsKey/CommandValue arrays and RangesArray. It then removes and
    ''' adds selections for particular models.
    ''' </summary>
    Private Sub ReadDatabase()
        Dim mnemoniccmd As OleDbCommand
        Dim commandReaderMN As OleDbDataReader
        Dim selectionscmd As OleDbCommand
        Dim commandReaderSL As OleDbDataReader
        Dim rangescmd As OleDbCommand
        Dim commandReaderR As OleDbDataReader
        Dim SQLMnemonics As String
        Dim SQLSelections As String
        Dim SQLRanges As String
        Dim ReadTextFrom As Integer
        Dim Index As Integer
        Dim removedCount As Integer
        Dim i As Integer
        Dim myConnection As New OleDbConnection()
        myConnection.ConnectionString = ConfiguratorString

        ' Each array starts with 1001 slots (indexes 0 to 1000) as a read buffer and is trimmed to
        ' its row count after loading. A table with more than 1001 rows would index past the end
        ' and fall into the Catch.
        ReDim MnemonicData(1000)
        ReDim Selections(1000)
        ReDim SelectionsKey(1000)
        ReDim CommandValue(1000)
        ReDim RangesArray(1000)

        Try
            ' Table names are built by appending PrinterCode; for example, "Motorola" queries
            ' SelectionsMotorola, MnemonicsMotorola and RangesMotorola. Selections are ordered by
            ' CommandValue, and the positional deletions below depend on that order.
            SQLSelections = "Select * from Selections" & PrinterCode & " ORDER BY CommandValue"
            SQLMnemonics = "Select * from Mnemonics" & PrinterCode & " ORDER BY DisplayOrder"
            SQLRanges = "Select * from Ranges" & PrinterCode & " ORDER BY RangeKey"
            myConnection.Open()
            mnemoniccmd = New OleDbCommand(SQLMnemonics, myConnection)
            ' The reader closes the connection when it is closed, which is why each later query
            ' calls Open again on the same connection object.
            commandReaderMN = mnemoniccmd.ExecuteReader(CommandBehavior.CloseConnection)
            mnemonic_count = 0
            While commandReaderMN.Read
                MnemonicData(mnemonic_count).MnemonicKey = commandReaderMN("MnemonicIndex")
                MnemonicData(mnemonic_count).Mnemonic = commandReaderMN("Mnemonic")
                MnemonicData(mnemonic_count).MnemonicName = commandReaderMN("Title")
                MnemonicData(mnemonic_count).ConfigArea = commandReaderMN("ConfigArea")
                MnemonicData(mnemonic_count).ControlType = commandReaderMN("ControlType")
                mnemonic_count = mnemonic_count + 1
            End While
            commandReaderMN.Close()
            myConnection.Close()

            ' Trims to exactly mnemonic_count elements; with zero rows this gives an empty array
            ' with upper bound -1.
            ReDim Preserve MnemonicData(mnemonic_count - 1)

            myConnection.Open()
            selectionscmd = New OleDbCommand(SQLSelections, myConnection)
            ' At each index, the three arrays hold a selection's display text, the mnemonic it
            ' belongs to and its command value. Every later removal therefore applies the same
            ' index to all three arrays.
            commandReaderSL = selectionscmd.ExecuteReader(CommandBehavior.CloseConnection)
            selections_count = 0
            While commandReaderSL.Read
                Selections(selections_count) = commandReaderSL("Selection")
                SelectionsKey(selections_count) = commandReaderSL("MnemonicLink")
                CommandValue(selections_count) = commandReaderSL("CommandValue")
                selections_count = selections_count + 1
            End While
            commandReaderSL.Close()
            myConnection.Close()

            ReDim Preserve Selections(selections_count - 1)
            ReDim Preserve SelectionsKey(selections_count - 1)
            ReDim Preserve CommandValue(selections_count - 1)

            ' If the third character of PrinterModel sorts after "@", which under binary
            ' comparison means a letter, the print type is read from the fifth character.
            ' Otherwise it is read from the third. For "E4304e", the third character "3" sorts
            ' before "@", so ReadTextFrom is 3 and the "3" branch runs.
            If Mid(PrinterModel, 3, 1) > "@" Then ReadTextFrom = 5 Else ReadTextFrom = 3
            ' Branch "3" removes the 300 and 203 DPI entries, "4" removes 300 and 152, and "6"
            ' removes 152. Any other character keeps every DPI entry.
            If Mid(PrinterModel, ReadTextFrom, 1) = "3" Then
                ' This controls setting DPI value for Direct Thermal printers
                Do
                    ' Each pass searches for the next occurrence after the last hit and removes
                    ' it, for selections_count passes. Index is not reset, so a search resumes
                    ' after the previous hit's position, and a miss leaves -1, which starts the
                    ' next search at 0.
                    Index = Array.IndexOf(Selections, "300 Dots per Inch", Index + 1)
                    If Index <> -1 Then
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        ' removedCount builds up across both searches of the branch and is
                        ' subtracted from selections_count only once, afterwards.
                        removedCount = removedCount + 1
                    End If
                    i = i + 1
                Loop While i < selections_count
                ' Only i is reset for the second search; Index carries over from the first.
                i = 0
                Do
                    Index = Array.IndexOf(Selections, "203 Dots per Inch", Index + 1)
                    If Index <> -1 Then
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        removedCount = removedCount + 1
                    End If
                    i = i + 1
                Loop While i < selections_count
                ' This branch leaves trimming the arrays to the ReDim Preserve after the
                ' model-specific filtering.
                selections_count = selections_count - removedCount
            ElseIf Mid(PrinterModel, ReadTextFrom, 1) = "4" Then
                ' This controls setting DPI value for Thermal Transfer printers
                Do
                    Index = Array.IndexOf(Selections, "300 Dots per Inch", Index + 1)
                    If Index <> -1 Then
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        removedCount = removedCount + 1
                    End If
                    i = i + 1
                Loop While i < selections_count
                i = 0
                Do
                    Index = Array.IndexOf(Selections, "152 Dots per Inch", Index + 1)
                    If Index <> -1 Then
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        removedCount = removedCount + 1
                    End If
                    i = i + 1
                Loop While i < selections_count
                ' This branch also leaves trimming to the later ReDim Preserve.
                selections_count = selections_count - removedCount
            ElseIf Mid(PrinterModel, ReadTextFrom, 1) = "6" Then
                ' This controls setting DPI value for Direct Thermal printers
                Do
                    Index = Array.IndexOf(Selections, "152 Dots per Inch", Index + 1)
                    If Index <> -1 Then
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        removedCount = removedCount + 1
                    End If
                    i = i + 1
                Loop While i < selections_count
                selections_count = selections_count - removedCount
                ' This branch trims right away; the later ReDim Preserve trims again to the final
                ' count.
                ReDim Preserve Selections(selections_count - 1)
                ReDim Preserve SelectionsKey(selections_count - 1)
                ReDim Preserve CommandValue(selections_count - 1)
            End If


            ' The first selection linked to mnemonic key 133 anchors this step. Its position is
            ' both the existence check and the base for the fixed offsets in the Else branch.
            Index = Array.IndexOf(SelectionsKey, 133)
            If Index <> -1 Then
                If PrinterCode = "Motorola" Then
                    ' The first character of TextBox3.Text picks which of PL-Z, PL-B and PL-I to
                    ' keep: "Z" keeps PL-Z, "B" keeps PL-B and "I" keeps PL-I. The other two are
                    ' removed, and each removal lowers the count by one.
                    If Mid(TextBox3.Text, 1, 1) = "Z" Then
                        Index = Array.IndexOf(Selections, "PL-I")
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        selections_count = selections_count - 1
                        Index = Array.IndexOf(Selections, "PL-B")
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        selections_count = selections_count - 1
                    ElseIf Mid(TextBox3.Text, 1, 1) = "B" Then
                        Index = Array.IndexOf(Selections, "PL-Z")
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        selections_count = selections_count - 1
                        Index = Array.IndexOf(Selections, "PL-I")
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        selections_count = selections_count - 1
                    ElseIf Mid(TextBox3.Text, 1, 1) = "I" Then
                        Index = Array.IndexOf(Selections, "PL-Z")
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        selections_count = selections_count - 1
                        Index = Array.IndexOf(Selections, "PL-B")
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)
                        selections_count = selections_count - 1
                    Else
                        ' With no matching letter, the four entries two to five positions after
                        ' the key-133 entry are removed, highest offset first, so the lower
                        ' offsets still point at their original rows. If key 133 is at index 10,
                        ' indexes 15, 14, 13 and 12 go while 10 and 11 stay.
                        ArrayDeleteElement(Selections, Index + 5)
                        ArrayDeleteElement(SelectionsKey, Index + 5)
                        ArrayDeleteElement(CommandValue, Index + 5)

                        ArrayDeleteElement(Selections, Index + 4)
                        ArrayDeleteElement(SelectionsKey, Index + 4)
                        ArrayDeleteElement(CommandValue, Index + 4)

                        ArrayDeleteElement(Selections, Index + 3)
                        ArrayDeleteElement(SelectionsKey, Index + 3)
                        ArrayDeleteElement(CommandValue, Index + 3)

                        ArrayDeleteElement(Selections, Index + 2)
                        ArrayDeleteElement(SelectionsKey, Index + 2)
                        ArrayDeleteElement(CommandValue, Index + 2)

                        selections_count = selections_count - 4

                    End If
                End If
            End If

            ' For these two models, the option pair starting at command value SLA is removed and
            ' five options under mnemonic key 229 are appended.
            If (PrinterModel = "E4205e") Or (PrinterModel = "E4304e") Then
                ' This controls changing Sensor from peel of s84 and s86 to host
                Do
                    ' The row after each SLA hit is removed first, so Index still points at the
                    ' SLA row when that row is removed. i is not reset before this loop, so it
                    ' continues from any DPI loop that ran.
                    Index = Array.IndexOf(CommandValue, "SLA", Index + 1)
                    If Index <> -1 Then
                        ArrayDeleteElement(Selections, Index + 1)
                        ArrayDeleteElement(SelectionsKey, Index + 1)
                        ArrayDeleteElement(CommandValue, Index + 1)
                        ArrayDeleteElement(Selections, Index)
                        ArrayDeleteElement(SelectionsKey, Index)
                        ArrayDeleteElement(CommandValue, Index)

                    End If
                    i = i + 1
                Loop While i < selections_count
                ' The count drops by 2 once, matching a single SLA pair.
                selections_count = selections_count - 2
                ' The new entries are written at positions selections_count onward, each raising
                ' the count by one. They end up after all database rows rather than in
                ' CommandValue order.
                SelectionsKey(selections_count) = 229
                CommandValue(selections_count) = "SLH"
                Selections(selections_count) = "Host"
                selections_count = selections_count + 1

                SelectionsKey(selections_count) = 229
                CommandValue(selections_count) = "SLP"
                Selections(selections_count) = "Peel"
                selections_count = selections_count + 1

                SelectionsKey(selections_count) = 229
                CommandValue(selections_count) = "SLC"
                Selections(selections_count) = "Cut"
                selections_count = selections_count + 1

                SelectionsKey(selections_count) = 229
                CommandValue(selections_count) = "SLT"
                Selections(selections_count) = "Tear"
                selections_count = selections_count + 1

                SelectionsKey(selections_count) = 229
                CommandValue(selections_count) = "SLN"
                Selections(selections_count) = "None"
                selections_count = selections_count + 1
            End If

            ' Trims all three parallel arrays to exactly selections_count elements, which covers
            ' the branches that only adjusted the count.
            ReDim Preserve Selections(selections_count - 1)
            ReDim Preserve SelectionsKey(selections_count - 1)
            ReDim Preserve CommandValue(selections_count - 1)

            ' Ranges are ordered by RangeKey; each row carries the limits, step, decimal places
            ' and units for the mnemonic named in MnemonicLink.
            myConnection.Open()
            rangescmd = New OleDbCommand(SQLRanges, myConnection)
            commandReaderR = rangescmd.ExecuteReader(CommandBehavior.CloseConnection)
            ranges_count = 0
            While commandReaderR.Read
                RangesArray(ranges_count).MinRange = commandReaderR("MinRange")
                RangesArray(ranges_count).MaxRange = commandReaderR("MaxRange")
                RangesArray(ranges_count).StepRange = commandReaderR("StepRange")
                RangesArray(ranges_count).DecimalPlaces = commandReaderR("DecimalPlaces")
                RangesArray(ranges_count).RangesKey = commandReaderR("MnemonicLink")
                RangesArray(ranges_count).RangesUnits = commandReaderR("Units")
                ranges_count = ranges_count + 1
            End While
            commandReaderR.Close()
            myConnection.Close()
            ' Trims to ranges_count elements; with no rows the array becomes empty.
            ReDim Preserve RangesArray(ranges_count - 1)
        Catch myException As Exception
            ' On any failure, the message is shown and the method returns. The arrays may be left
            ' at their 1001-slot size or only partly filtered, with counts reflecting only the
            ' steps that completed.
            myConnection.Close()
            MsgBox(myException.Message & " " & myException.ToString)
        End Try

    End Sub
#End Region

End Class
