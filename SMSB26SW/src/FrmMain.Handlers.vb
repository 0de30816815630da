' Drives a form that talks to a device over a serial port to read, send and erase stored SMS data,
' and lets the user open, save, preview and print that data. Port work runs on separate worker
' threads, one field each (_Connetti, _Formatta, _Invia, _Importa, _Campo, _CentroServizi); nearly
' every button checks IsAlive on the others first, so normally only one port job runs at a time.
' Two timers poll this thread state: Timer1 moves the progress bar and Timer2 starts a
' low-priority signal query when the port is idle. The chosen language is read from Language.dat
' on load and written back on close.
Imports DorbeTia.MaxRS232
Imports System.IO
Imports System.Resources
Imports System.Threading
Imports System.Timers
Imports System.Text
Imports Smslib
Partial Public Class FrmMain
  Inherits System.Windows.Forms.Form

#Region "* MENU HANDLER *"


#Region " Menù File "

  Private Sub mnuNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNum.Click
    ' Each click creates and starts a new thread and stores it in the shared field, replacing any
    ' earlier reference.
    _CentroServizi = New Thread(AddressOf CentroServizi)
    _CentroServizi.Name = "CentroServizi"
    _CentroServizi.Start()
  End Sub

  Private Sub mnuEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEsci.Click
    ' The disconnect handler runs first, before the form starts to close.
    mnuDisconnetti_Click(sender, e)
    ' Closing the window writes Language.dat and ends the program.
    Close()
  End Sub

#End Region

#Region " Menù Info "

  Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

    Dim frm As FrmAbout = New FrmAbout
    frm.ShowDialog()
  End Sub

#End Region

#Region " Menù Lingua "

  Private Sub mnuEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnglish.Click
    ' Each language switch runs on its own short-lived thread so the click returns at once. The
    ' load handler calls the same routines directly instead.
    Dim _English As Thread
    _English = New Thread(AddressOf English)
    _English.Name = "English"
    _English.Start()
  End Sub

  Private Sub mnuItaliano_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItaliano.Click
    Dim _Italiano As Thread
    _Italiano = New Thread(AddressOf Italiano)
    _Italiano.Name = "Italiano"
    _Italiano.Start()
  End Sub

  Private Sub mnuDeutsch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeutsch.Click
    Dim _Deutsch As Thread
    _Deutsch = New Thread(AddressOf Deutsch)
    _Deutsch.Name = "Deutsch"
    _Deutsch.Start()
  End Sub

  Private Sub mnuFrançais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFrançais.Click
    Dim _Français As Thread
    _Français = New Thread(AddressOf Français)
    _Français.Name = "Français"
    _Français.Start()
  End Sub

#End Region

