Imports System.xml
Imports System.Threading


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuApri = New System.Windows.Forms.MenuItem()
        Me.mnuSalva = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator01 = New System.Windows.Forms.MenuItem()
        Me.mnuAnteprima = New System.Windows.Forms.MenuItem()
        Me.mnuStampa = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator02 = New System.Windows.Forms.MenuItem()
        Me.mnuEsci = New System.Windows.Forms.MenuItem()
        Me.mnuConnessione = New System.Windows.Forms.MenuItem()
        Me.mnuConnetti = New System.Windows.Forms.MenuItem()
        Me.mnuDisconnetti = New System.Windows.Forms.MenuItem()
        Me.mnuImpostazioni = New System.Windows.Forms.MenuItem()
        Me.mnuCOM = New System.Windows.Forms.MenuItem()
        Me.mnuNum = New System.Windows.Forms.MenuItem()
        Me.mnuOpzioni = New System.Windows.Forms.MenuItem()
        Me.mnuElettro = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator03 = New System.Windows.Forms.MenuItem()
        Me.mnuLingua = New System.Windows.Forms.MenuItem()
        Me.mnuEnglish = New System.Windows.Forms.MenuItem()
        Me.mnuItaliano = New System.Windows.Forms.MenuItem()
        Me.mnuDeutsch = New System.Windows.Forms.MenuItem()
        Me.mnuFrançais = New System.Windows.Forms.MenuItem()
        Me.mnuInfo = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.TBC1 = New System.Windows.Forms.TabControl()
        Me.TBP1 = New System.Windows.Forms.TabPage()
        Me.GB01 = New System.Windows.Forms.GroupBox()
        Me.CB02 = New System.Windows.Forms.CheckBox()
        Me.CB01 = New System.Windows.Forms.CheckBox()
        Me.Txpw = New System.Windows.Forms.TextBox()
        Me.PBox1 = New System.Windows.Forms.PictureBox()
        Me.LB01 = New System.Windows.Forms.Label()
        Me.GB02 = New System.Windows.Forms.GroupBox()
        Me.CB04 = New System.Windows.Forms.CheckBox()
        Me.CB03 = New System.Windows.Forms.CheckBox()
        Me.TxMaster = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LB02 = New System.Windows.Forms.Label()
        Me.GB03 = New System.Windows.Forms.GroupBox()
        Me.btnImporta = New System.Windows.Forms.Button()
        Me.btnInvia = New System.Windows.Forms.Button()
        Me.btnFormatta = New System.Windows.Forms.Button()
        Me.GB04 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TxPRINT = New SMSB26SW.RichTextBoxEx()
        Me.GB06 = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GB05 = New System.Windows.Forms.GroupBox()
        Me.PBox2 = New System.Windows.Forms.PictureBox()
        Me.LB03 = New System.Windows.Forms.Label()
        Me.TBP2 = New System.Windows.Forms.TabPage()
        Me.Tdata = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Timers.Timer()
        Me.Timer2 = New System.Timers.Timer()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.SB1 = New DorbeTia.ETStatusBar()
        Me.SBP1 = New System.Windows.Forms.StatusBarPanel()
        Me.SBP2 = New System.Windows.Forms.StatusBarPanel()
        Me.SBP3 = New System.Windows.Forms.StatusBarPanel()
        Me.SBP4 = New System.Windows.Forms.StatusBarPanel()
        Me.SBP5 = New System.Windows.Forms.StatusBarPanel()
        Me.Timer3 = New System.Timers.Timer()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.TBC1.SuspendLayout()
        Me.TBP1.SuspendLayout()
        Me.GB01.SuspendLayout()
        Me.GB02.SuspendLayout()
        Me.GB03.SuspendLayout()
        Me.GB04.SuspendLayout()
        Me.GB06.SuspendLayout()
        Me.GB05.SuspendLayout()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Timer2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBP5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Timer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuConnessione, Me.mnuImpostazioni, Me.mnuOpzioni, Me.mnuInfo})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuApri, Me.mnuSalva, Me.mnuSeparator01, Me.mnuAnteprima, Me.mnuStampa, Me.mnuSeparator02, Me.mnuEsci})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuApri
        '
        Me.mnuApri.Index = 0
        Me.mnuApri.OwnerDraw = True
        Me.mnuApri.Text = "Apri"
        '
        'mnuSalva
        '
        Me.mnuSalva.Enabled = False
        Me.mnuSalva.Index = 1
        Me.mnuSalva.OwnerDraw = True
        Me.mnuSalva.Text = "Salva"
        '
        'mnuSeparator01
        '
        Me.mnuSeparator01.Index = 2
        Me.mnuSeparator01.OwnerDraw = True
        Me.mnuSeparator01.Text = "-"
        '
        'mnuAnteprima
        '
        Me.mnuAnteprima.Enabled = False
        Me.mnuAnteprima.Index = 3
        Me.mnuAnteprima.OwnerDraw = True
        Me.mnuAnteprima.Text = "Anteprima di stampa"
        '
        'mnuStampa
        '
        Me.mnuStampa.Enabled = False
        Me.mnuStampa.Index = 4
        Me.mnuStampa.OwnerDraw = True
        Me.mnuStampa.Text = "Stampa..."
        '
        'mnuSeparator02
        '
        Me.mnuSeparator02.Index = 5
        Me.mnuSeparator02.OwnerDraw = True
        Me.mnuSeparator02.Text = "-"
        '
        'mnuEsci
        '
        Me.mnuEsci.Index = 6
        Me.mnuEsci.OwnerDraw = True
        Me.mnuEsci.Text = "Esci"
        '
        'mnuConnessione
        '
        Me.mnuConnessione.Index = 1
        Me.mnuConnessione.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConnetti, Me.mnuDisconnetti})
        Me.mnuConnessione.OwnerDraw = True
        Me.mnuConnessione.Text = "&Connessione"
        '
        'mnuConnetti
        '
        Me.mnuConnetti.Index = 0
        Me.mnuConnetti.OwnerDraw = True
        Me.mnuConnetti.Text = "Connetti"
        '
        'mnuDisconnetti
        '
        Me.mnuDisconnetti.Index = 1
        Me.mnuDisconnetti.OwnerDraw = True
        Me.mnuDisconnetti.Text = "Disconnetti"
        '
        'mnuImpostazioni
        '
        Me.mnuImpostazioni.Index = 2
        Me.mnuImpostazioni.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCOM, Me.mnuNum})
        Me.mnuImpostazioni.OwnerDraw = True
        Me.mnuImpostazioni.Text = "I&mpostazioni"
        '
        'mnuCOM
        '
        Me.mnuCOM.Index = 0
        Me.mnuCOM.OwnerDraw = True
        Me.mnuCOM.Text = "Porta Seriale"
        '
        'mnuNum
        '
        Me.mnuNum.Enabled = False
        Me.mnuNum.Index = 1
        Me.mnuNum.OwnerDraw = True
        Me.mnuNum.Text = "Numero del centro servizi"
        '
        'mnuOpzioni
        '
        Me.mnuOpzioni.Index = 3
        Me.mnuOpzioni.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuElettro, Me.mnuSeparator03, Me.mnuLingua})
        Me.mnuOpzioni.OwnerDraw = True
        Me.mnuOpzioni.Text = "&Opzioni"
        '
        'mnuElettro
        '
        Me.mnuElettro.Enabled = False
        Me.mnuElettro.Index = 0
        Me.mnuElettro.OwnerDraw = True
        Me.mnuElettro.Text = "Terminal"
        Me.mnuElettro.Visible = False
        '
        'mnuSeparator03
        '
        Me.mnuSeparator03.Index = 1
        Me.mnuSeparator03.OwnerDraw = True
        Me.mnuSeparator03.Text = "-"
        Me.mnuSeparator03.Visible = False
        '
        'mnuLingua
        '
        Me.mnuLingua.Index = 2
        Me.mnuLingua.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEnglish, Me.mnuItaliano, Me.mnuDeutsch, Me.mnuFrançais})
        Me.mnuLingua.OwnerDraw = True
        Me.mnuLingua.Text = "Linguaggio"
        '
        'mnuEnglish
        '
        Me.mnuEnglish.Index = 0
        Me.mnuEnglish.OwnerDraw = True
        Me.mnuEnglish.Text = "English"
        '
        'mnuItaliano
        '
        Me.mnuItaliano.Checked = True
        Me.mnuItaliano.Index = 1
        Me.mnuItaliano.OwnerDraw = True
        Me.mnuItaliano.Text = "Italiano"
        '
        'mnuDeutsch
        '
        Me.mnuDeutsch.Index = 2
        Me.mnuDeutsch.OwnerDraw = True
        Me.mnuDeutsch.Text = "Deutsch"
        '
        'mnuFrançais
        '
        Me.mnuFrançais.Index = 3
        Me.mnuFrançais.OwnerDraw = True
        Me.mnuFrançais.Text = "Français"
        '
        'mnuInfo
        '
        Me.mnuInfo.Index = 4
        Me.mnuInfo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.mnuInfo.OwnerDraw = True
        Me.mnuInfo.Text = "&?"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.OwnerDraw = True
        Me.mnuAbout.Text = "&About"
        '
        'TBC1
        '
        Me.TBC1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TBC1.CausesValidation = False
        Me.TBC1.Controls.Add(Me.TBP1)
        Me.TBC1.Controls.Add(Me.TBP2)
        Me.TBC1.ItemSize = New System.Drawing.Size(248, 21)
        Me.TBC1.Location = New System.Drawing.Point(5, 5)
        Me.TBC1.Name = "TBC1"
        Me.TBC1.SelectedIndex = 0
        Me.TBC1.Size = New System.Drawing.Size(522, 425)
        Me.TBC1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TBC1.TabIndex = 0
        Me.TBC1.TabStop = False
        '
        'TBP1
        '
        Me.TBP1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TBP1.Controls.Add(Me.GB01)
        Me.TBP1.Controls.Add(Me.GB02)
        Me.TBP1.Controls.Add(Me.GB03)
        Me.TBP1.Controls.Add(Me.GB04)
        Me.TBP1.Controls.Add(Me.GB06)
        Me.TBP1.Controls.Add(Me.GB05)
        Me.TBP1.Location = New System.Drawing.Point(4, 25)
        Me.TBP1.Name = "TBP1"
        Me.TBP1.Size = New System.Drawing.Size(514, 396)
        Me.TBP1.TabIndex = 0
        Me.TBP1.Text = "Configurazione"
        '
        'GB01
        '
        Me.GB01.Controls.Add(Me.CB02)
        Me.GB01.Controls.Add(Me.CB01)
        Me.GB01.Controls.Add(Me.Txpw)
        Me.GB01.Controls.Add(Me.PBox1)
        Me.GB01.Controls.Add(Me.LB01)
        Me.GB01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB01.Location = New System.Drawing.Point(13, 8)
        Me.GB01.Name = "GB01"
        Me.GB01.Size = New System.Drawing.Size(224, 64)
        Me.GB01.TabIndex = 217
        Me.GB01.TabStop = False
        Me.GB01.Text = "Password di sistema"
        '
        'CB02
        '
        Me.CB02.Checked = True
        Me.CB02.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB02.Location = New System.Drawing.Point(168, 32)
        Me.CB02.Name = "CB02"
        Me.CB02.Size = New System.Drawing.Size(48, 24)
        Me.CB02.TabIndex = 222
        Me.CB02.Text = "NO"
        '
        'CB01
        '
        Me.CB01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB01.Location = New System.Drawing.Point(120, 32)
        Me.CB01.Name = "CB01"
        Me.CB01.Size = New System.Drawing.Size(40, 24)
        Me.CB01.TabIndex = 221
        Me.CB01.Text = "SI"
        '
        'Txpw
        '
        Me.Txpw.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txpw.Location = New System.Drawing.Point(48, 24)
        Me.Txpw.MaxLength = 4
        Me.Txpw.Name = "Txpw"
        Me.Txpw.Size = New System.Drawing.Size(48, 26)
        Me.Txpw.TabIndex = 95
        Me.Txpw.Text = ""
        Me.Txpw.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PBox1
        '
        Me.PBox1.BackColor = System.Drawing.Color.Transparent
        Me.PBox1.Image = CType(resources.GetObject("PBox1.Image"), System.Drawing.Image)
        Me.PBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PBox1.Location = New System.Drawing.Point(12, 21)
        Me.PBox1.Name = "PBox1"
        Me.PBox1.Size = New System.Drawing.Size(32, 32)
        Me.PBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBox1.TabIndex = 99
        Me.PBox1.TabStop = False
        '
        'LB01
        '
        Me.LB01.AutoSize = True
        Me.LB01.Location = New System.Drawing.Point(120, 16)
        Me.LB01.Name = "LB01"
        Me.LB01.Size = New System.Drawing.Size(73, 16)
        Me.LB01.TabIndex = 222
        Me.LB01.Text = "Info al Master"
        '
        'GB02
        '
        Me.GB02.Controls.Add(Me.CB04)
        Me.GB02.Controls.Add(Me.CB03)
        Me.GB02.Controls.Add(Me.TxMaster)
        Me.GB02.Controls.Add(Me.PictureBox1)
        Me.GB02.Controls.Add(Me.LB02)
        Me.GB02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB02.Location = New System.Drawing.Point(13, 80)
        Me.GB02.Name = "GB02"
        Me.GB02.Size = New System.Drawing.Size(224, 88)
        Me.GB02.TabIndex = 221
        Me.GB02.TabStop = False
        Me.GB02.Text = "Tel. n° Master"
        '
        'CB04
        '
        Me.CB04.Checked = True
        Me.CB04.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB04.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB04.Location = New System.Drawing.Point(168, 56)
        Me.CB04.Name = "CB04"
        Me.CB04.Size = New System.Drawing.Size(48, 24)
        Me.CB04.TabIndex = 222
        Me.CB04.Text = "NO"
        '
        'CB03
        '
        Me.CB03.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB03.Location = New System.Drawing.Point(120, 56)
        Me.CB03.Name = "CB03"
        Me.CB03.Size = New System.Drawing.Size(40, 24)
        Me.CB03.TabIndex = 221
        Me.CB03.Text = "SI"
        '
        'TxMaster
        '
        Me.TxMaster.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxMaster.Location = New System.Drawing.Point(48, 24)
        Me.TxMaster.MaxLength = 20
        Me.TxMaster.Name = "TxMaster"
        Me.TxMaster.Size = New System.Drawing.Size(156, 23)
        Me.TxMaster.TabIndex = 95
        Me.TxMaster.Text = ""
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox1.Location = New System.Drawing.Point(12, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 99
        Me.PictureBox1.TabStop = False
        '
        'LB02
        '
        Me.LB02.AutoSize = True
        Me.LB02.Location = New System.Drawing.Point(72, 60)
        Me.LB02.Name = "LB02"
        Me.LB02.Size = New System.Drawing.Size(48, 16)
        Me.LB02.TabIndex = 222
        Me.LB02.Text = "Privacy :"
        '
        'GB03
        '
        Me.GB03.Controls.Add(Me.btnImporta)
        Me.GB03.Controls.Add(Me.btnInvia)
        Me.GB03.Controls.Add(Me.btnFormatta)
        Me.GB03.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB03.Location = New System.Drawing.Point(13, 176)
        Me.GB03.Name = "GB03"
        Me.GB03.Size = New System.Drawing.Size(224, 160)
        Me.GB03.TabIndex = 120
        Me.GB03.TabStop = False
        Me.GB03.Text = "Pannello di controllo"
        '
        'btnImporta
        '
        Me.btnImporta.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnImporta.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnImporta.Location = New System.Drawing.Point(21, 112)
        Me.btnImporta.Name = "btnImporta"
        Me.btnImporta.Size = New System.Drawing.Size(182, 40)
        Me.btnImporta.TabIndex = 2
        Me.btnImporta.Text = "Importa dati"
        '
        'btnInvia
        '
        Me.btnInvia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnInvia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnInvia.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInvia.Location = New System.Drawing.Point(21, 64)
        Me.btnInvia.Name = "btnInvia"
        Me.btnInvia.Size = New System.Drawing.Size(182, 40)
        Me.btnInvia.TabIndex = 4
        Me.btnInvia.Text = "Scarica dati"
        '
        'btnFormatta
        '
        Me.btnFormatta.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFormatta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnFormatta.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnFormatta.Location = New System.Drawing.Point(21, 16)
        Me.btnFormatta.Name = "btnFormatta"
        Me.btnFormatta.Size = New System.Drawing.Size(182, 40)
        Me.btnFormatta.TabIndex = 6
        Me.btnFormatta.Text = "Formatta la SIM"
        '
        'GB04
        '
        Me.GB04.Controls.Add(Me.PictureBox2)
        Me.GB04.Controls.Add(Me.TxPRINT)
        Me.GB04.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB04.Location = New System.Drawing.Point(253, 8)
        Me.GB04.Name = "GB04"
        Me.GB04.Size = New System.Drawing.Size(244, 160)
        Me.GB04.TabIndex = 222
        Me.GB04.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(22, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(200, 134)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 225
        Me.PictureBox2.TabStop = False
        '
        'TxPRINT
        '
        Me.TxPRINT.Location = New System.Drawing.Point(72, 32)
        Me.TxPRINT.Name = "TxPRINT"
        Me.TxPRINT.TabIndex = 224
        Me.TxPRINT.Text = ""
        '
        'GB06
        '
        Me.GB06.Controls.Add(Me.ProgressBar1)
        Me.GB06.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB06.Location = New System.Drawing.Point(13, 340)
        Me.GB06.Name = "GB06"
        Me.GB06.Size = New System.Drawing.Size(480, 48)
        Me.GB06.TabIndex = 218
        Me.GB06.TabStop = False
        Me.GB06.Text = "Stato del upload/download"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 18)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(460, 20)
        Me.ProgressBar1.TabIndex = 0
        '
        'GB05
        '
        Me.GB05.Controls.Add(Me.PBox2)
        Me.GB05.Controls.Add(Me.LB03)
        Me.GB05.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB05.Location = New System.Drawing.Point(253, 176)
        Me.GB05.Name = "GB05"
        Me.GB05.Size = New System.Drawing.Size(244, 160)
        Me.GB05.TabIndex = 223
        Me.GB05.TabStop = False
        Me.GB05.Text = "Info"
        '
        'PBox2
        '
        Me.PBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBox2.Image = CType(resources.GetObject("PBox2.Image"), System.Drawing.Image)
        Me.PBox2.Location = New System.Drawing.Point(3, 16)
        Me.PBox2.Name = "PBox2"
        Me.PBox2.Size = New System.Drawing.Size(238, 125)
        Me.PBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBox2.TabIndex = 132
        Me.PBox2.TabStop = False
        '
        'LB03
        '
        Me.LB03.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LB03.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB03.Location = New System.Drawing.Point(3, 141)
        Me.LB03.Name = "LB03"
        Me.LB03.Size = New System.Drawing.Size(238, 16)
        Me.LB03.TabIndex = 223
        Me.LB03.Text = "IMEI :"
        '
        'TBP2
        '
        Me.TBP2.Location = New System.Drawing.Point(4, 25)
        Me.TBP2.Name = "TBP2"
        Me.TBP2.Size = New System.Drawing.Size(514, 396)
        Me.TBP2.TabIndex = 1
        Me.TBP2.Text = "Ingressi di segnalazione"
        '
        'Tdata
        '
        Me.Tdata.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tdata.Location = New System.Drawing.Point(256, 55)
        Me.Tdata.Multiline = True
        Me.Tdata.Name = "Tdata"
        Me.Tdata.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Tdata.Size = New System.Drawing.Size(232, 305)
        Me.Tdata.TabIndex = 0
        Me.Tdata.Text = ""
        Me.Tdata.Visible = False
        '
        'Timer1
        '
        Me.Timer1.SynchronizingObject = Me
        '
        'Timer2
        '
        Me.Timer2.Interval = 3000
        Me.Timer2.SynchronizingObject = Me
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "B26"
        Me.OpenFileDialog1.Filter = "Setting's File|*.B26"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.AddExtension = False
        Me.SaveFileDialog1.DefaultExt = "B26"
        Me.SaveFileDialog1.Filter = "Setting's File|*.B26"
        Me.SaveFileDialog1.OverwritePrompt = False
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Location = New System.Drawing.Point(123, 17)
        Me.PrintPreviewDialog1.MinimumSize = New System.Drawing.Size(375, 250)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.TransparencyKey = System.Drawing.Color.Empty
        Me.PrintPreviewDialog1.Visible = False
        '
        'PrintDocument1
        '
        Me.PrintDocument1.OriginAtMargins = True
        '
        'SB1
        '
        Me.SB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.SB1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SB1.Location = New System.Drawing.Point(0, 433)
        Me.SB1.Name = "SB1"
        Me.SB1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SBP1, Me.SBP2, Me.SBP3, Me.SBP4, Me.SBP5})
        Me.SB1.SetProgressBar = 3
        Me.SB1.ShowPanels = True
        Me.SB1.Size = New System.Drawing.Size(532, 22)
        Me.SB1.SizingGrip = False
        Me.SB1.TabIndex = 134
        '
        'SBP1
        '
        Me.SBP1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.SBP1.Width = 342
        '
        'SBP2
        '
        Me.SBP2.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.SBP2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.SBP2.Width = 10
        '
        'SBP3
        '
        Me.SBP3.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.SBP3.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.SBP3.Text = "Segnale:"
        Me.SBP3.Width = 50
        '
        'SBP4
        '
        Me.SBP4.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.SBP4.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.SBP4.Width = 80
        '
        'SBP5
        '
        Me.SBP5.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.SBP5.Width = 50
        '
        'Timer3
        '
        Me.Timer3.Enabled = True
        Me.Timer3.Interval = 1
        Me.Timer3.SynchronizingObject = Me
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(532, 455)
        Me.Controls.Add(Me.SB1)
        Me.Controls.Add(Me.TBC1)
        Me.Controls.Add(Me.Tdata)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SMSB26SW"
        Me.TBC1.ResumeLayout(False)
        Me.TBP1.ResumeLayout(False)
        Me.GB01.ResumeLayout(False)
        Me.GB02.ResumeLayout(False)
        Me.GB03.ResumeLayout(False)
        Me.GB04.ResumeLayout(False)
        Me.GB06.ResumeLayout(False)
        Me.GB05.ResumeLayout(False)
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Timer2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBP5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Timer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
