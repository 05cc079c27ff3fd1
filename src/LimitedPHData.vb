' Prints a snapshot of this form: PrintButton_Click copies the form's client-area pixels into a
' bitmap, then starts printing that bitmap. CaptureScreen must run before PrintDocument1.Print,
' because the PrintPage handler draws whatever memoryImage holds at that moment.
Option Strict Off
Option Explicit On
Public Class LimitedPHData
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Local Variables"
    Private memoryImage As Bitmap
#End Region
#Region "Windows APIs"
    'BitBlt used by CaptureScreen to capture the screen image
	Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Long
#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub CaptureScreen()
        Dim myGraphics As Graphics = Me.CreateGraphics
        Dim s As Size = Me.Size
        ' Each capture replaces the previous bitmap, so the old one is disposed first to free its
        ' resources.
        If Not memoryImage Is Nothing Then memoryImage.Dispose()
        memoryImage = New Bitmap(s.Width, s.Height, myGraphics)
        Dim memoryGraphics As Graphics = Graphics.FromImage(memoryImage)
        Dim dc1 As IntPtr = myGraphics.GetHdc
        Dim dc2 As IntPtr = memoryGraphics.GetHdc
        ' Copies the client area from the form's device context into the bitmap's top-left corner.
        ' The bitmap is sized to the whole form, so its extra width and height are left uncopied.
        BitBlt(dc2, 0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height, dc1, 0, 0, 13369376)
        myGraphics.ReleaseHdc(dc1)
        memoryGraphics.ReleaseHdc(dc2)
        memoryGraphics.Dispose()
        myGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Only one page is printed because HasMorePages is left false.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'Draw the image
        e.Graphics.DrawImage(memoryImage, 0, 0)
    End Sub

    Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        CaptureScreen()
        PrintDocument1.Print()
    End Sub

End Class
