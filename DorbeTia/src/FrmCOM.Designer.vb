Partial Class FrmCOM
    Inherits System.Windows.Forms.Form

#Region " Codice generato da Progettazione Windows Form "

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
    'Non modificarla nell'editor del codice.
    Friend WithEvents CBbaudrate As System.Windows.Forms.ComboBox
    Friend WithEvents BtnRipristina As System.Windows.Forms.Button
    Friend WithEvents BtnAnnulla As System.Windows.Forms.Button
    Friend WithEvents BtnApplica As System.Windows.Forms.Button
    Friend WithEvents CBbit As System.Windows.Forms.ComboBox
    Friend WithEvents CBparity As System.Windows.Forms.ComboBox
    Private WithEvents TBC1 As System.Windows.Forms.TabControl
    Friend WithEvents CBstop As System.Windows.Forms.ComboBox
    Friend WithEvents CBflux As System.Windows.Forms.ComboBox
    Friend WithEvents CBcom As System.Windows.Forms.ComboBox
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents LbDatabit As System.Windows.Forms.Label
    Private WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Private WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Private WithEvents LbBaudrate As System.Windows.Forms.Label
    Private WithEvents LbParity As System.Windows.Forms.Label
    Private WithEvents LbStopbit As System.Windows.Forms.Label
    Private WithEvents LbPorta As System.Windows.Forms.Label
    Private WithEvents LbFlowcontrol As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TBC1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CBcom = New System.Windows.Forms.ComboBox
        Me.LbBaudrate = New System.Windows.Forms.Label
        Me.LbPorta = New System.Windows.Forms.Label
        Me.CBflux = New System.Windows.Forms.ComboBox
        Me.CBstop = New System.Windows.Forms.ComboBox
        Me.CBparity = New System.Windows.Forms.ComboBox
        Me.CBbit = New System.Windows.Forms.ComboBox
        Me.CBbaudrate = New System.Windows.Forms.ComboBox
        Me.LbFlowcontrol = New System.Windows.Forms.Label
        Me.LbStopbit = New System.Windows.Forms.Label
        Me.LbParity = New System.Windows.Forms.Label
        Me.LbDatabit = New System.Windows.Forms.Label
        Me.BtnRipristina = New System.Windows.Forms.Button
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnAnnulla = New System.Windows.Forms.Button
        Me.BtnApplica = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TBC1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TBC1
        '
        Me.TBC1.Controls.Add(Me.TabPage1)
        Me.TBC1.ItemSize = New System.Drawing.Size(122, 18)
        Me.TBC1.Location = New System.Drawing.Point(9, 8)
        Me.TBC1.Name = "TBC1"
        Me.TBC1.SelectedIndex = 0
        Me.HelpProvider1.SetShowHelp(Me.TBC1, False)
        Me.TBC1.Size = New System.Drawing.Size(280, 288)
        Me.TBC1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.BtnRipristina)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.HelpProvider1.SetShowHelp(Me.TabPage1, False)
        Me.TabPage1.Size = New System.Drawing.Size(272, 262)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Impostazioni della porta"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBcom)
        Me.GroupBox1.Controls.Add(Me.LbBaudrate)
        Me.GroupBox1.Controls.Add(Me.LbPorta)
        Me.GroupBox1.Controls.Add(Me.CBflux)
        Me.GroupBox1.Controls.Add(Me.CBstop)
        Me.GroupBox1.Controls.Add(Me.CBparity)
        Me.GroupBox1.Controls.Add(Me.CBbit)
        Me.GroupBox1.Controls.Add(Me.CBbaudrate)
        Me.GroupBox1.Controls.Add(Me.LbFlowcontrol)
        Me.GroupBox1.Controls.Add(Me.LbStopbit)
        Me.GroupBox1.Controls.Add(Me.LbParity)
        Me.GroupBox1.Controls.Add(Me.LbDatabit)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.HelpProvider1.SetShowHelp(Me.GroupBox1, False)
        Me.GroupBox1.Size = New System.Drawing.Size(240, 216)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'CBcom
        '
        Me.CBcom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBcom.Items.AddRange(New Object() {"300", "600", "1200", "2400", "4800", "9600", "14400", "19200", "28800", "38400", "57600", "115200", "230400"})
        Me.CBcom.Location = New System.Drawing.Point(108, 24)
        Me.CBcom.Name = "CBcom"
        Me.HelpProvider1.SetShowHelp(Me.CBcom, False)
        Me.CBcom.Size = New System.Drawing.Size(121, 21)
        Me.CBcom.TabIndex = 13
        '
        'LbBaudrate
        '
        Me.LbBaudrate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LbBaudrate.Location = New System.Drawing.Point(8, 56)
        Me.LbBaudrate.Name = "LbBaudrate"
        Me.HelpProvider1.SetShowHelp(Me.LbBaudrate, False)
        Me.LbBaudrate.TabIndex = 12
        Me.LbBaudrate.Text = "Bit per secondo:"
        Me.LbBaudrate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbPorta
        '
        Me.LbPorta.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LbPorta.Location = New System.Drawing.Point(8, 23)
        Me.LbPorta.Name = "LbPorta"
        Me.HelpProvider1.SetShowHelp(Me.LbPorta, False)
        Me.LbPorta.TabIndex = 10
        Me.LbPorta.Text = "Porta:"
        Me.LbPorta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBflux
        '
        Me.CBflux.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBflux.Enabled = False
        Me.CBflux.Items.AddRange(New Object() {"Xon / Xoff", "Hardware", "Nessuno"})
        Me.CBflux.Location = New System.Drawing.Point(108, 180)
        Me.CBflux.Name = "CBflux"
        Me.HelpProvider1.SetShowHelp(Me.CBflux, False)
        Me.CBflux.Size = New System.Drawing.Size(121, 21)
        Me.CBflux.TabIndex = 9
        '
        'CBstop
        '
        Me.CBstop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBstop.Enabled = False
        Me.CBstop.Items.AddRange(New Object() {"1", "1,5", "2"})
        Me.CBstop.Location = New System.Drawing.Point(108, 149)
        Me.CBstop.Name = "CBstop"
        Me.HelpProvider1.SetShowHelp(Me.CBstop, False)
        Me.CBstop.Size = New System.Drawing.Size(121, 21)
        Me.CBstop.TabIndex = 8
        '
        'CBparity
        '
        Me.CBparity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBparity.Enabled = False
        Me.CBparity.Items.AddRange(New Object() {"Pari", "Dispari", "Nessuno", "Indicatore", "Spazio"})
        Me.CBparity.Location = New System.Drawing.Point(108, 118)
        Me.CBparity.Name = "CBparity"
        Me.HelpProvider1.SetShowHelp(Me.CBparity, False)
        Me.CBparity.Size = New System.Drawing.Size(121, 21)
        Me.CBparity.TabIndex = 7
        '
        'CBbit
        '
        Me.CBbit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBbit.Enabled = False
        Me.CBbit.Items.AddRange(New Object() {"5", "6", "7", "8"})
        Me.CBbit.Location = New System.Drawing.Point(108, 87)
        Me.CBbit.Name = "CBbit"
        Me.HelpProvider1.SetShowHelp(Me.CBbit, False)
        Me.CBbit.Size = New System.Drawing.Size(121, 21)
        Me.CBbit.TabIndex = 6
        '
        'CBbaudrate
        '
        Me.CBbaudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBbaudrate.Items.AddRange(New Object() {"300", "600", "1200", "2400", "4800", "9600", "14400", "19200", "28800", "38400", "57600", "115200", "230400"})
        Me.CBbaudrate.Location = New System.Drawing.Point(108, 56)
        Me.CBbaudrate.Name = "CBbaudrate"
        Me.HelpProvider1.SetShowHelp(Me.CBbaudrate, False)
        Me.CBbaudrate.Size = New System.Drawing.Size(121, 21)
        Me.CBbaudrate.TabIndex = 5
        '
        'LbFlowcontrol
        '
        Me.LbFlowcontrol.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LbFlowcontrol.Location = New System.Drawing.Point(8, 179)
        Me.LbFlowcontrol.Name = "LbFlowcontrol"
        Me.HelpProvider1.SetShowHelp(Me.LbFlowcontrol, False)
        Me.LbFlowcontrol.TabIndex = 4
        Me.LbFlowcontrol.Text = "Controllo di flusso:"
        Me.LbFlowcontrol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbStopbit
        '
        Me.LbStopbit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LbStopbit.Location = New System.Drawing.Point(8, 148)
        Me.LbStopbit.Name = "LbStopbit"
        Me.HelpProvider1.SetShowHelp(Me.LbStopbit, False)
        Me.LbStopbit.TabIndex = 3
        Me.LbStopbit.Text = "Bit di stop:"
        Me.LbStopbit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbParity
        '
        Me.LbParity.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LbParity.Location = New System.Drawing.Point(8, 117)
        Me.LbParity.Name = "LbParity"
        Me.HelpProvider1.SetShowHelp(Me.LbParity, False)
        Me.LbParity.TabIndex = 2
        Me.LbParity.Text = "Parità:"
        Me.LbParity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDatabit
        '
        Me.LbDatabit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LbDatabit.Location = New System.Drawing.Point(8, 86)
        Me.LbDatabit.Name = "LbDatabit"
        Me.HelpProvider1.SetShowHelp(Me.LbDatabit, False)
        Me.LbDatabit.TabIndex = 1
        Me.LbDatabit.Text = "Bit di dati:"
        Me.LbDatabit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnRipristina
        '
        Me.BtnRipristina.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnRipristina.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnRipristina.Location = New System.Drawing.Point(160, 230)
        Me.BtnRipristina.Name = "BtnRipristina"
        Me.HelpProvider1.SetShowHelp(Me.BtnRipristina, False)
        Me.BtnRipristina.Size = New System.Drawing.Size(96, 22)
        Me.BtnRipristina.TabIndex = 10
        Me.BtnRipristina.Text = "Ripristina"
        '
        'BtnOK
        '
        Me.BtnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnOK.Location = New System.Drawing.Point(48, 304)
        Me.BtnOK.Name = "BtnOK"
        Me.HelpProvider1.SetShowHelp(Me.BtnOK, False)
        Me.BtnOK.TabIndex = 1
        Me.BtnOK.Text = "OK"
        '
        'BtnAnnulla
        '
        Me.BtnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnAnnulla.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnAnnulla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnAnnulla.Location = New System.Drawing.Point(132, 304)
        Me.BtnAnnulla.Name = "BtnAnnulla"
        Me.HelpProvider1.SetShowHelp(Me.BtnAnnulla, False)
        Me.BtnAnnulla.TabIndex = 2
        Me.BtnAnnulla.Text = "Annulla"
        '
        'BtnApplica
        '
        Me.BtnApplica.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApplica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnApplica.Location = New System.Drawing.Point(216, 304)
        Me.BtnApplica.Name = "BtnApplica"
        Me.HelpProvider1.SetShowHelp(Me.BtnApplica, False)
        Me.BtnApplica.TabIndex = 3
        Me.BtnApplica.Text = "Applica"
        '
        'FrmCOM
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnAnnulla
        Me.ClientSize = New System.Drawing.Size(298, 334)
        Me.Controls.Add(Me.BtnApplica)
        Me.Controls.Add(Me.BtnAnnulla)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.TBC1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCOM"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.TBC1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
