Public Class SendingImage
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub SendingImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Dim sel As Integer
        sel = MsgBox("Are you sure? Requires the printer power be cycled.", vbYesNo, "Cancel File Send")
        ' Only Yes sets send_cancelled. The form stays open and nothing here stops the image
        ' transfer.
        If sel = vbYes Then
            send_cancelled = True
        End If
    End Sub
End Class
