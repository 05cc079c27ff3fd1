Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.Math
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' These counters are Short (max 32767), so the fixed array bounds below, not the counter type,
    ''' limit how many entries can be stored.
    ''' </summary>
    Public mnemonic_count As Short
    Public selections_count As Short
    Public ranges_count As Short
    Public printer_count As Short
    Public counter As Short
    Public ConfiguratorString As String

    ''' <summary>
    ''' Created when each Form1 is constructed, before the constructor body runs.
    ''' </summary>
    Private SendFilePic As New SendingFile
    ''' <summary>
    ''' Every new form starts in Imperial units; currentUM starts as Nothing until assigned.
    ''' </summary>
    Public UnitsOfMeasure As String = "Imperial"
    Dim currentUM As String
    ''' <summary>
    ''' Declared upper bound 200, so the array has 201 slots (0 to 200); an index past 200 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public MnemonicData(200) As Mnemonics
    Public dbpath As String
    ''' <summary>
    ''' Selections, SelectionsKey and CommandValue share the upper bound 300 (301 slots each), so
    ''' one index can address all three.
    ''' </summary>
    Public Selections(300) As String
    ''' <summary>
    ''' Declared as Object, so any value can be stored here; with Option Strict Off, reads into
    ''' String or numeric variables convert at run time and fail only then.
    ''' </summary>
    Public SelectionsKey(300) As Object 'String
    Public CommandValue(300) As String
    ''' <summary>
    ''' Upper bound 150 gives 151 slots, fewer than Selections, so ranges_count must stay at or
    ''' below 150.
    ''' </summary>
    Public RangesArray(150) As Ranges
    ''' <summary>
    ''' 501 slots (0 to 500); QueryStringsCount is expected to stay within that bound.
    ''' </summary>
    Public QueryStrings(500) As String
    Public QueryStringsCount As Short
    ''' <summary>
    ''' 51 slots for printer entries; printer_count is expected to stay within that bound.
    ''' </summary>
    Public PrinterData(50) As PrinterInfo
    Private FileType As String
    Private fstextcount As Short
    Private FirstRun As Boolean = True

    Friend WithEvents tmrReadCommPort As System.Windows.Forms.Timer
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Dim modemcheckvalue As Integer
    ''' <summary>
    ''' Evaluated once, when the form instance is created, so a later change to the thread culture
    ''' is not reflected here.
    ''' </summary>
    Public CurrentLocale As Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PtrReset As System.Windows.Forms.Button
    Public PtrResponseString As String
    Public configurestring As String
    Public asciiBytes As Byte()
    Dim ConfigLabelSearch As String
    ''' <summary>
    ''' progressfrm and the progress field below are two separate instances; settings or visibility
    ''' changed on one do not affect the other.
    ''' </summary>
    Dim progressfrm As New progress
    Public labelsense As Boolean = False
    Public setcontrolcodes As Boolean = False
    Public controlcodesindex As Short
    ''' <summary>
    ''' With Option Strict Off, the Double literal 0.0 converts implicitly to Decimal zero.
    ''' </summary>
    Dim lastvalue As Decimal = 0.0
    Dim currentvalue As Decimal = 0.0
    Dim ReadError As Boolean = False
    Dim MnemonicFound As Boolean = False
    Public PrinterType As String
    Public PrinterModel As String
    Public maxwidth As Decimal
    Public maxprintspeed As Single
    Public maxfeedspeed As Single
    Public maxslewspeed As Single
    Public maxbackspeed As Single
    Public minRowAdj As Short
    Public maxRowAdj As Short
    Public minColDPI As Short
    Public maxColDPI As Short
    Public minRowDPI As Short
    Public maxRowDPI As Short
    ''' <summary>
    ''' 11 slots (0 to 10) for language names; PrinterLanguagesCount is expected to stay within that
    ''' bound.
    ''' </summary>
    Public PrinterLanguages(10) As String
    Public PrinterLanguagesCount As Short
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Dim progress As New progress
    Friend WithEvents Button3 As System.Windows.Forms.Button

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar2 As System.Windows.Forms.ToolBar
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents Configuration As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ModulesTab As System.Windows.Forms.TabPage
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PrintLabel As System.Windows.Forms.Button
    Friend WithEvents DeleteFile As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents SendCommand As System.Windows.Forms.Button
    Friend WithEvents SendFile As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent must run first so that every control field is created before anything
    ''' touches it.
    ''' </summary>
    Public Sub New()

        'Initialize Components and setup the MyGlobals OSInUse object and lptnotified
        InitializeComponent()
        ' Stores the PlatformID of the running operating system, read once per form construction.
        MyGlobals.OSInUse = System.Environment.OSVersion.Platform
        ' Set back to False each time a Form1 is constructed.
        MyGlobals.lptnotified = False

    End Sub

    ''' <summary>
    ''' Components are released only on an explicit Dispose (disposing True), not from a finalizer.
    ''' The base call always runs so the window handle is released either way.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents RefreshMod As System.Windows.Forms.Button
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TimeDate As System.Windows.Forms.Button
    Friend WithEvents FactoryReset As System.Windows.Forms.Button
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents PrintTest As System.Windows.Forms.Button
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CalWizard As System.Windows.Forms.Button
    Friend WithEvents QuickCal As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents PrintConfigLabel As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Port As System.Windows.Forms.ColumnHeader
    Friend WithEvents PrinterName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrinterListview As System.Windows.Forms.ListView
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents SelectedConn As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProgressInfo As System.Windows.Forms.StatusBarPanel
    Friend WithEvents DeviceSelected As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents SendText As System.Windows.Forms.Button
    Friend WithEvents SendFont As System.Windows.Forms.Button
    Friend WithEvents clearText As System.Windows.Forms.Button
    Friend WithEvents saveText As System.Windows.Forms.Button
    Friend WithEvents ConWizard As System.Windows.Forms.Button
    Friend WithEvents FormatFlash As System.Windows.Forms.Button
    Friend WithEvents SendImage As System.Windows.Forms.Button
    Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents LANConfig As System.Windows.Forms.Button
    Friend WithEvents LANConfigList As System.Windows.Forms.ListBox
    Friend WithEvents FormatJ As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents MediaTab As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PrintTab As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CommTab As System.Windows.Forms.TabPage
    Friend WithEvents OptionsTab As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PrinterList As System.Windows.Forms.ListBox
    Friend WithEvents RefreshLPT As System.Windows.Forms.Button
    Friend WithEvents HostConfig As System.Windows.Forms.TabPage
    Friend WithEvents UserFunctions As System.Windows.Forms.TabPage
    Friend WithEvents PackMod As System.Windows.Forms.Button
    Friend WithEvents LabelSenseTab As System.Windows.Forms.TabPage
End Class