#Region " Menù Gestisci "

  Private Sub mnuApri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuApri.Click
    Dim myStream As Stream
    Dim InfoTXT As String
    Try
      If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
        myStream = File.Open(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read, FileShare.None)
        Dim myReader As StreamReader = New StreamReader(myStream)
        ' Line breaks are turned into ";" so lines and semicolons both split fields. For example
        ' "a;b" CRLF "c" becomes {"a","b","c"}, and a trailing CRLF adds an empty last element.
        InfoTXT = myReader.ReadToEnd.Replace(vbCrLf, ";")
        myReader.Close()
        Dim info() As String = Split(InfoTXT, ";")
        Aprifile(info)
      End If
    Catch Ex As Exception
      ' Open, read and parse errors, including those raised inside Aprifile, are shown as a
      ' message and not passed on.
      MsgBox(Ex.Message, MsgBoxStyle.Exclamation)
    End Try
  End Sub

  Private Sub mnuSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSalva.Click
    ' The same input check guards save, preview, print and send. When it fails, no dialog opens.
    If ControlloIngressi() = False Then
      Exit Sub
    End If

    ' This only shows the dialog. Nothing here uses its result or writes a file.
    SaveFileDialog1.ShowDialog()
  End Sub

  Private Sub mnuAnteprima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnteprima.Click
    Dim Myex As System.Exception
    If ControlloIngressi() = False Then
      Exit Sub
    End If

    Try
      Me.PrintPreviewDialog1.Document = Me.PrintDocument1
      Me.PrintPreviewDialog1.StartPosition = FormStartPosition.CenterScreen
      Me.PrintPreviewDialog1.Size = New Size(640, 480)
      ' StandardPrintController prints without the page-progress status dialog.
      Me.PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
      Me.PrintPreviewDialog1.ShowDialog()
    Catch Myex
      ' Any failure while setting up or showing the preview ends up here. The message always names
      ' printer access as the cause.
      MessageBox.Show("An error occurred while trying to load the document for Print Preview. Make sure you currently have access to a printer. A printer must be connected and accessible for Print Preview to work.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub mnuStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStampa.Click
    If ControlloIngressi() = False Then
      Exit Sub
    End If

    ' A new PrintDialog is built on each click, but every one is bound to the shared
    ' PrintDocument1. Printing starts only after OK.
    Dim PrintDialog1 As New PrintDialog
    PrintDialog1.Document = Me.PrintDocument1
    PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController

    If PrintDialog1.ShowDialog = DialogResult.OK Then
      PrintDocument1.Print()
    End If
  End Sub

#End Region

#End Region

#Region "* FORM *"

#Region " * Form Load *"

  Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Puts a TransparentLabel over each action button, using images 1, 0 and 2 of ImageList2.
    btnImporta.Controls.Add(New TransparentLabel(ImageList2, 1))
    btnInvia.Controls.Add(New TransparentLabel(ImageList2, 0))
    btnFormatta.Controls.Add(New TransparentLabel(ImageList2, 2))

    TBP2.Controls.Add(Me.SMSlib1)
    SMSlib1.Dock = System.Windows.Forms.DockStyle.Fill

    ' Selecting tab 1 and then tab 0 visits the second page once and leaves the first page showing
    ' at startup.
    TBC1.SelectedIndex = 1
    TBC1.SelectedIndex = 0

    ' PrintDocument margins are in hundredths of an inch, so 50 gives half an inch on every side.
    PrintDocument1.DefaultPageSettings.Margins.Top = 50
    PrintDocument1.DefaultPageSettings.Margins.Left = 50
    PrintDocument1.DefaultPageSettings.Margins.Right = 50
    PrintDocument1.DefaultPageSettings.Margins.Bottom = 50

    If File.Exists(Application.StartupPath & "\Language.dat") Then
      Dim myStream As Stream
      Dim InfoTXT As String
      myStream = File.Open(Application.StartupPath & "\Language.dat", FileMode.Open, FileAccess.Read, FileShare.None)
      Dim myReader As StreamReader = New StreamReader(myStream)
      InfoTXT = myReader.ReadToEnd
      myReader.Close()
      ' The four checks all run in order. If the file holds more than one name, the last match
      ' wins (Français over Deutsch, and so on). The "Lingua= " prefix written on close doesn't
      ' matter, because InStr only looks for the name.
      If InStr(InfoTXT, "English") <> 0 Then English()
      If InStr(InfoTXT, "Italiano") <> 0 Then Italiano()
      If InStr(InfoTXT, "Deutsch") <> 0 Then Deutsch()
      If InStr(InfoTXT, "Français") <> 0 Then Français()

    Else
      ' With no Language.dat, the interface starts in German.
      Deutsch()
    End If

    ' The form starts in the disconnected state before any file from the command line is loaded.
    mnuDisconnetti_Click(sender, e)
    Try
      Dim arg As String
      arg = Command()
      If arg <> "" Then
        ' The quotes around a path passed on the command line are removed, so a quoted path with
        ' spaces opens.
        OpenFileDialog1.FileName = arg.Replace("""", "")
        Dim myStream As Stream
        Dim InfoTXT As String
        Try
          myStream = File.Open(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read, FileShare.None)
          Dim myReader As StreamReader = New StreamReader(myStream)
          InfoTXT = myReader.ReadToEnd.Replace(vbCrLf, ";")
          myReader.Close()
          Dim info() As String = Split(InfoTXT, ";")
          Aprifile(info)
        Catch Ex As Exception
          MsgBox(Ex.Message, MsgBoxStyle.Exclamation)
        End Try
      End If
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Exclamation)
    End Try
  End Sub

#End Region

#Region " * Form Close *"

  Private Sub FrmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    ' The port is disconnected before the language is saved.
    Disconnetti()
    Dim myStream As Stream
    ' FileMode.Create truncates the file. It is rewritten with one "Lingua= name" line for each
    ' checked language menu.
    myStream = File.Open(Application.StartupPath & "\Language.dat", FileMode.Create, FileAccess.ReadWrite, FileShare.None)
    Dim myWriter As StreamWriter = New StreamWriter(myStream)

    If Me.mnuEnglish.Checked = True Then
      myWriter.Write("Lingua= " + "English" + vbCrLf)
    End If
    If Me.mnuItaliano.Checked = True Then
      myWriter.Write("Lingua= " + "Italiano" + vbCrLf)
    End If
    If Me.mnuDeutsch.Checked = True Then
      myWriter.Write("Lingua= " + "Deutsch" + vbCrLf)
    End If
    If Me.mnuFrançais.Checked = True Then
      myWriter.Write("Lingua= " + "Français" + vbCrLf)
    End If

    ' After the writer closes, End stops the whole program at once, so nothing after the closing
    ' runs.
    myWriter.Close()
    End
  End Sub

#End Region

#Region " * Gestione della Backdoor *"

  ''' <summary>
  ''' Key presses on the form, both tab pages, the tab control and the status bar all come here.
  ''' Typing "|" shows the hidden menu item and its separator, and nothing in this file hides them
  ''' again.
  ''' </summary>
  Private Sub TBC1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress, TBP1.KeyPress, TBP2.KeyPress, TBC1.KeyPress, SB1.KeyPress

    If e.KeyChar = "|"c Then
      MsgBox("Terminal is been activated!", MsgBoxStyle.Information, "Backdoor -")
      mnuElettro.Visible = True
      mnuSeparator03.Visible = True
    End If

  End Sub

#End Region

#End Region

#Region "* RS232 *"

#Region "Routines rs232 "

  Private Sub RS232_CommEvent(ByVal source As DorbeTia.MaxRS232, ByVal Mask As DorbeTia.MaxRS232.EventMasks) Handles RS232.CommEvent

    ' Only the RxChar mask is handled. Incoming text is appended to Tdata only while it is
    ' visible, and is otherwise not shown anywhere here.
    Select Case Mask
      Case DorbeTia.MaxRS232.EventMasks.RxChar
        If Tdata.Visible = True Then
          Tdata.AppendText(RS232.InputStreamString)
        End If
    End Select
  End Sub

#End Region

#Region "----------------------  timer Progress bar"

  Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
    'barra
    Try

      ' After the bar reaches Maximum, the next tick resets it to 0, so during a connect it keeps
      ' cycling.
      If ProgressBar1.Value < ProgressBar1.Maximum Then
        'Automatic progress bar incrementing.
        If _Formatta.IsAlive Then
          ProgressBar1.Maximum = MemStorageSMS + 1
          ' The value is the number in the first "AT+CMGD=" command in the port buffer. For
          ' example "AT+CMGD=7" CR gives 7 out of a Maximum of MemStorageSMS + 1. If the marker is
          ' missing, Split returns one element, index 1 throws, and the empty Catch leaves the bar
          ' as it was.
          ProgressBar1.Value = Split(Split(RS232.Buffer.Text, "AT+CMGD=")(1), vbCr)(0)
        ElseIf _Connetti.IsAlive Then
          ProgressBar1.Increment(1)
        End If


      Else
        ProgressBar1.Value = 0
      End If
    Catch ex As Exception

    End Try

  End Sub

#End Region

#Region "Reset periodico bug da interrompere con grafica"

  Private Sub Timer2_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer2.Elapsed
    ' a priori diamo per scontato che se non siamo connessi alla seriale l'utente non è interessato
    ' ad avere informazioni

    If RS232.IsOpen Then
      ' The signal query is skipped while the terminal is open, so it doesn't mix its output with
      ' what the user is typing.
      If RS232.Terminal.Visible = False Then

        'solo se siamo connessi
        'routine che impediscono di svolgere altra attività finchè non si è concluso il processo
        'attuale
        If _Formatta.IsAlive Then Exit Sub

        If _Invia.IsAlive Then Exit Sub
        ' 3 campo  ADC Campo
        '(campo)------
        '+CSQ: 31,99
        'OK
        '-----
        If _Connetti.IsAlive Then Exit Sub
        If _Importa.IsAlive Then Exit Sub
        If _Campo.IsAlive Then Exit Sub
        ' This runs only if none of the worker threads is alive, so the port isn't shared. A new
        ' thread starts on each qualifying tick.
        _Campo = New Thread(AddressOf Campo)
        _Campo.Name = "Ricerca campo"
        '   mettere a bassa priorità
        _Campo.Priority = ThreadPriority.Lowest
        _Campo.Start()

      End If
    End If
    ' else do nothing
  End Sub

#End Region

#Region " * Handling dell'SMS *"

#Region " * Numero dello Staff "

  Private Sub CB01_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB01.CheckedChanged

    ' CB01 and CB02 work like radio buttons. Checking one unchecks the other, and unchecking one
    ' while the other is off checks it again, so one of them stays checked. When CB02 is checked,
    ' CB01's handler runs inside it and enables the controls, then CB02's own lines disable them
    ' again. This order leaves them disabled.
    If CB01.Checked = True Then CB02.Checked = False
    If CB02.Checked = False Then CB01.Checked = True

    ' When CB01 is checked, CB02's handler runs first (it clears TxMaster and checks CB04), and
    ' then these lines enable the controls. The result is an empty, enabled master field with CB04
    ' selected.
    TxMaster.Enabled = True
    CB03.Enabled = True
    CB04.Enabled = True
    LB02.Enabled = True

  End Sub

  Private Sub CB02_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB02.CheckedChanged

    If CB02.Checked = True Then CB01.Checked = False
    If CB01.Checked = False Then CB02.Checked = True

    TxMaster.Clear()
    TxMaster.Enabled = False
    CB03.Enabled = False
    ' In CB02 mode CB04 is forced on and locked, so CB03 can't be chosen.
    CB04.Checked = True
    CB04.Enabled = False
    LB02.Enabled = False
  End Sub

  Private Sub CB03_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB03.CheckedChanged
    ' CB03 and CB04 follow the same one-checked rule as CB01 and CB02.
    If CB03.Checked = True Then CB04.Checked = False
    If CB04.Checked = False Then CB03.Checked = True

  End Sub

  Private Sub CB04_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB04.CheckedChanged
    If CB04.Checked = True Then CB03.Checked = False
    If CB03.Checked = False Then CB04.Checked = True

  End Sub

#End Region

#Region "Pulsanti dell'SMS "

  Private Sub btnFormatta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFormatta.Click

    If RS232.IsOpen = True Then
      ' Prevengo problemi di formattazione con una finestra di conferma.
      Dim Ris As MsgBoxResult = MsgBox(lng.GetString("M033"), MsgBoxStyle.YesNo, lng.GetString("M008"))

      If Ris = MsgBoxResult.Yes Then
        'Stay on and wait.
        If _Connetti.IsAlive Then Exit Sub
        If _Formatta.IsAlive = False Then
          ' Timer1 is started before the thread so the bar can follow the erase commands from the
          ' first tick.
          Timer1.Start()
          Finestre(False)
          _Formatta = New Thread(AddressOf Formatta)
          _Formatta.Name = "Formatta"
          _Formatta.Start()
        End If
      End If

    End If
  End Sub

  Private Sub btnInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInvia.Click

    ' The password must be exactly four characters. The tip shows "1234" as an example.
    If Txpw.TextLength <> 4 Then
      DorbeTia.ETip.ShowEditTip(Txpw, lng.GetString("M008"), lng.GetString("M034") + vbCrLf + lng.GetString("M035") + "1234", DorbeTia.ETip.BallonTipIcons.Info, MsgBoxStyle.Information)
      Exit Sub
    End If

    ' A master number is required only when CB01 is selected. In CB02 mode the field is disabled
    ' and may stay empty.
    If CB01.Checked = True AndAlso TxMaster.TextLength = 0 Then
      DorbeTia.ETip.ShowEditTip(TxMaster, lng.GetString("M008"), lng.GetString("M044") + vbCrLf + lng.GetString("M045") + "+39347123456", DorbeTia.ETip.BallonTipIcons.Info, MsgBoxStyle.Information)
      Exit Sub
    End If

    If ControlloIngressi() = False Then
      Exit Sub
    End If

    'Routine che impediscono di svolgere altra attività finchè non si è concluso il processo
    'attuale
    If _Connetti.IsAlive Then Exit Sub
    If _Formatta.IsAlive Then Exit Sub

    If RS232.IsOpen = True Then
      If _Invia.IsAlive = False Then
        Finestre(False)
        _Invia = New Thread(AddressOf Invia)
        _Invia.Name = "Invia"
        _Invia.Start()
      End If
    End If

  End Sub


  Private Sub btnImporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImporta.Click

    Dim Ris As MsgBoxResult = MsgBox(lng.GetString("M036") + vbCrLf + lng.GetString("M037"), MsgBoxStyle.YesNo, lng.GetString("M008"))

    If Ris = MsgBoxResult.Yes Then

      ' The fields are reset and CB02/CB04 are selected before the busy checks. So they are
      ' cleared even when the import then doesn't start.
      Txpw.Clear()
      TxMaster.Clear()
      CB02.CheckState = CheckState.Checked
      CB04.CheckState = CheckState.Checked
      SMSlib1.Cancella()
      'Routine che impediscono di svolgere altra attività finchè non si è concluso il processo
      'attuale
      If _Connetti.IsAlive Then Exit Sub
      If _Formatta.IsAlive Then Exit Sub
      ' A running signal query is aborted so the import can use the port. Timer2 won't start a new
      ' one while _Importa is alive.
      If _Campo.IsAlive Then _Campo.Abort()
      'stay on and wait
      If RS232.IsOpen = True Then
        If _Importa.IsAlive = False Then
          Finestre(False)
          _Importa = New Thread(AddressOf Importa)
          _Importa.Name = "Importa"
          _Importa.Start()
        End If
      End If
    End If

  End Sub

#End Region

#Region " Screen controller "


  Private Sub Txpw_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txpw.KeyPress

    ' Digits and control keys such as Backspace are accepted. Any other key is blocked only while
    ' fewer than 4 characters are present.
    If Char.IsNumber(e.KeyChar) Then
      e.Handled = False  ' Numbers are OK.

    ElseIf Char.IsControl(e.KeyChar) Then
      e.Handled = False  ' Backspace key is OK.

    Else

      If Txpw.TextLength < 4 Then
        e.Handled = True
        DorbeTia.ETip.ShowEditTip(Txpw, lng.GetString("M008"), lng.GetString("M034") + vbCrLf + lng.GetString("M035") + "1234", DorbeTia.ETip.BallonTipIcons.Info, MsgBoxStyle.Information)
      End If
    End If

  End Sub

  Private Sub TxMaster_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxMaster.KeyPress
    ' sender is typed Object, so TextLength and Text are resolved late-bound at run time. On an
    ' empty box only "+" is accepted. Any other key, Backspace included, is blocked and shows the
    ' tip.
    If sender.TextLength = 0 Then
      If e.KeyChar.ToString.StartsWith("+") Then e.Handled = False Else e.Handled = True
      If e.Handled = True Then DorbeTia.ETip.ShowEditTip(sender, lng.GetString("M008"), lng.GetString("M044") + vbCrLf + lng.GetString("M035") + " +39347123456", DorbeTia.ETip.BallonTipIcons.Info, MsgBoxStyle.Information)
    End If
    ' Once the text begins with "+", only digits and control keys are accepted. On the keystroke
    ' that types the "+", the text is still empty, so this block is skipped.
    If sender.text.StartsWith("+") Then
      If Char.IsNumber(e.KeyChar) Then
        e.Handled = False  ' Numbers are OK.

      ElseIf Char.IsControl(e.KeyChar) Then
        e.Handled = False  ' Backspace key is OK.

      Else
        e.Handled = True
        DorbeTia.ETip.ShowEditTip(sender, lng.GetString("M008"), lng.GetString("M044") + vbCrLf + lng.GetString("M035") + " +39347123456", DorbeTia.ETip.BallonTipIcons.Info, MsgBoxStyle.Information)
      End If

    End If
  End Sub

  Private Sub Txpw_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txpw.TextChanged

    ' Exactly four characters enable preview, print and save. Any other length disables all three.
    If Txpw.TextLength = 4 Then
      mnuAnteprima.Enabled = True
      mnuStampa.Enabled = True
      mnuSalva.Enabled = True
    Else
      mnuAnteprima.Enabled = False
      mnuStampa.Enabled = False
      mnuSalva.Enabled = False
    End If

    Dim letter As Char
    Dim x As System.CharEnumerator = Txpw.Text.GetEnumerator

    While x.MoveNext
      letter = x.Current
      ' Any non-digit, for example from pasting "12a4", clears the box. The clear triggers this
      ' handler again with empty text, which disables the menus.
      If Not Char.IsNumber(letter) Then
        Txpw.Clear()
      End If
    End While


  End Sub

  Private Sub TxMaster_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxMaster.TextChanged
    ' The length check runs only while the field is enabled. Three characters, such as "+39",
    ' enable preview and print, but save is left to the password rule.
    If TxMaster.Enabled Then
      If TxMaster.TextLength > 2 Then
        mnuAnteprima.Enabled = True
        mnuStampa.Enabled = True
      Else
        mnuAnteprima.Enabled = False
        mnuStampa.Enabled = False
      End If
    End If

    ' Text must be "+" followed only by digits. "+39a" or "39" is cleared.
    If TxMaster.Text.StartsWith("+") Then

      Dim letter As Char
      Dim x As System.CharEnumerator = TxMaster.Text.TrimStart("+"c).GetEnumerator

      While x.MoveNext
        letter = x.Current
        If Not Char.IsNumber(letter) Then
          TxMaster.Clear()
        End If
      End While
    Else
      TxMaster.Clear()
    End If
  End Sub

  Private Sub TxMaster_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxMaster.EnabledChanged
    ' While the field is disabled (CB02 mode), preview and print stay enabled whatever its length.
    ' While it is enabled, they need at least 3 characters, matching the rule in
    ' TxMaster_TextChanged.
    If TxMaster.TextLength < 3 Then
      If TxMaster.Enabled = True Then
        mnuAnteprima.Enabled = False
        mnuStampa.Enabled = False
      Else
        mnuAnteprima.Enabled = True
        mnuStampa.Enabled = True
      End If

    Else
      mnuAnteprima.Enabled = True
      mnuStampa.Enabled = True
    End If
  End Sub

  Private Sub Tdata_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tdata.TextChanged

    Tdata.Text.Replace(ControlChars.Back, ControlChars.NullChar)
    Tdata.Text.Replace(vbCr & vbCr & vbLf, vbCrLf)

    ' Above 10000 characters the terminal text is cleared completely, not trimmed.
    If Tdata.TextLength > 10000 Then Tdata.Clear()
  End Sub

#End Region
#End Region

#End Region

End Class
