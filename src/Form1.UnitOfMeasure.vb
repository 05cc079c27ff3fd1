' Converts the numeric entry fields on the MediaTab, PrintTab and Configuration panels between
' inches and millimetres, using the form's currentUM string as the shared record of which unit the
' fields show now. Each branch walks each panel's Controls collection, picks fields by exact Name,
' and scales their Minimum, Maximum and Value by 25.4. It shifts DecimalPlaces and Increment by
' one step and swaps the unit suffix on the control just before each field. The two directions
' assign limits and value in different orders, so that no NumericUpDown is given a value outside
' its current range. Strict typing is off, which lets Double results be assigned to the Decimal
' properties without an explicit conversion.
Option Strict Off
Option Explicit On
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Each call flips the unit: the Imperial branch ends by storing Metric and the Metric branch
	''' by storing Imperial, so two calls return the fields to inches. A value of currentUM other
	''' than these two strings makes the call do nothing. A round trip can change values, because
	''' the return leg rounds to two places and RL rounds to whole millimetres.
	''' </summary>
	Private Sub UnitOfMeasure_Change(ByVal sender As Object, ByVal e As System.EventArgs)
		' Holds one field's inch value, computed before that field's limits are narrowed, so it
		' can be written back after Maximum has been lowered. It is reused for each field in turn.
		Dim StartingNumber As Double
		Dim i As Short
		
		' Inches to millimetres: every number grows, so each field sets Maximum first, then Value,
		' then Minimum. With Minimum 0.5, Value 2 and Maximum 10, this gives 254, then 50.8, then
		' 12.7. Raising Minimum first to 12.7 would lift the old Value of 2 up to 12.7, and
		' scaling that would give 322.58. Setting Value before raising Maximum would have
		' NumericUpDown reject 50.8 if the old Maximum were below it.
		If currentUM = "Imperial" Then
			
			' The loop starts at 1 because each matched field rewrites the text of the control at
			' i - 1 as its label. A field must therefore sit directly after its label in the
			' collection's order, and index 0 is never examined. Name comparison is exact and
			' case-sensitive.
			For i = 1 To MediaTab.Controls.Count - 1
				
				If MediaTab.Controls(i).Name = "CL" Then
					' The cast needs the named control to be a NumericUpDown. A Maximum of 10 in
					' becomes 254 mm.
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					' Millimetre values are shown with one decimal place fewer than inches, which
					' matches the 0.1 step against the 0.01 step used for inches. NumericUpDown
					' refuses a negative DecimalPlaces, so each field needs at least one place
					' before it is converted.
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					' Sets the step to 0.1 mm, whatever step the field had before.
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					' Drops the last four characters of the label and appends "(mm)", so "Width
					' (in)" becomes "Width (mm)". Both suffixes are four characters long, which
					' keeps repeated toggles trimming exactly the previous suffix. A label shorter
					' than four characters gives Mid a negative length, and Mid raises an error.
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
				' LW, ML, PO and RL go through the same steps as CL, except that RL rounds its
				' value, as described below.
				If MediaTab.Controls(i).Name = "LW" Then
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
				If MediaTab.Controls(i).Name = "ML" Then
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
				If MediaTab.Controls(i).Name = "PO" Then
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
				If MediaTab.Controls(i).Name = "RL" Then
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					' Only this field rounds its value to a whole millimetre. For example, 1.5 in
					' gives 38.1 mm and is stored as 38. Math.Round with no mode rounds halves to
					' the nearest even number, so 12.5 becomes 12. A value that would round past
					' the new Maximum keeps it instead: 2 in at a 2 in maximum stays 50.8. One that
					' rounds below the Minimum is raised to it when Minimum is set below.
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = System.Math.Min(System.Math.Round(CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4), CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum))
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
			Next 
			
			
			' The print panel has three length fields, CO, PD and RO, handled like CL, and four
			' speed fields, pS, SS, BS and FS, which use a longer suffix and a whole-unit step.
			For i = 1 To PrintTab.Controls.Count - 1
				
				If PrintTab.Controls(i).Name = "CO" Then
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
				If PrintTab.Controls(i).Name = "PD" Then
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
				If PrintTab.Controls(i).Name = "RO" Then
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
				' Speeds scale by the same 25.4, because inches per second and millimetres per
				' second differ only in the length unit: 4 in/sec becomes 101.6 mm/sec.
				If PrintTab.Controls(i).Name = "pS" Then
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					' Speed fields in millimetres step by 1 mm/sec, not 0.1.
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(1)
					' The speed suffix is eight characters, "(in/sec)" or "(mm/sec)", so eight are
					' trimmed here instead of four.
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 8) & "(mm/sec)"
				End If
				
				If PrintTab.Controls(i).Name = "SS" Then
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(1)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 8) & "(mm/sec)"
				End If
				
				If PrintTab.Controls(i).Name = "BS" Then
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(1)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 8) & "(mm/sec)"
				End If
				
				If PrintTab.Controls(i).Name = "FS" Then
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(1)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 8) & "(mm/sec)"
				End If
				
			Next 
			
			
			' Only FHD is converted on the configuration panel.
			For i = 1 To Configuration.Controls.Count - 1
				
				If Configuration.Controls(i).Name = "FHD" Then
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) * 25.4
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Value) * 25.4
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) * 25.4
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces - 1
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					Configuration.Controls(i - 1).Text = Mid(Configuration.Controls(i - 1).Text, 1, Len(Configuration.Controls(i - 1).Text) - 4) & "(mm)"
				End If
				
			Next 
			
			' The flag is updated only after all three loops have run, so it changes once every
			' matched field has been converted.
			currentUM = "Metric"
			
		ElseIf currentUM = "Metric" Then 
			
			' Millimetres to inches: every number shrinks, so Minimum is lowered first and Value
			' is written last. Lowering Maximum below the current millimetre value would clamp
			' that value, so the inch figure is computed and saved before either limit changes.
			' Minimum 12.7, Value 50.8 and Maximum 254 become 0.5, 10 and then 2.
			For i = 1 To MediaTab.Controls.Count - 1
				
				If MediaTab.Controls(i).Name = "CL" Then
					' Rounds to two places to match the 0.01 step. For example, 100 mm gives
					' 3.937007... and is stored as 3.94. Math.Round with a digit count rounds
					' exact halves to the even digit.
					StartingNumber = System.Math.Round(CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4, 2)
					' Minimum keeps the full quotient and is not rounded.
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4
					' Adds back the decimal place that the inch-to-millimetre branch removed.
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					' The value is written only after both limits are in inches, so it is checked
					' against the new range.
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDec(StartingNumber)
					' Swaps the four-character "(mm)" suffix back to "(in)".
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
				
				If MediaTab.Controls(i).Name = "LW" Then
					StartingNumber = System.Math.Round(CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4, 2)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					' Unlike CL, the LW Maximum is rounded to two places like the value. Rounding
					' never reverses order, so a value at or below Maximum still fits after both
					' are rounded. With a 100 mm Maximum and a 100 mm value, both become 3.94. The
					' unrounded Maximum of 3.937... would sit below the rounded value.
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = System.Math.Round(CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4, 2)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDec(StartingNumber)
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
				
				' ML and PO follow the CL steps, with Maximum left unrounded.
				If MediaTab.Controls(i).Name = "ML" Then
					StartingNumber = System.Math.Round(CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4, 2)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDec(StartingNumber)
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
				
				If MediaTab.Controls(i).Name = "PO" Then
					StartingNumber = System.Math.Round(CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4, 2)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDec(StartingNumber)
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
				
				' The two-place rounding brings back a whole-millimetre RL value close to its
				' earlier inch figure. For example, 1.5 in was stored as 38 mm, and 38 / 25.4 =
				' 1.496..., which is shown as 1.50.
				If MediaTab.Controls(i).Name = "RL" Then
					StartingNumber = System.Math.Round(CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4, 2)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					CType(MediaTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDec(StartingNumber)
					MediaTab.Controls(i - 1).Text = Mid(MediaTab.Controls(i - 1).Text, 1, Len(MediaTab.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
			Next 
			
			
			' The print panel fields go back to inches. The speed fields share one block because
			' they differ from the lengths in step and suffix only.
			For i = 1 To PrintTab.Controls.Count - 1
				
				' CO, like LW, rounds both the value and Maximum to two places.
				If PrintTab.Controls(i).Name = "CO" Then
					StartingNumber = System.Math.Round(CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4, 2)
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = System.Math.Round(CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4, 2)
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDec(StartingNumber)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
				If PrintTab.Controls(i).Name = "PD" Then
					' PD alone keeps the unrounded quotient as its value, so 10 mm is written as
					' 0.3937... and not 0.39. Its Maximum is still rounded.
					StartingNumber = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					' The rounded Maximum can sit just below the unrounded PD value when the field
					' was at its millimetre Maximum. That case depends on how the two figures
					' compare after conversion.
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = System.Math.Round(CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4, 2)
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDec(StartingNumber)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
				' RO follows CO: the value and Maximum are both rounded to two places.
				If PrintTab.Controls(i).Name = "RO" Then
					StartingNumber = System.Math.Round(CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4, 2)
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = System.Math.Round(CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4, 2)
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDec(StartingNumber)
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
				' The Or operator evaluates all four name comparisons, then applies one shared
				' conversion to the four speed fields.
				If PrintTab.Controls(i).Name = "pS" Or PrintTab.Controls(i).Name = "FS" Or PrintTab.Controls(i).Name = "SS" Or PrintTab.Controls(i).Name = "BS" Then
					' Minimum is lowered first, so the shrunken value cannot fall below it.
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					' The value is divided while Maximum is still in millimetres, so the smaller
					' figure fits the old range. The later drop in Maximum then leaves it
					' unchanged, as long as it was within the range before. For example, 101.6
					' mm/sec with a 254 Maximum becomes 4, then Maximum becomes 10.
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Value) / 25.4
					' No rounding is applied to speeds, so their limits and value keep the full
					' quotient.
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					' Inch speeds step by 0.1, and length fields by 0.01. Any step set before the
					' first toggle is replaced by these fixed steps.
					CType(PrintTab.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.1)
					' Trims the eight-character "(mm/sec)" suffix and appends "(in/sec)", which is
					' also eight characters long.
					PrintTab.Controls(i - 1).Text = Mid(PrintTab.Controls(i - 1).Text, 1, Len(PrintTab.Controls(i - 1).Text) - 8) & "(in/sec)"
				End If
				
			Next 
			
			
			' FHD goes back to inches on the configuration panel.
			For i = 1 To Configuration.Controls.Count - 1
				
				If Configuration.Controls(i).Name = "FHD" Then
					
					' The value is saved because lowering Maximum can clamp Value to the new
					' Maximum. Minimum is lowered first, as for CL, so the new Maximum never falls
					' below the old millimetre Minimum. The saved millimetre figure is then divided
					' and written back without rounding.
					StartingNumber = CDbl(CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Value)
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Minimum = CDbl(CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Minimum) / 25.4
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Maximum = CDbl(CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Maximum) / 25.4
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Value = StartingNumber / 25.4
					' Restores the extra decimal place for inches after the value has been
					' written.
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces = CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).DecimalPlaces + 1
					' Sets the inch step to 0.01, matching the length fields on the other panels.
					CType(Configuration.Controls(i), System.Windows.Forms.NumericUpDown).Increment = CDec(0.01)
					' Swaps the "(mm)" suffix back to "(in)" on the control just before FHD.
					Configuration.Controls(i - 1).Text = Mid(Configuration.Controls(i - 1).Text, 1, Len(Configuration.Controls(i - 1).Text) - 4) & "(in)"
				End If
				
			Next 
			
			' Marks the fields as inches again, so the next call takes the Imperial branch.
			currentUM = "Imperial"
		End If
		
	End Sub
End Class
