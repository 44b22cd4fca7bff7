' Declares the application's main window as a partial Windows Forms class: the constructor builds
' its controls through InitializeComponent, Dispose releases the designer's component container,
' and Main starts the message loop on a single-threaded apartment thread. The WithEvents control
' fields give the form's handlers their targets. The private fields below hold the state those
' handlers share, such as the selected song, slide stops, fade settings and the recording and
' encoding helpers. Option Strict Off lets this class use implicit narrowing conversions and late
' binding, while Option Explicit On still requires every variable to be declared.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Partial Public Class frmLyrical
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Instance field initializers such as selSong, SlideStops, MyWav and MyLame run right after
    ''' MyBase.New and before InitializeComponent, so those objects already exist when the controls
    ''' are created. Any code that touches controls must go after InitializeComponent, because the
    ''' control fields are Nothing until then.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call; when disposing is
        ' False the call comes from finalization, where other managed objects may already have
        ' been collected. The components field stays Nothing if the designer never added a
        ' component that needs it, hence the check.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form's cleanup runs on both paths, so its window handle and child controls are
        ' released whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    ''' <summary>
    ''' Declaring controls WithEvents lets handlers attach through Handles clauses; assigning a new
    ''' control to one of these fields moves those handlers to the new instance and detaches them
    ''' from the old one.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblCloseSearch As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblOpenSearch As System.Windows.Forms.Label
    Friend WithEvents lvResults As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlSearchOpts As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlBlankTop As System.Windows.Forms.Panel
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents pnlBlankBot As System.Windows.Forms.Panel
    Friend WithEvents pnlTimeline As System.Windows.Forms.Panel
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLists As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuLoadPlaylist As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents mnuSavePlaylist As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents pnlSPS As System.Windows.Forms.Panel
    Friend WithEvents pnlChain As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnlLists As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lvPlaylist As System.Windows.Forms.ListView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents lblArtist As System.Windows.Forms.Label
    Friend WithEvents lblAlbum As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents lblPauseLength As System.Windows.Forms.Label
    Friend WithEvents pnlPauseLength As System.Windows.Forms.Panel
    Friend WithEvents btnAddTitle As System.Windows.Forms.Button
    Friend WithEvents lblAuto As System.Windows.Forms.Label
    Friend WithEvents chkAutoScroll As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlFields As System.Windows.Forms.Panel
    Friend WithEvents mnuRemove As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMoveDown As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlaylist As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuMoveUp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveCopy As System.Windows.Forms.MenuItem
    Friend WithEvents pnlPlaylist As System.Windows.Forms.Panel
    Friend WithEvents mnuCCLI As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReg As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetPos As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenProjection As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuPreview As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSearchResults As System.Windows.Forms.ContextMenu
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboVBR As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents sldPauseLength As Slider.ctlSlider
    Friend WithEvents sldA As Slider.ctlSlider
    Friend WithEvents rtfEditor As RTFEditControl.ctlRTFEditor
    Friend WithEvents btnSaveRecording As System.Windows.Forms.Button
    Friend WithEvents cboBits As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optStereo As System.Windows.Forms.RadioButton
    Friend WithEvents optMono As System.Windows.Forms.RadioButton
    Friend WithEvents cboSampleRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreate As System.Windows.Forms.MenuItem
#End Region

#Region " Code "

    ''' <summary>
    ''' Unlike the control fields, these are not set by the designer. Initial values such as CurID =
    ''' -1, SlideVal = 1, CurTic = 1, FadeRate = 0.01 and Saved = True are in place from
    ''' construction until other code changes them.
    ''' </summary>
    Private ResSort As clsLVSorter
    Private SearchSQL As String
    Private selSong As New modLyrical.clsSong
    Private img_Linked As System.Drawing.Bitmap
    Private img_UnLinked As System.Drawing.Bitmap
    Private dX As Integer
    Private dY As Integer
    Private tdX As Integer
    Private tdY As Integer
    Private sltdX As Integer
    Private sltdY As Integer
    Private CurText As String
    Private CurID As Integer = -1
    Private SlideVal As Integer = 1
    ''' <summary>
    ''' SlideStops is an untyped ArrayList, so its items come back as Object; with Option Strict Off
    ''' they convert implicitly, and a wrong item type shows up only as a runtime cast error.
    ''' </summary>
    Private SlideStops As New ArrayList
    Private CurTic As Integer = 1
    Private Adjusting As Boolean
    Private NewHeight As Integer
    Private ScrollPause As Integer
    Private ColorTable As String
    Private FadeRate As Double = 0.01
    Private DoFade As Boolean
    Private lX As Single
    Private lY As Single
    Private LastText As String
    Private CurBackFile As String
    Public pnlTop As System.Windows.Forms.Panel
    Public pnlBOTTOM As System.Windows.Forms.Panel
    Private ScaleWidth As Integer
    Private LastStopIndex As Integer
    Private bX As Integer
    Private bY As Integer
    Private Drawing As Boolean
    ''' <summary>
    ''' Both helpers are created with the form and declared WithEvents, so the form's methods can
    ''' handle the events they raise; replacing either field would move those handlers to the new
    ''' object.
    ''' </summary>
    Private WithEvents MyWav As New WaveIn
    Private Saved As Boolean = True
    Private WithEvents MyLame As New LameShell
    Private MP3ANX As modLyrical.clsANX

    ''' <summary>
    ''' Win32 GetCursorPos writes the cursor position into the passed Point. ByRef is needed so the
    ''' written X and Y reach the caller, and System.Drawing.Point's two Int32 fields match the
    ''' native POINT layout. The coordinates are relative to the screen, so they must be converted
    ''' to client coordinates before being compared with a control's position.
    ''' </summary>
    Private Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As System.Drawing.Point) As Long

    ''' <summary>
    ''' STAThread puts the UI thread in a single-threaded apartment, which Windows Forms features
    ''' such as the clipboard, drag-and-drop and common dialogs require. Application.Run shows the
    ''' new form and pumps messages on this thread. It returns once that form closes, after which
    ''' Main returns.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmLyrical)
    End Sub
#End Region

End Class
