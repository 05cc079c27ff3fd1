Public Class SendingFont
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub SendingFont_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Dim sel As Integer
        sel = MsgBox("Are you sure? Requires the printer power be cycled.", vbYesNo, "Cancel File Send")
        ' No leaves send_cancelled unchanged. This handler never closes the form or stops the font
        ' transfer itself.
        If sel = vbYes Then
            send_cancelled = True
        End If
    End Sub
End Class
