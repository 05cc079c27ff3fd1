Imports System.io


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Unlike the other controls this field is Public, so code outside this assembly can reach or
    ''' replace it. Assigning a new ComboBox moves any Handles-bound handlers to it.
    ''' </summary>
    Public WithEvents HostControlCodes As System.Windows.Forms.ComboBox
#End Region

End Class
