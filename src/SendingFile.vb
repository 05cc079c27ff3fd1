Public Class SendingFile
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub SendingFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Only sets the shared flag below. The form stays open and the transfer is not stopped here.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Dim sel As Integer
        sel = MsgBox("This will cancel all files that were selected." & vbCrLf & _
        "Are you sure? Requires the printer power be cycled.", vbYesNo, "Cancel File Send")
        ' Answering No leaves send_cancelled as it was. It is never reset to False here.
        If sel = vbYes Then
            send_cancelled = True
        End If
    End Sub
End Class
