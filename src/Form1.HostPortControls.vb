' Declares three public WithEvents combo boxes on Form1, so methods can handle their events
' through Handles clauses.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	Public WithEvents HostSelectedPort As System.Windows.Forms.ComboBox
	Public WithEvents HostSerialPortBaudRate As System.Windows.Forms.ComboBox
	Public WithEvents HostSerialPortDataBits As System.Windows.Forms.ComboBox
End Class
