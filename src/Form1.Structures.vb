' Declares three value-type records nested in Form1: per-model printer limits and feature flags, a
' module/file-type/file-name triple, and untyped range bounds with step, decimal places, key and
' units.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
    
	Structure PrinterInfo
		Dim Model As String
        Dim headwidth As Single
        Dim optioncontrol As String
        Dim printspeedhigh As Single
        Dim slewspeedhigh As Single
        Dim feedspeedhigh As Single
        Dim backspeedhigh As Single
        ''' <summary>
        ''' The Min/Max bounds are Short, so each holds only -32768 to 32767.
        ''' </summary>
        Dim RowAdjMin As Short
        Dim RowAdjMax As Short
		Dim ColumnDPIMin As Short
		Dim ColumnDPIMax As Short
        Dim RowDPIMin As Short
        Dim RowDPIMax As Short
        Dim CodeBase As String
		Dim modemvalue As Short
        Dim AllFileTypes As Boolean
		Dim ManualCal As Boolean
		Dim QuickCal As Boolean
        Dim ProtectedMods As Boolean
    End Structure

	Structure PtrFileInfo
		Dim Module_ID As String
		Dim File_Type As String
		Dim File_Name As String
	End Structure

    Structure Ranges
		''' <summary>
		''' Every field is Object and starts as Nothing; Option Strict Off lets reads convert
		''' implicitly at run time.
		''' </summary>
		Dim MinRange As Object
		Dim MaxRange As Object
		Dim StepRange As Object
		Dim DecimalPlaces As Object
		Dim RangesKey As Object
		Dim RangesUnits As Object
	End Structure

End Class
