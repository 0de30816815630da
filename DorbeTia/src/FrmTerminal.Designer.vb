Partial Class FrmTerminal
#Region "Codice generato da Progettazione Windows Form "

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla all'interno dell'editor del codice.
    Friend WithEvents MenuContestuale As System.Windows.Forms.ContextMenu
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Status1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents dlgSalva As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuPrincipale As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFormato As System.Windows.Forms.MenuItem
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Terminal As System.Windows.Forms.TextBox
    Friend WithEvents mnuFont As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSfondo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuColor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAnteprima As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPagina As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStampa As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSalva As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNuovo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEsci As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep01 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep02 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopia As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIncolla As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep03 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelTutto As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmTerminal))
        Me.mnuFont = New System.Windows.Forms.MenuItem()
        Me.mnuSfondo = New System.Windows.Forms.MenuItem()
        Me.mnuColor = New System.Windows.Forms.MenuItem()
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.Status1 = New System.Windows.Forms.StatusBarPanel()
        Me.mnuSalva = New System.Windows.Forms.MenuItem()
        Me.mnuNuovo = New System.Windows.Forms.MenuItem()
        Me.mnuSep01 = New System.Windows.Forms.MenuItem()
        Me.mnuAnteprima = New System.Windows.Forms.MenuItem()
        Me.mnuPagina = New System.Windows.Forms.MenuItem()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuStampa = New System.Windows.Forms.MenuItem()
        Me.mnuSep02 = New System.Windows.Forms.MenuItem()
        Me.mnuEsci = New System.Windows.Forms.MenuItem()
        Me.dlgFont = New System.Windows.Forms.FontDialog()
        Me.Terminal = New System.Windows.Forms.TextBox()
        Me.MenuContestuale = New System.Windows.Forms.ContextMenu()
        Me.mnuCopia = New System.Windows.Forms.MenuItem()
        Me.mnuIncolla = New System.Windows.Forms.MenuItem()
        Me.mnuSep03 = New System.Windows.Forms.MenuItem()
        Me.mnuSelTutto = New System.Windows.Forms.MenuItem()
        Me.dlgSalva = New System.Windows.Forms.SaveFileDialog()
        Me.MenuPrincipale = New System.Windows.Forms.MainMenu()
        Me.mnuFormato = New System.Windows.Forms.MenuItem()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.Status1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuFont
        '
        Me.mnuFont.Index = 2
        Me.mnuFont.OwnerDraw = True
        Me.mnuFont.Text = "Carattere"
        '
        'mnuSfondo
        '
        Me.mnuSfondo.Index = 1
        Me.mnuSfondo.OwnerDraw = True
        Me.mnuSfondo.Text = "Colore Sfondo"
        '
        'mnuColor
        '
        Me.mnuColor.Index = 0
        Me.mnuColor.OwnerDraw = True
        Me.mnuColor.Text = "Colore Testo"
        '
        'StatusBar1
        '
        Me.StatusBar1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.StatusBar1.Location = New System.Drawing.Point(0, 323)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Status1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(492, 22)
        Me.StatusBar1.TabIndex = 4
        Me.StatusBar1.Text = "StatusBar1"
        '
        'Status1
        '
        Me.Status1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.Status1.Width = 476
        '
        'mnuSalva
        '
        Me.mnuSalva.Index = 1
        Me.mnuSalva.OwnerDraw = True
        Me.mnuSalva.Text = "Salva..."
        '
        'mnuNuovo
        '
        Me.mnuNuovo.Index = 0
        Me.mnuNuovo.OwnerDraw = True
        Me.mnuNuovo.Text = "Nuovo"
        '
        'mnuSep01
        '
        Me.mnuSep01.Index = 2
        Me.mnuSep01.OwnerDraw = True
        Me.mnuSep01.Text = "-"
        '
        'mnuAnteprima
        '
        Me.mnuAnteprima.Index = 4
        Me.mnuAnteprima.OwnerDraw = True
        Me.mnuAnteprima.Text = "Anteprima di stampa"
        '
        'mnuPagina
        '
        Me.mnuPagina.Index = 3
        Me.mnuPagina.OwnerDraw = True
        Me.mnuPagina.Text = "Imposta pagina"
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNuovo, Me.mnuSalva, Me.mnuSep01, Me.mnuPagina, Me.mnuAnteprima, Me.mnuStampa, Me.mnuSep02, Me.mnuEsci})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuStampa
        '
        Me.mnuStampa.Index = 5
        Me.mnuStampa.OwnerDraw = True
        Me.mnuStampa.Text = "Stampa"
        '
        'mnuSep02
        '
        Me.mnuSep02.Index = 6
        Me.mnuSep02.OwnerDraw = True
        Me.mnuSep02.Text = "-"
        '
        'mnuEsci
        '
        Me.mnuEsci.Index = 7
        Me.mnuEsci.OwnerDraw = True
        Me.mnuEsci.Text = "Esci"
        '
        'Terminal
        '
        Me.Terminal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Terminal.ContextMenu = Me.MenuContestuale
        Me.Terminal.Font = New System.Drawing.Font("Terminal", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Terminal.Location = New System.Drawing.Point(21, 12)
        Me.Terminal.MaxLength = 0
        Me.Terminal.Multiline = True
        Me.Terminal.Name = "Terminal"
        Me.Terminal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Terminal.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Terminal.Size = New System.Drawing.Size(450, 300)
        Me.Terminal.TabIndex = 3
        Me.Terminal.Text = ""
        Me.Terminal.WordWrap = False
        '
        'MenuContestuale
        '
        Me.MenuContestuale.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCopia, Me.mnuIncolla, Me.mnuSep03, Me.mnuSelTutto})
        Me.MenuContestuale.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'mnuCopia
        '
        Me.mnuCopia.Index = 0
        Me.mnuCopia.OwnerDraw = True
        Me.mnuCopia.Text = "Copia"
        '
        'mnuIncolla
        '
        Me.mnuIncolla.Index = 1
        Me.mnuIncolla.OwnerDraw = True
        Me.mnuIncolla.Text = "Incolla su host"
        '
        'mnuSep03
        '
        Me.mnuSep03.Index = 2
        Me.mnuSep03.OwnerDraw = True
        Me.mnuSep03.Text = "-"
        '
        'mnuSelTutto
        '
        Me.mnuSelTutto.Index = 3
        Me.mnuSelTutto.OwnerDraw = True
        Me.mnuSelTutto.Text = "Seleziona tutto"
        '
        'dlgSalva
        '
        Me.dlgSalva.Filter = "File di testo (*.txt)|*.txt|Tutti i file (*.*)|*.*"
        '
        'MenuPrincipale
        '
        Me.MenuPrincipale.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuFormato})
        '
        'mnuFormato
        '
        Me.mnuFormato.Index = 1
        Me.mnuFormato.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuColor, Me.mnuSfondo, Me.mnuFont})
        Me.mnuFormato.OwnerDraw = True
        Me.mnuFormato.Text = "&Opzioni"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'FrmTerminal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(492, 345)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Terminal)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MenuPrincipale
        Me.Name = "FrmTerminal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Terminal"
        CType(Me.Status1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
