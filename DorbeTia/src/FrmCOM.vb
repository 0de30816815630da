' A serial port settings dialog that, once loaded, localizes its captions, finds usable COM ports
' and fills the port list, then restores the last saved choices from Settings.ini in the program
' folder. The search runs on a worker thread started from the Load handler. That worker probes the
' ports itself and hands every control change to the dialog's thread through Invoke. Apply
' rewrites Settings.ini from the current selections, OK applies and closes, and Ripristina resets
' the selections to fixed default indices. The caption language comes from Lingua, which reports
' which of four resource managers is currently selected.
Imports DorbeTia.Engine
Imports System.IO
Imports System.Threading

Public Class FrmCOM

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' With DialogResult set here, a click on OK in a modally shown dialog also ends it with
    ''' DialogResult.OK, besides the Close call in BtnOK_Click.
    ''' </summary>
    Private Sub FrmCOM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BtnOK.DialogResult = DialogResult.OK
        ' The worker is not marked as a background thread, so it runs on after the dialog closes
        ' until the probing loop ends. Load returns at once, and the dialog is shown while ports
        ' are still being probed.
        Dim objthread As New Thread(AddressOf CercaCOM)
        objthread.Name = "CercaCOM"
        objthread.Start()
    End Sub

    Private Sub FrmCOM_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Leaving Cancel False lets each close request go through, including the one from
        ' BtnOK_Click after the settings are written.
        e.Cancel = False
    End Sub

    Private Sub CBcom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBcom.SelectedIndexChanged
        BtnApplica.Enabled = True
        ' The caption shows the chosen port, for example "Property - COM3" in English. Each
        ' language check stands alone, so a Lingua value matching none of them leaves the caption
        ' as it was.
        If Lingua = language.IT Then Me.Text = "Proprietà - " & CBcom.SelectedItem
        If Lingua = language.UK Then Me.Text = "Property - " & CBcom.SelectedItem
        If Lingua = language.DE Then Me.Text = "Eigenschaft - " & CBcom.SelectedItem
        If Lingua = language.FR Then Me.Text = "Propriété - " & CBcom.SelectedItem
    End Sub

    ''' <summary>
    ''' All control updates go through TBC1.Invoke, which waits for the dialog's thread. Any
    ''' exception not caught inside, such as one raised by an Invoke after the dialog has been
    ''' closed, ends the worker without a message.
    ''' </summary>
    Private Sub CercaCOM()
        Try
            ' The captions and the lists belong to the dialog's thread, so this worker changes them
            ' through Invoke and only probes the ports itself. Invoke goes through a control of the
            ' dialog, since Mono runs a Form's own Invoke on the calling thread.
            TBC1.Invoke(New MethodInvoker(Sub()
                ' Only the four listed languages change the captions. For any other Lingua value
                ' the designer texts stay, but the port list below is still cleared.
                Select Case Lingua
                    Case language.IT
                        Me.Text = "Property -"
                        TabPage1.Text = "Impostazioni della porta"
                        LbBaudrate.Text = "Bit per secondo:"
                        LbDatabit.Text = "Bit di dati:"
                        LbFlowcontrol.Text = "Controllo di flusso:"
                        LbParity.Text = "Parità:"
                        LbPorta.Text = "Porta:"
                        LbStopbit.Text = "Bit di stop:"
                        BtnAnnulla.Text = "Annulla"
                        BtnApplica.Text = "Applica"
                        BtnRipristina.Text = "Ripristina"
                        BtnOK.Text = "OK"
                        ' Only the third entry of the flow control list is replaced, so the list
                        ' must already hold at least three items from the designer. Its other
                        ' entries keep their designer text.
                        CBflux.Items(2) = "Nessuno"
                        ' The parity list is rebuilt in full, which drops any earlier selection.
                        ' Entry 2 is the "none" choice in every language, and it is the entry that
                        ' the default index 2 picks later.
                        CBparity.Items.Clear()
                        CBparity.Items.AddRange(New Object() {"Pari", "Dispari", "Nessuno", "Indicatore", "Spazio"})
                        HelpProvider1.SetHelpString(CBcom, "Seleziona la porta di comunicazione COM per la connessione al dispositivo")
                        HelpProvider1.SetShowHelp(CBcom, True)
                        HelpProvider1.SetHelpString(CBbaudrate, "Imposta la velocità massima in bit al secondo (bps)")
                        HelpProvider1.SetShowHelp(CBbaudrate, True)
                        HelpProvider1.SetHelpString(BtnOK, "Chiude la finestra di dialogo e salva tutte le modifiche apportate")
                        HelpProvider1.SetShowHelp(BtnOK, True)
                        HelpProvider1.SetHelpString(BtnAnnulla, "Chiude la finestra di dialogo senza salvare le modifiche apportate")
                        HelpProvider1.SetShowHelp(BtnAnnulla, True)
                        HelpProvider1.SetHelpString(BtnApplica, "Salva tutte le modifiche apportate senza chiudere la finestra di dialogo")
                        HelpProvider1.SetShowHelp(BtnApplica, True)
                        HelpProvider1.SetHelpString(BtnRipristina, "Ripristina le proprietà in base ad impostazioni predefinite")
                        HelpProvider1.SetShowHelp(BtnRipristina, True)

                    Case language.UK
                        Me.Text = "Property -"
                        TabPage1.Text = "Port's settings"
                        LbBaudrate.Text = "Bit rate:"
                        LbDatabit.Text = "Data bit:"
                        LbFlowcontrol.Text = "Flow control:"
                        LbParity.Text = "Parity:"
                        LbPorta.Text = "Port:"
                        LbStopbit.Text = "Stop bit:"
                        BtnAnnulla.Text = "Cancel"
                        BtnApplica.Text = "Accept"
                        BtnRipristina.Text = "Default"
                        BtnOK.Text = "OK"
                        CBflux.Items(2) = "Nothing"
                        CBparity.Items.Clear()
                        CBparity.Items.AddRange(New Object() {"Even", "Odd", "Nothing", "mark", "Space"})

                    Case language.DE
                        Me.Text = "Eigenschaft -"
                        TabPage1.Text = "Port's settings"
                        LbBaudrate.Text = "Bit rate:"
                        LbDatabit.Text = "Data bit:"
                        LbFlowcontrol.Text = "Flow control:"
                        LbParity.Text = "Parity:"
                        LbPorta.Text = "Port:"
                        LbStopbit.Text = "Stop bit:"
                        BtnAnnulla.Text = "Abbrechen"
                        BtnApplica.Text = "Nehmen Sie"
                        BtnRipristina.Text = "Default"
                        BtnOK.Text = "OK"
                        CBflux.Items(2) = "Nothing"
                        CBparity.Items.Clear()
                        CBparity.Items.AddRange(New Object() {"Even", "Odd", "Nothing", "mark", "Space"})

                    Case language.FR
                        Me.Text = "Propriété -"
                        TabPage1.Text = "Port's settings"
                        LbBaudrate.Text = "Bit rate:"
                        LbDatabit.Text = "Data bit:"
                        LbFlowcontrol.Text = "Flow control:"
                        LbParity.Text = "Parity:"
                        LbPorta.Text = "Port:"
                        LbStopbit.Text = "Stop bit:"
                        BtnAnnulla.Text = "Annuler"
                        BtnApplica.Text = "Acceptez"
                        BtnRipristina.Text = "Default"
                        BtnOK.Text = "OK"
                        CBflux.Items(2) = "Nothing"
                        CBparity.Items.Clear()
                        CBparity.Items.AddRange(New Object() {"Even", "Odd", "Nothing", "mark", "Space"})
                End Select

                ' Clearing here, before the probe loop, leaves only the ports found in this run in
                ' the list.
                CBcom.Items.Clear()
            End Sub))

            ' One Engine instance is reused to test every port number in turn.
            Dim probe As DorbeTia.Engine = New DorbeTia.Engine
            Dim i As Integer

            ' Only COM1 to COM16 are probed, so higher numbered ports never appear in the list.
            For i = 1 To 16
                If probe.IsPortAvailable(i) Then
                    Try
                        ' A port is listed only if it can actually be opened with the fixed test
                        ' parameters shown, and it is closed again at once. Any failure skips the
                        ' port silently.
                        probe.Open(i, 9600, 8, MaxRS232.DataParity.Parity_None, MaxRS232.DataStopBit.StopBit_1, 1024) 'If there is any, open
                        probe.Close()
                        ' Invoke waits until the dialog's thread has run the lambda, so the
                        ' captured loop variable i still holds the port just probed, for example
                        ' "COM3" when i = 3. If the dialog is gone, the inner Catch swallows the
                        ' failure and the loop goes on probing.
                        TBC1.Invoke(New MethodInvoker(Sub() CBcom.Items.Add("COM" & i)))
                    Catch ex As Exception
                    End Try
                End If
            Next
            TBC1.Invoke(New MethodInvoker(Sub()
                ' The first found port is selected before the saved settings are read, so it stays
                ' selected when Settings.ini is absent or has no Port line.
                If CBcom.Items.Count > 0 Then CBcom.SelectedIndex = 0

                If File.Exists(System.Windows.Forms.Application.StartupPath & "\Settings.ini") Then
                    Dim fileStream As Stream
                    Dim sr As StreamReader
                    ' An I/O failure here propagates back through Invoke to the worker. Its outer
                    ' Catch swallows it, and the combos are left without the defaults below.
                    fileStream = File.Open(System.Windows.Forms.Application.StartupPath & "\Settings.ini", FileMode.Open, FileAccess.Read, FileShare.None)
                    sr = New StreamReader(fileStream)
                    Dim Letto As String = sr.ReadToEnd
                    sr.Close()
                    Try
                        ' Each value is the text after the first "Key = " up to the next CR LF, so
                        ' "Port = COM3" followed by CR LF gives "COM3". A missing key makes index
                        ' (1) fall outside the split result and jumps to the Catch, but selections
                        ' already made on earlier lines are kept. Values are matched against the
                        ' item texts of the current language, so a parity saved under another
                        ' language may not match.
                        CBcom.SelectedItem = Split(Split(Letto, "Port = ")(1), vbCrLf)(0)
                        CBbaudrate.SelectedItem = Split(Split(Letto, "Baudrate = ")(1), vbCrLf)(0)
                        CBbit.SelectedItem = Split(Split(Letto, "Databit = ")(1), vbCrLf)(0)
                        CBparity.SelectedItem = Split(Split(Letto, "Parity = ")(1), vbCrLf)(0)
                        CBstop.SelectedItem = Split(Split(Letto, "Stopbit = ")(1), vbCrLf)(0)
                        CBflux.SelectedItem = Split(Split(Letto, "Flowcontrol = ")(1), vbCrLf)(0)
                    Catch ex As Exception
                        'Se il file è corrotto setta le proprietà in base ad impostazioni predefinite
                        CBbaudrate.SelectedIndex = 5
                        ' These are the same indices BtnRipristina_Click uses. CBcom is not
                        ' touched, so the port chosen above stays selected.
                        CBbit.SelectedIndex = 3
                        CBflux.SelectedIndex = 2
                        CBparity.SelectedIndex = 2
                        CBstop.SelectedIndex = 0
                    End Try
                Else
                    'Se il file non esiste setta le proprietà in base ad impostazioni predefinite
                    CBbaudrate.SelectedIndex = 5
                    ' The same defaults apply when no settings file exists yet.
                    CBbit.SelectedIndex = 3
                    CBflux.SelectedIndex = 2
                    CBparity.SelectedIndex = 2
                    CBstop.SelectedIndex = 0
                End If
            End Sub))
        Catch ex As Exception
        End Try

    End Sub

#Region "Procedure Control Finestra"

    Private Sub BtnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets to the same indices as the load fallback and selects the first found port, if there
    ''' is one. Apply is enabled because the reset is not saved yet.
    ''' </summary>
    Private Sub BtnRipristina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRipristina.Click
        If CBcom.Items.Count > 0 Then CBcom.SelectedIndex = 0
        CBbaudrate.SelectedIndex = 5
        CBbit.SelectedIndex = 3
        CBflux.SelectedIndex = 2
        CBparity.SelectedIndex = 2
        CBstop.SelectedIndex = 0
        BtnApplica.Enabled = True
    End Sub

    ''' <summary>
    ''' Apply is disabled first, and the selection handlers enable it again on the next change.
    ''' </summary>
    Private Sub BtnApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApplica.Click
        BtnApplica.Enabled = False
        ' When the file exists, the first pass deletes it and the next pass creates it anew, so
        ' the file is rewritten from scratch rather than appended to.
        Do
            If File.Exists(System.Windows.Forms.Application.StartupPath & "\Settings.ini") Then
                File.Delete(System.Windows.Forms.Application.StartupPath & "\Settings.ini")
            Else
                Dim fileStream As Stream
                Dim sw As StreamWriter
                fileStream = File.Create(System.Windows.Forms.Application.StartupPath & "\Settings.ini")
                sw = New StreamWriter(fileStream)

                ' One line is written per setting, in the "Key = value" form the loader splits on.
                ' If a combo has no selection, ToString throws and the Catch closes the writer, so
                ' only the lines written before it remain. The next load then falls back to the
                ' defaults from that key on.
                Try
                    sw.Write("Port = " & CBcom.SelectedItem.ToString & vbCrLf)
                    sw.Write("Baudrate = " & CBbaudrate.SelectedItem.ToString & vbCrLf)
                    sw.Write("Databit = " & CBbit.SelectedItem.ToString & vbCrLf)
                    sw.Write("Parity = " & CBparity.SelectedItem.ToString & vbCrLf)
                    sw.Write("Stopbit = " & CBstop.SelectedItem.ToString & vbCrLf)
                    sw.Write("Flowcontrol = " & CBflux.SelectedItem.ToString & vbCrLf)

                    sw.Close()
                Catch ex As Exception
                    sw.Close()
                End Try
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' The settings are written first, then the dialog is closed. Closing never cancels, so the
    ''' dialog ends once the write attempt returns.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        BtnApplica_Click(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selections set in code, as in CercaCOM and BtnRipristina_Click, also raise these events, so
    ''' Apply becomes enabled after loading as well.
    ''' </summary>
    Private Sub SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBbit.SelectedValueChanged, CBbaudrate.SelectedValueChanged, CBflux.SelectedValueChanged, CBparity.SelectedValueChanged, CBstop.SelectedValueChanged
        BtnApplica.Enabled = True
    End Sub

#End Region

#Region "Language"

    'ENUMERAZIONE della lingua disponibile
    <Flags()> Public Enum language
        UK = &H1
        IT = &H2
        DE = &H3
        FR = &H4
    End Enum

    ''' <summary>
    ''' lng holds whichever of the four resource managers Lingua last selected, and only the Lingua
    ''' setter assigns it.
    ''' </summary>
    Dim lng As System.Resources.ResourceManager
    ''' <summary>
    ''' Creating the form loads DorbeTia.dll from the program folder once for each language.
    ''' </summary>
    Dim UK As System.Resources.ResourceManager = New System.Resources.ResourceManager("DorbeTia.RsxUK", System.Reflection.Assembly.LoadFile(System.Windows.Forms.Application.StartupPath & "/DorbeTia.dll"))
    Dim IT As System.Resources.ResourceManager = New System.Resources.ResourceManager("DorbeTia.RsxIT", System.Reflection.Assembly.LoadFile(System.Windows.Forms.Application.StartupPath & "/DorbeTia.dll"))
    Dim DE As System.Resources.ResourceManager = New System.Resources.ResourceManager("DorbeTia.RsxDE", System.Reflection.Assembly.LoadFile(System.Windows.Forms.Application.StartupPath & "/DorbeTia.dll"))
    Dim FR As System.Resources.ResourceManager = New System.Resources.ResourceManager("DorbeTia.RsxFR", System.Reflection.Assembly.LoadFile(System.Windows.Forms.Application.StartupPath & "/DorbeTia.dll"))

    ''' <summary>
    ''' The getter maps lng's BaseName back to a language value, so it reports the language last
    ''' set. A name matching none of the cases returns the enum's default value of zero, which none
    ''' of the caption checks accept.
    ''' </summary>
    Public Overridable Property Lingua() As language
        Get
            Select Case lng.BaseName
                Case "DorbeTia.RsxUK"
                    Lingua = language.UK
                Case "DorbeTia.RsxIT"
                    Lingua = language.IT
                Case "DorbeTia.RsxDE"
                    Lingua = language.DE
                Case "DorbeTia.RsxFR"
                    Lingua = language.FR
            End Select
        End Get
        Set(ByVal value As language)
            ' Each check stands alone, and a value matching none of them leaves lng unchanged.
            If value = language.UK Then lng = UK
            If value = language.IT Then lng = IT
            If value = language.DE Then lng = DE
            If value = language.FR Then lng = FR
        End Set
    End Property


#End Region

End Class
