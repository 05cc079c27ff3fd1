''' <summary>
''' A user control for entering a dotted four-part address in four text boxes, with each part
''' checked against its own minimum and maximum held in aryRanges. Key presses are filtered to
''' digits and backspace, and focus moves to the next box on a dot or on a third digit. Each box's
''' Validating handler sets or clears an ErrorProvider message. IsComplete reads those messages, and
''' ToString and GetIPAddress depend on IsComplete. SetAddress fills the boxes from text and throws
''' on the first part that is malformed or out of range.
''' </summary>
Public Class ctlIPAddress

    ''' <summary>
    ''' The first index is the field, 0 to 3. The second index is 0 for the minimum and 1 for the
    ''' maximum. Because Byte starts at 0, every minimum begins at 0.
    ''' </summary>
    Private aryRanges(3, 1) As Byte
    Public Enum IPFields
        Field0 = 0
        Field1 = 1
        Field2 = 2
        Field3 = 3
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        aryRanges(0, 1) = 255
        aryRanges(1, 1) = 255
        aryRanges(2, 1) = 255
        aryRanges(3, 1) = 255

        If Not MyBase.DesignMode Then Call ClearAddress()
    End Sub

#Region " Control Event Handlers "
    ''' <summary>
    ''' One handler serves all four boxes, and it runs before the typed character reaches the box.
    ''' </summary>
    Private Sub txtField_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtField0.KeyPress, txtField1.KeyPress, txtField2.KeyPress, txtField3.KeyPress
        If e.KeyChar = "." Then
            Dim aName As String = CType(sender, TextBox).Name

            ' Field names are matched as strings here, so renaming txtField3 breaks the last-field
            ' checks. TAB moves to the next field only because TabIndex runs 0 to 3. The dot itself
            ' never lands in a field.
            If aName <> "txtField3" Then
                e.Handled = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
            Else
                e.Handled = True
            End If
        ElseIf Not IsNumeric(e.KeyChar) And Not e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            ' If we have to, auto-advance to the next field
            Dim tb As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)

            ' The box length is counted before this key is added. For example, with "19" in the
            ' box, typing "2" makes the third digit. The digit still goes in because e.Handled
            ' stays False, and then the queued TAB moves focus. Typing over a selection never
            ' advances.
            If Len(tb.Text) = 2 And _
            Not e.KeyChar = ControlChars.Back And _
            tb.SelectedText.Length = 0 AndAlso _
            tb.Name <> "txtField3" Then
                System.Windows.Forms.SendKeys.Send("{TAB}")
            End If
        End If
    End Sub
    Private Sub txtField0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtField0.Validating
        Dim intValue As Integer
        ' An empty box leaves intValue at 0. With the default minimum of 0, an empty box passes
        ' and is then rewritten as "0".
        If txtField0.Text <> "" Then intValue = CInt(txtField0.Text)

        If intValue < aryRanges(0, 0) Or intValue > aryRanges(0, 1) Then
            EP.SetError(Me.txtField0, "Value is not between " & _
                                CStr(aryRanges(0, 0)) & " and " & _
                                CStr(aryRanges(0, 1)))
            ' Cancelling keeps focus in the box until the value fits the range.
            e.Cancel = True
        Else
            ' This normalises the text, so "007" becomes "7".
            txtField0.Text = CStr(intValue)
        End If
    End Sub
    Private Sub txtField0_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField0.Validated
        ' Clearing the message here is what lets IsComplete return True again.
        EP.SetError(Me.txtField0, "")
    End Sub

    ''' <summary>
    ''' This works the same as the field 0 handler, using row 1 of aryRanges.
    ''' </summary>
    Private Sub txtField1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtField1.Validating
        Dim intValue As Integer
        If txtField1.Text <> "" Then intValue = CInt(txtField1.Text)

        If intValue < aryRanges(1, 0) Or intValue > aryRanges(1, 1) Then
            EP.SetError(Me.txtField1, "Value is not between " & _
                                CStr(aryRanges(1, 0)) & " and " & _
                                CStr(aryRanges(1, 1)))
            e.Cancel = True
        Else
            txtField1.Text = CStr(intValue)
        End If
    End Sub
    Private Sub txtField1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField1.Validated
        EP.SetError(Me.txtField1, "")
    End Sub

    ''' <summary>
    ''' This works the same as the field 0 handler, using row 2 of aryRanges.
    ''' </summary>
    Private Sub txtField2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtField2.Validating
        Dim intValue As Integer
        If txtField2.Text <> "" Then intValue = CInt(txtField2.Text)

        If intValue < aryRanges(2, 0) Or intValue > aryRanges(2, 1) Then
            EP.SetError(Me.txtField2, "Value is not between " & _
                                CStr(aryRanges(2, 0)) & " and " & _
                                CStr(aryRanges(2, 1)))
            e.Cancel = True
        Else
            txtField2.Text = CStr(intValue)
        End If
    End Sub
    Private Sub txtField2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField2.Validated
        EP.SetError(Me.txtField2, "")
    End Sub

    ''' <summary>
    ''' This works the same as the field 0 handler, using row 3 of aryRanges.
    ''' </summary>
    Private Sub txtField3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtField3.Validating
        Dim intValue As Integer
        If txtField3.Text <> "" Then intValue = CInt(txtField3.Text)

        If intValue < aryRanges(3, 0) Or intValue > aryRanges(3, 1) Then
            EP.SetError(Me.txtField3, "Value is not between " & _
                                CStr(aryRanges(3, 0)) & " and " & _
                                CStr(aryRanges(3, 1)))
            e.Cancel = True
        Else
            txtField3.Text = CStr(intValue)
        End If
    End Sub
    Private Sub txtField3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField3.Validated
        EP.SetError(Me.txtField3, "")
    End Sub

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' With any box empty, IsComplete is False, so ToString returns "" and GetIPAddress returns
    ''' Nothing.
    ''' </summary>
    Public Sub ClearAddress()
        txtField0.Text = ""
        txtField1.Text = ""
        txtField2.Text = ""
        txtField3.Text = ""
    End Sub
    ''' <summary>
    ''' When the address is incomplete, the function reaches its end without a Return and yields
    ''' Nothing.
    ''' </summary>
    Public Function GetIPAddress() As System.Net.IPAddress
        If Me.IsComplete Then
            Return System.Net.IPAddress.Parse(Me.ToString)
        End If
    End Function
    Public Overloads Sub SetAddress(ByVal address As System.Net.IPAddress)
        SetAddress(address.ToString)
    End Sub
    ''' <summary>
    ''' Fields are written in order as they pass. A throw on field 2 therefore leaves fields 0 and 1
    ''' already updated.
    ''' </summary>
    Public Overloads Sub SetAddress(ByVal address As String)
        Dim aryFields(3) As String
        ' With a limit of 4, any text after the third dot stays in the fourth part, which a dot
        ' then marks as bad data.
        aryFields = address.Split(New Char() {"."c}, 4)

        For i As Integer = 0 To 3
            If IsNumeric(aryFields(i)) And InStr(aryFields(i), ".") = 0 Then
                Dim intField As Integer = CInt(aryFields(i))

                ' This applies the same limits as the Validating handlers, but it throws instead
                ' of showing an error.
                If intField < aryRanges(i, 0) Or intField > aryRanges(i, 1) Then
                    Throw New Exception("Value for Field" & CStr(i) & " is not between " & _
                                        CStr(aryRanges(i, 0)) & " and " & _
                                        CStr(aryRanges(i, 1)))
                Else
                    Select Case i
                        Case 0 : txtField0.Text = CStr(intField)
                        Case 1 : txtField1.Text = CStr(intField)
                        Case 2 : txtField2.Text = CStr(intField)
                        Case 3 : txtField3.Text = CStr(intField)
                    End Select
                End If
            Else
                Throw New Exception("Bad data for Field" & CStr(i) & ": " & aryFields(i))
            End If
        Next i
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' This returns True only when all four boxes have text and none has an error message;
    ''' otherwise the Boolean default, False, is returned.
    ''' </summary>
    Public ReadOnly Property IsComplete() As Boolean
        Get
            If txtField0.Text <> "" And _
            txtField1.Text <> "" And _
            txtField2.Text <> "" And _
            txtField3.Text <> "" And _
            EP.GetError(txtField0) = "" And _
            EP.GetError(txtField1) = "" And _
            EP.GetError(txtField2) = "" And _
            EP.GetError(txtField3) = "" Then

                Return True
            End If
        End Get
    End Property
    ''' <summary>
    ''' As the default property, this can be written as ctl(IPFields.Field1) = 200. A new maximum
    ''' below the field's current minimum is ignored. Existing text is not rechecked until it is
    ''' validated again.
    ''' </summary>
    Default Public Property MaxRange(ByVal Field As IPFields) As Byte
        Get
            If (Field >= 0 And Field < 4) Then
                Return aryRanges(CInt(Field), 1)
            End If
        End Get
        Set(ByVal Value As Byte)
            If (Field >= 0 And Field < 4) Then
                If (Value >= aryRanges(CInt(Field), 0)) Then _
                                    aryRanges(CInt(Field), 1) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' A new minimum above the field's current maximum is ignored. Together with the MaxRange rule,
    ''' this keeps the minimum at or below the maximum.
    ''' </summary>
    Public Property MinRange(ByVal Field As IPFields) As Byte
        Get
            If (Field >= 0 And Field < 4) Then
                Return aryRanges(CInt(Field), 0)
            End If
        End Get
        Set(ByVal Value As Byte)
            If (Field >= 0 And Field < 4) Then
                If (Value <= aryRanges(CInt(Field), 1)) Then _
                                    aryRanges(CInt(Field), 0) = Value
            End If
        End Set
    End Property
#End Region

#Region " Public Operators "
    ''' <summary>
    ''' The result is "" unless IsComplete is True. GetIPAddress parses this string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strValue As String = ""

        If Me.IsComplete Then
            strValue = Me.txtField0.Text & "." & _
                       Me.txtField1.Text & "." & _
                       Me.txtField2.Text & "." & _
                       Me.txtField3.Text
        End If

        Return strValue
    End Function
#End Region

End Class
