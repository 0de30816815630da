' Declares the fields of the main form: the controls built by the designer, plus the state the
' form's logic shares. That state includes an Smslib instance, a DorbeTia.Engine whose events the
' form handles, four language resource managers and one worker thread per task. The constructor
' runs the field initializers first and then InitializeComponent. Dispose releases the designer's
' component container before the base Form cleans up.
Imports System.Threading
Imports System.Drawing.Printing

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " DESIGNER's var "
    ''' <summary>
    ''' The controls are declared WithEvents so that handlers elsewhere in the partial class can
    ''' attach through Handles clauses. Each one stays Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents TxPRINT As SMSB26SW.RichTextBoxEx
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GB04 As System.Windows.Forms.GroupBox
    Friend WithEvents mnuApri As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSalva As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStampa As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEsci As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConnessione As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConnetti As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDisconnetti As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImpostazioni As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents mnuCOM As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNum As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpzioni As System.Windows.Forms.MenuItem
    Friend WithEvents mnuElettro As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLingua As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItaliano As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnglish As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInfo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents TBP1 As System.Windows.Forms.TabPage
    Friend WithEvents TBP2 As System.Windows.Forms.TabPage
    Friend WithEvents btnImporta As System.Windows.Forms.Button
    Friend WithEvents btnInvia As System.Windows.Forms.Button
    Friend WithEvents btnFormatta As System.Windows.Forms.Button
    Friend WithEvents GB01 As System.Windows.Forms.GroupBox
    Friend WithEvents Txpw As System.Windows.Forms.TextBox
    Friend WithEvents PBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents PBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LB02 As System.Windows.Forms.Label
    Friend WithEvents LB01 As System.Windows.Forms.Label
    Friend WithEvents LB03 As System.Windows.Forms.Label
    Friend WithEvents GB05 As System.Windows.Forms.GroupBox
    Friend WithEvents GB02 As System.Windows.Forms.GroupBox
    Friend WithEvents GB06 As System.Windows.Forms.GroupBox
    Friend WithEvents GB03 As System.Windows.Forms.GroupBox
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Timer1, Timer2 and Timer3 are System.Timers.Timer objects. Their Elapsed event fires on a
    ''' thread-pool thread unless SynchronizingObject is set, so handlers that touch controls must
    ''' marshal back to the UI thread.
    ''' </summary>
    Friend WithEvents Timer1 As System.Timers.Timer
    Friend WithEvents TBC1 As System.Windows.Forms.TabControl
    Friend WithEvents Tdata As System.Windows.Forms.TextBox
    Friend WithEvents Timer2 As System.Timers.Timer
    Friend WithEvents CB02 As System.Windows.Forms.CheckBox
    Friend WithEvents CB01 As System.Windows.Forms.CheckBox
    Friend WithEvents CB04 As System.Windows.Forms.CheckBox
    Friend WithEvents CB03 As System.Windows.Forms.CheckBox
    Friend WithEvents TxMaster As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Timer3 As System.Timers.Timer
    Friend WithEvents mnuAnteprima As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents mnuSeparator01 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeparator02 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeparator03 As System.Windows.Forms.MenuItem
    Friend WithEvents SB1 As DorbeTia.ETStatusBar
    Friend WithEvents SBP1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents SBP2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents SBP3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents SBP4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents SBP5 As System.Windows.Forms.StatusBarPanel

    Friend WithEvents mnuFrançais As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeutsch As System.Windows.Forms.MenuItem

    Private components As System.ComponentModel.IContainer
#End Region

#Region " MyProject's var "

    Private Backdoor As New System.Text.StringBuilder
    Private SMSlib1 As New Smslib.Smslib
    ''' <summary>
    ''' Declared WithEvents and created along with the form, so the form can handle this engine's
    ''' events through Handles clauses as soon as it exists.
    ''' </summary>
    Private WithEvents RS232 As New DorbeTia.Engine
    Private _printLength As Integer

    ''' <summary>
    ''' No value is set here, so lng stays Nothing until some code assigns it.
    ''' </summary>
    Public lng As System.Resources.ResourceManager
    ''' <summary>
    ''' Each manager names a resource set by its base name. A ResourceManager loads resources
    ''' lazily, so a wrong name only shows up when a string is first requested.
    ''' </summary>
    Public RsxUK As New System.Resources.ResourceManager("SMSB26SW.RsxUK", System.Reflection.Assembly.GetCallingAssembly())
    Public RsxIT As New System.Resources.ResourceManager("SMSB26SW.RsxIT", System.Reflection.Assembly.GetCallingAssembly())
    Public RsxDE As New System.Resources.ResourceManager("SMSB26SW.RsxDE", System.Reflection.Assembly.GetCallingAssembly())
    Public RsxFR As New System.Resources.ResourceManager("SMSB26SW.RsxFR", System.Reflection.Assembly.GetCallingAssembly())

    ''' <summary>
    ''' Each Thread is created once, with the form, and bound to its method. A Thread can be started
    ''' only once, so a second Start on the same field throws ThreadStateException, and running a
    ''' task again needs a new Thread instance.
    ''' </summary>
    Private _Invia As New System.Threading.Thread(AddressOf Invia)
    Private _Formatta As New System.Threading.Thread(AddressOf Formatta)
    Private _Connetti As New System.Threading.Thread(AddressOf Connetti)
    Private _Disconnetti As New System.Threading.Thread(AddressOf Disconnetti)
    Private _Importa As New System.Threading.Thread(AddressOf Importa)
    Private _Campo As New System.Threading.Thread(AddressOf Campo)
    Private _CentroServizi As New System.Threading.Thread(AddressOf CentroServizi)

    Private RefreshLista As Integer
    Private MemStorageBook As Integer
    Private MemStorageSMS As Integer
    Private MaxPhonebookChars As Integer

#End Region

    Public Sub New()
        ' In Visual Basic, field initializers run right after MyBase.New and before
        ' InitializeComponent. So the threads, resource managers, Smslib and engine all exist
        ' before any control does.
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is released only when disposing is True, that is, on an explicit Dispose. A
        ' finalizer call leaves other managed objects alone.
        If disposing Then
            ' This check covers a form whose InitializeComponent never created the container.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Form cleanup runs whether disposing is True or False.
        MyBase.Dispose(disposing)
    End Sub

End Class
