Imports System.Drawing.Printing
Imports DorbeTia
Imports SMSB26SW

''' <summary>DorbeTia's dialogs, menus and status bar as their callers use them.</summary>
<Collection("Program")>
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for every test and runs tests of the Program
    ''' collection one at a time. So each test gets these fields anew, including its own SIM from
    ''' NewSim.
    ''' </summary>
    Private ReadOnly W As FrmMain = Window()
    Private ReadOnly Sim As String = NewSim()
    Private ReadOnly SettingsFile As String = Path.Combine(Folder, "Settings.ini")

    ''' <summary>
    ''' Each test starts with the modem on its own SIM, and Dispose stops the modem after every
    ''' test, including tests that start it again themselves.
    ''' </summary>
    Public Sub New()
        StartModem(Sim)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopModem()
    End Sub

    ''' <summary>An Engine in English with its port opened from Settings.ini.</summary>
    Private Shared Function OpenEngine() As Engine
        WriteSettings()
        Dim modem As New Engine
        ' English is chosen so that the PIN dialog's texts asserted below, such as "Attempts left:
        ' 3", "SIM blocked" and "New PIN code", are in English.
        modem.Lingua = Engine.language.UK
        Assert.True(modem.ApriCOM())
        Return modem
    End Function

    Private Function OpenPortDialog() As FrmCOM
        ' The menu is clicked only while mnuCOM is enabled and the main window's RS232 port is
        ' closed.
        WaitUntil(Function() OnUi(W, Function() Control(Of MenuItem)("mnuCOM").Enabled) AndAlso Not Control(Of Engine)("RS232").IsOpen, 30,
                  Function() "mnuCOM enabled " & OnUi(W, Function() Control(Of MenuItem)("mnuCOM").Enabled) & ", port open " & Control(Of Engine)("RS232").IsOpen)
        Click("mnuCOM")
        Dim dialog As FrmCOM = WaitForm(Of FrmCOM)()
        ' The combo boxes are filled after the dialog shows, so callers get the dialog only once
        ' COM3 is listed and a baud rate is selected.
        WaitUntil(Function() OnUi(dialog, Function() Member(Of ComboBox)(dialog, "CBcom").Items.Contains("COM3") AndAlso Member(Of ComboBox)(dialog, "CBbaudrate").SelectedItem IsNot Nothing))
        Return dialog
    End Function

    <Fact>
    Public Sub SerialPortDialogListsThePortsThatOpenAndKeepsWhatApplyWrites()
        ' Removing Settings.ini makes the later asserts see only what this test's Apply and OK
        ' clicks wrote.
        File.Delete(SettingsFile)
        ' The port scan's worker fills the dialog only through the dialog's own thread.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True
        Dim dialog As FrmCOM = OpenPortDialog()
        ' The setting is static and would stay on for every later test in the process, so it is
        ' turned off once the scan has filled the dialog.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' The list must hold COM3 and nothing else, which is what the test's name requires: only
        ' ports that open are listed.
        Assert.Equal(New Object() {"COM3"}, OnUi(dialog, Function() Member(Of ComboBox)(dialog, "CBcom").Items.Cast(Of Object).ToArray))
        OnUi(dialog, Sub()
                         Member(Of ComboBox)(dialog, "CBbaudrate").SelectedItem = "19200"
                         Member(Of Button)(dialog, "BtnApplica").PerformClick()
                     End Sub)
        ' Apply writes Port and Baudrate as consecutive "key = value" lines ending in CRLF.
        Assert.Contains("Port = COM3" & vbCrLf & "Baudrate = 19200" & vbCrLf, File.ReadAllText(SettingsFile))
        OnUi(dialog, Sub() Member(Of Button)(dialog, "BtnRipristina").PerformClick())
        ' Restore puts 9600 back in the dialog but leaves the file at 19200, so it changes only
        ' what the dialog shows.
        Assert.Equal("9600", OnUi(dialog, Function() Member(Of ComboBox)(dialog, "CBbaudrate").SelectedItem))
        Assert.Contains("Baudrate = 19200", File.ReadAllText(SettingsFile))
        OnUi(dialog, Sub() Member(Of Button)(dialog, "BtnAnnulla").PerformClick())
        ' The menu is clicked again only once the dialog's modal loop has ended.
        WaitUntil(Function() Not dialog.Visible AndAlso Not dialog.Modal, 10)

        dialog = OpenPortDialog()
        ' The reopened dialog reads 19200 from the file that Apply wrote, even though the first
        ' dialog was cancelled.
        Assert.Equal("19200", OnUi(dialog, Function() Member(Of ComboBox)(dialog, "CBbaudrate").SelectedItem))
        OnUi(dialog, Sub()
                         Member(Of ComboBox)(dialog, "CBbaudrate").SelectedItem = "9600"
                         Member(Of Button)(dialog, "BtnOK").PerformClick()
                     End Sub)
        WaitUntil(Function() Not dialog.Visible, 10)
        ' OK writes the file just as Apply does.
        Assert.Contains("Baudrate = 9600", File.ReadAllText(SettingsFile))
    End Sub

    <Fact>
    Public Sub DialogsFollowTheProgramSLanguage()
        Dim engine As Engine = Control(Of Engine)("RS232")
        For Each l In {New With {.Item = "mnuEnglish", .Cancel = "Cancel", .Copy = "Copy"},
                       New With {.Item = "mnuItaliano", .Cancel = "Annulla", .Copy = "Copia"},
                       New With {.Item = "mnuFrançais", .Cancel = "Annuler", .Copy = "Copier"},
                       New With {.Item = "mnuDeutsch", .Cancel = "Abbrechen", .Copy = "Kopieren"}}
            Click(l.Item)
            ' The dialog is opened only after the menu item shows as checked, that is, once the
            ' language has been applied.
            WaitUntil(Function() Control(Of MenuItem)(l.Item).Checked, 10)
            Dim dialog As FrmCOM = OpenPortDialog()
            Assert.Equal(l.Cancel, OnUi(dialog, Function() Member(Of Button)(dialog, "BtnAnnulla").Text))
            OnUi(dialog, Sub() Member(Of Button)(dialog, "BtnAnnulla").PerformClick())
            WaitUntil(Function() Not dialog.Visible, 10)
            ' ShowDialog blocks until the form closes, so it is started on the window's thread
            ' through Later, and the test waits for the form instead.
            Later(W, Sub() engine.Terminal.ShowDialog())
            Dim terminal As FrmTerminal = WaitForm(Of FrmTerminal)()
            Assert.Equal(l.Copy, OnUi(terminal, Function() Member(Of MenuItem)(terminal, "mnuCopia").Text))
            OnUi(terminal, Sub() terminal.Close())
            WaitUntil(Function() Not terminal.Visible, 10)
        Next
    End Sub

    <Fact>
    Public Sub PinDialogRetriesAWrongPinThenTakesTheRightOne()
        ' Started again, this time with the SIM asking for its PIN.
        StartModem(Sim, Pin:=True)
        Dim modem As Engine = OpenEngine()
        ' PIN() is handed to Aside, and accepted gives PIN()'s Boolean result at the end of the
        ' test, after the dialog has been answered.
        Dim accepted As Func(Of Boolean) = EngineTests.Aside(Function() modem.PIN())
        Dim dialog As FrmPIN = WaitForm(Of FrmPIN)()
        WaitUntil(Function() OnUi(dialog, Function() Member(Of TextBox)(dialog, "tentativi").Text) = "Attempts left: 3")
        ' While the wrong PIN is retried, the dialog's workers change it only on its own thread:
        ' Mono's controls crash otherwise, and with this check they throw at once.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True
        OnUi(dialog, Sub()
                         Member(Of TextBox)(dialog, "PIN").Text = "0000"
                         Member(Of Button)(dialog, "Button1").PerformClick()
                     End Sub)
        ' OK stays disabled until the SIM's state has been read again.
        WaitUntil(Function() OnUi(dialog, Function() Member(Of TextBox)(dialog, "info").Text = "ERROR!" AndAlso Not Member(Of Button)(dialog, "Button1").Enabled), 20)
        ' One wrong PIN lowers the count from 3 to 2.
        WaitUntil(Function() OnUi(dialog, Function() Member(Of TextBox)(dialog, "tentativi").Text) = "Attempts left: 2")
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        OnUi(dialog, Sub()
                         Member(Of TextBox)(dialog, "PIN").Text = "1234"
                         Member(Of Button)(dialog, "Button1").PerformClick()
                     End Sub)
        WaitUntil(Function() OnUi(dialog, Function() Member(Of TextBox)(dialog, "info").Text).StartsWith("OK!"))
        Assert.True(accepted())
        ' Besides the dialog's OK and PIN()'s True, the SIM's stored lock setting must read 0,
        ' taken from the second field of its first PinLock record.
        Assert.Equal("0", SimRecords(Sim, "PinLock")(0)(1))
        modem.Close()
    End Sub

    <Fact>
    Public Sub ABlockedSimAsksForThePukAndANewPin()
        ' A SIM with its lock on and no PIN attempts left, which must come up blocked and ask for
        ' the PUK.
        StartModem(NewSim("PinAttempts" & vbTab & "0", "PinLock" & vbTab & "1"))
        Dim modem As Engine = OpenEngine()
        Dim accepted As Func(Of Boolean) = EngineTests.Aside(Function() modem.PIN())
        Dim dialog As FrmPIN = WaitForm(Of FrmPIN)()
        WaitUntil(Function() OnUi(dialog, Function() Member(Of TextBox)(dialog, "PUK").Enabled AndAlso Member(Of TextBox)(dialog, "info").Text = "SIM blocked"))
        ' In the blocked case the PIN box's group is captioned for the new PIN.
        Assert.Equal("New PIN code", OnUi(dialog, Function() Member(Of GroupBox)(dialog, "GroupBox1").Text))
        OnUi(dialog, Sub()
                         Member(Of TextBox)(dialog, "PUK").Text = "12345678"
                         Member(Of TextBox)(dialog, "PIN").Text = "4321"
                         Member(Of Button)(dialog, "Button1").PerformClick()
                     End Sub)
        Assert.True(accepted())
        ' AT+CLCK succeeds only with the SIM's current PIN, so a True here proves that 4321
        ' replaced the old PIN.
        Assert.True(modem.AT("AT+CLCK=""SC"",1,""4321"""))
        modem.Close()
    End Sub

    Private Shared Function Screen(ByVal t As FrmTerminal) As TextBox
        Return Member(Of TextBox)(t, "Terminal")
    End Function

    ''' <summary>Shows the terminal as FrmMain does, on the window's thread.</summary>
    Private Function ShowTerminal(ByVal Modem As Engine) As FrmTerminal
        Later(W, Sub() Modem.Terminal.ShowDialog())
        Return WaitForm(Of FrmTerminal)()
    End Function

    ''' <summary>Clicks Item and ends the common dialog it shows with OK, by its OK button where it names one.</summary>
    Private Sub ClickAndAccept(ByVal Terminal As FrmTerminal, ByVal Item As MenuItem, ByVal Title As String)
        Later(Terminal, Sub() Item.PerformClick())
        ' The common dialog is found by its form's type name and its title, since the test holds
        ' no reference to it.
        Dim dialog As Form = WaitForm(Function(f) f.GetType.Name = "DialogForm" AndAlso f.Text.Contains(Title))
        If dialog.AcceptButton Is Nothing Then Close(dialog, DialogResult.OK) Else OnUi(dialog, Sub() dialog.AcceptButton.PerformClick())
    End Sub

    <Fact>
    Public Sub TerminalMenusWork()
        Dim modem As Engine = OpenEngine()
        Dim t As FrmTerminal = ShowTerminal(modem)
        ' Typed key by key and ending with CR, as a user would type it.
        For Each key As Char In "ATI" & vbCr
            TypeKey(Screen(t), key)
        Next
        WaitUntil(Function() OnUi(t, Function() Screen(t).Text).EndsWith("OK" & vbCrLf), 10)
        ' The user clicks into the box before the context menu opens (Mono's SelectAll selects
        ' nothing while the caret stands on an empty last line).
        OnUi(t, Sub() Screen(t).Select(0, 0))
        OnUi(t, Sub() Member(Of MenuItem)(t, "mnuSelTutto").PerformClick())
        ' Select All must select the whole screen.
        Assert.Equal(OnUi(t, Function() Screen(t).Text), OnUi(t, Function() Screen(t).SelectedText))
        OnUi(t, Sub() Screen(t).Select(0, 3))
        OnUi(t, Sub() Member(Of MenuItem)(t, "mnuCopia").PerformClick())
        ' Copy must put the three selected characters on the clipboard, which is read on the
        ' terminal's thread.
        WaitUntil(Function() OnUi(t, Function() Clipboard.GetText()) = "ATI", 10)
        OnUi(t, Sub() Screen(t).Clear())
        OnUi(t, Sub() Member(Of MenuItem)(t, "mnuIncolla").PerformClick())
        TypeKey(Screen(t), ControlChars.Cr)
        ' Pasting ATI and pressing Enter sends the command again, and the screen must start with
        ' it, followed by the model from the modem's answer.
        WaitUntil(Function() OnUi(t, Function() Screen(t).Text).StartsWith("ATI" & vbCrLf & "TC35i"), 10)
        ' A new name for each run, so a file left over from an earlier run cannot satisfy the wait
        ' for the file to exist.
        Dim file As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".txt")
        Later(t, Sub() Member(Of MenuItem)(t, "mnuSalva").PerformClick())
        ChooseFile(Member(Of FileDialog)(t, "dlgSalva"), file)
        ' The terminal writes the file once its dialog has closed.
        WaitUntil(Function() IO.File.Exists(file), 10)
        Assert.Contains("TC35i", IO.File.ReadAllText(file))
        OnUi(t, Sub() Member(Of MenuItem)(t, "mnuNuovo").PerformClick())
        Assert.Equal("", OnUi(t, Function() Screen(t).Text))

        ClickAndAccept(t, Member(Of MenuItem)(t, "mnuFont"), "Font")
        ClickAndAccept(t, Member(Of MenuItem)(t, "mnuColor"), "Color")
        ClickAndAccept(t, Member(Of MenuItem)(t, "mnuSfondo"), "Color")
        ClickAndAccept(t, Member(Of MenuItem)(t, "mnuPagina"), "Page")
        Dim pages As Integer
        Dim count As PrintPageEventHandler = Sub(s, e) pages += 1
        AddHandler Member(Of PrintDocument)(t, "PrintDocument1").PrintPage, count
        ' 120 lines make the text run past one page, so the count, raised on every PrintPage, must
        ' reach 2.
        OnUi(t, Sub() Screen(t).Text = String.Join(vbCrLf, Enumerable.Repeat("AT+CSQ", 120)))
        ' The list of printed jobs is taken before printing, so the new job can be told apart from
        ' earlier ones.
        Dim before() As String = Printed()
        ClickAndAccept(t, Member(Of MenuItem)(t, "mnuStampa"), "Print")
        WaitUntil(Function() pages >= 2, 20)
        Assert.Contains("AT+CSQ", PrintedText(before))
        pages = 0
        Later(t, Sub() Member(Of MenuItem)(t, "mnuAnteprima").PerformClick())
        Dim preview As Form = WaitForm(Function(f) TypeOf f Is PrintPreviewDialog)
        WaitUntil(Function() pages >= 2, 20)
        Close(preview)
        ' The preview also raises PrintPage, but after a pause that gives any stray job time to
        ' appear, only the one Print job may be new.
        Thread.Sleep(5000)
        Assert.Equal(1, Printed().Except(before).Count)

        OnUi(t, Sub() Screen(t).Clear())
        For Each key As Char In "AT+CMGW=+39340" & vbCr
            TypeKey(Screen(t), key)
        Next
        WaitUntil(Function() OnUi(t, Function() Screen(t).Text).Contains("> "), 10)
        OnUi(t, Sub() t.Close())
        WaitUntil(Function() Not t.Visible, 10)
        Assert.True(modem.AT("AT"), "closing the terminal sends ESC, which ends the SMS prompt")
        ' ESC, unlike Ctrl-Z, stores nothing, so the SIM must keep no SMS record.
        Assert.Empty(SimRecords(Sim, "Sms"))
        modem.Close()
    End Sub

    <Fact>
    Public Sub MenuItemsAreMeasuredAndDrawnWithTheirImages()
        ' Both methods are protected, so they are called by reflection, and on the window's
        ' thread.
        Dim measure As Reflection.MethodInfo = GetType(MenuItem).GetMethod("OnMeasureItem", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim draw As Reflection.MethodInfo = GetType(MenuItem).GetMethod("OnDrawItem", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Using page As New Bitmap(200, 30), g As Graphics = Graphics.FromImage(page)
            Dim separator As New MeasureItemEventArgs(g, 0)
            Dim item As New MeasureItemEventArgs(g, 0)
            OnUi(W, Sub()
                        measure.Invoke(Control(Of MenuItem)("mnuSeparator01"), New Object() {separator})
                        measure.Invoke(Control(Of MenuItem)("mnuApri"), New Object() {item})
                    End Sub)
            ' A separator must measure shorter than an item with text and image.
            Assert.True(separator.ItemHeight < item.ItemHeight)
            Assert.True(item.ItemWidth > 24)

            Dim pixels As Func(Of String, DrawItemState, HashSet(Of Integer)) =
                Function(name, state)
                    ' Every draw paints into the same 200 by 30 bitmap, and the set collects each
                    ' distinct colour in it.
                    OnUi(W, Sub() draw.Invoke(Control(Of MenuItem)(name), New Object() {New DrawItemEventArgs(g, SystemInformation.MenuFont, New Rectangle(0, 0, 200, 30), 0, state)}))
                    Return New HashSet(Of Integer)(From x In Enumerable.Range(0, 200) From y In Enumerable.Range(0, 30) Select page.GetPixel(x, y).ToArgb)
                End Function
            Assert.Contains(SystemColors.Highlight.ToArgb, pixels("mnuEsci", DrawItemState.Selected))
            Assert.Contains(Color.White.ToArgb, pixels("mnuEsci", DrawItemState.None))
            Assert.Contains(SystemColors.GrayText.ToArgb, pixels("mnuSalva", DrawItemState.None))
            ' A hidden item, such as the terminal's before "|" is typed, is drawn as nothing.
            g.Clear(Color.Black)
            ' After the clear, the hidden item must leave only black.
            Assert.Equal({Color.Black.ToArgb}, pixels("mnuElettro", DrawItemState.None))
        End Using
    End Sub

    <Fact>
    Public Sub StatusBarShowsItsProgressBarInThePanelItNames()
        Dim bar As ETStatusBar = Control(Of ETStatusBar)("SB1")
        OnUi(W, Sub() bar.Refresh())
        ' The widths of the panels before the one SetProgressBar names are summed, which gives
        ' that panel's left edge; Take(3) sums panels 0 to 2.
        Dim left As Integer = OnUi(W, Function() bar.Panels.Cast(Of StatusBarPanel).Take(bar.SetProgressBar).Sum(Function(p) p.Width))
        ' The bar must be visible and lie within panel 3, with up to 16 pixels allowed past the
        ' panel's right edge.
        WaitUntil(Function() OnUi(W, Function() bar.ProgressBar1.Visible AndAlso bar.ProgressBar1.Left >= left AndAlso bar.ProgressBar1.Right <= left + bar.Panels(3).Width + 16), 10)
        Assert.Equal(3, bar.SetProgressBar)
    End Sub

End Class
