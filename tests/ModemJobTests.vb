Imports DorbeTia
Imports SMSB26SW

''' <summary>FrmMain's modem jobs against the stand-in, as a user runs them.</summary>
<Collection("Program")>
Public Class ModemJobTests
    Implements IDisposable

    ''' <summary>
    ''' Engine is the form's own RS232 component, so IsOpen and Lingua show the connection that the
    ''' menus opened.
    ''' </summary>
    Private ReadOnly W As FrmMain = Window()
    Private ReadOnly Engine As Engine = Control(Of Engine)("RS232")

    ''' <summary>
    ''' The disconnect goes through the menu before the modem stops, so that the form's worker ends
    ''' with the port still answering.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Disconnect()
        StopModem()
    End Sub

    ''' <summary>Connection > Disconnect, waiting for its worker to end.</summary>
    Private Sub Disconnect()
        ' Each click makes a new _Disconnetti thread. Waiting for a thread other than the one from
        ' before, and no longer alive, makes sure it is this click's worker that has ended.
        Dim before As Thread = Member(Of Thread)(W, "_Disconnetti")
        Click("mnuDisconnetti")
        WaitUntil(Function()
                      Dim worker As Thread = Member(Of Thread)(W, "_Disconnetti")
                      Return worker IsNot before AndAlso Not worker.IsAlive
                  End Function)
    End Sub

    Private Function Message(ByVal Key As String) As String
        ' Expected texts come from the form's lng resources in the current language, so the
        ' assertions do not depend on which language is active.
        Return OnUi(W, Function() W.lng.GetString(Key))
    End Function

    ''' <summary>
    ''' A new SIM file is started with fresh settings, and its path is returned for SimRecords.
    ''' </summary>
    Private Function Sim(ByVal ParamArray Lines() As String) As String
        Dim file As String = NewSim(Lines)
        StartModem(file)
        WriteSettings()
        Return file
    End Function

    Private Sub Connect()
        Click("mnuConnetti")
        ' Connecting is done only when GB03 is enabled, SBP5 shows a signal and _Connetti has
        ' ended, within 60 seconds. The last argument joins the status panels, whether the
        ' settings file exists and the thread state into one string.
        WaitUntil(Function() OnUi(W, Function() Control(Of GroupBox)("GB03").Enabled AndAlso Control(Of StatusBarPanel)("SBP5").Text <> "") AndAlso Not Member(Of Thread)(W, "_Connetti").IsAlive, 60,
                  Function() Text("SBP1") & "|" & Text("SBP2") & "|" & Text("SBP5") & "|" & File.Exists(Path.Combine(Folder, "Settings.ini")) & "|" & Member(Of Thread)(W, "_Connetti").ThreadState.ToString)
    End Sub

    ''' <summary>Clicks a button of the first tab, showing the tab first as the user does.</summary>
    Private Sub Press(ByVal Button As String)
        ' The first tab is selected before the button is clicked, as a user would have to do.
        Later(W, Sub()
                     Control(Of TabControl)("TBC1").SelectedIndex = 0
                     Control(Of Button)(Button).PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub ConnectShowsTheModemInTheStatusBarAndDisconnectResetsIt()
        Sim("Operator" & vbTab & "Jobs Net", "Signal" & vbTab & "21", "IMEI" & vbTab & "353012345678901", "NameLength" & vbTab & "12")
        ' The text is set before connecting, so that the NameLength of 12 can be seen to cut it
        ' down.
        OnUi(W, Sub() Input(Of TextBox)("TI3TS21").Text = "A text longer than twelve")
        Connect()
        Assert.Equal(Message("M001") & "3 9600.n.8.1", Text("SBP1"))
        Assert.Equal("Jobs Net", Text("SBP2"))
        Assert.Equal("IMEI:353012345678901", Text("LB03"))
        Assert.Equal("21/31", Text("SBP5"))
        Assert.Equal(21, OnUi(W, Function() Control(Of ETStatusBar)("SB1").ProgressBar1.Value))
        Assert.Equal(12, Inputs.MaxTex)
        ' "A text longe" is the first 12 characters of the text typed in, and every slot box gets
        ' a MaxLength of 12.
        Assert.Equal("A text longe", OnUi(W, Function() Input(Of TextBox)("TI3TS21").Text))
        Assert.Equal(12, OnUi(W, Function() Input(Of TextBox)("TI1TS11").MaxLength))
        ' Clearing SBP5 by hand and seeing it return within 10 seconds shows that the signal is
        ' read again while connected.
        OnUi(W, Sub() Control(Of StatusBarPanel)("SBP5").Text = "")
        WaitUntil(Function() Text("SBP5") = "21/31", 10)

        Disconnect()
        ' After disconnecting, the first panel shows M005, the port is closed, the signal panel is
        ' empty and GB03 is disabled.
        Assert.Equal(Message("M005"), Text("SBP1"))
        Assert.False(Engine.IsOpen)
        Assert.Equal("", Text("SBP5"))
        Assert.False(OnUi(W, Function() Control(Of GroupBox)("GB03").Enabled))
    End Sub

    <Fact>
    Public Sub ConnectWithoutSettingsOpensThePortDialog()
        Sim()
        ' Without a settings file, Connect opens FrmCOM. The test waits until COM3 is preselected,
        ' and pressing OK writes it to the settings file before the connect goes on.
        File.Delete(Path.Combine(Folder, "Settings.ini"))
        Click("mnuConnetti")
        Dim dialog As FrmCOM = WaitForm(Of FrmCOM)()
        WaitUntil(Function() OnUi(dialog, Function() Member(Of ComboBox)(dialog, "CBcom").SelectedItem = "COM3"))
        OnUi(dialog, Sub() Member(Of Button)(dialog, "BtnOK").PerformClick())
        WaitUntil(Function() Not dialog.Visible, 10)
        Assert.Contains("Port = COM3", File.ReadAllText(Path.Combine(Folder, "Settings.ini")))
        Connect()
    End Sub

    <Fact>
    Public Sub AModemThatDoesNotAnswerGivesM047()
        StartSilentDevice()
        WriteSettings()
        Click("mnuConnetti")
        ' A device that never answers may take up to 90 seconds to give M047, after which the
        ' Connect menu is enabled again.
        Assert.Equal(Message("M047"), AnswerMessage(Seconds:=90))
        WaitUntil(Function() OnUi(W, Function() Control(Of MenuItem)("mnuConnetti").Enabled), 10)

        ' A SIM that gives no text length is asked three times, then the connect gives up.
        Sim("NameLength" & vbTab & "0")
        Click("mnuConnetti")
        ' The two messages come in one box, joined by a line break, and the port must be closed
        ' afterwards.
        Assert.Equal(Message("M013") & vbCrLf & Message("M014"), AnswerMessage(Seconds:=90))
        WaitUntil(Function() OnUi(W, Function() Control(Of MenuItem)("mnuCOM").Enabled) AndAlso Not Engine.IsOpen, 10)
    End Sub

    <Fact>
    Public Sub ConnectAsksForThePinWhenTheSimWantsIt()
        Dim file As String = NewSim("Operator" & vbTab & "Pin Net")
        StartModem(file, Pin:=True)
        WriteSettings()
        Click("mnuConnetti")
        Dim dialog As FrmPIN = WaitForm(Of FrmPIN)()
        ' The PIN is entered once the dialog has read the SIM's state.
        WaitUntil(Function() OnUi(dialog, Function() Member(Of TextBox)(dialog, "info").Text) = "SIM PIN")
        OnUi(dialog, Sub()
                         Member(Of TextBox)(dialog, "PIN").Text = "1234"
                         Member(Of Button)(dialog, "Button1").PerformClick()
                     End Sub)
        WaitUntil(Function() Text("SBP2") = "Pin Net", 60)
        Assert.Equal("0", SimRecords(file, "PinLock")(0)(1))
    End Sub

    <Fact>
    Public Sub SendWritesTheCheckedSlotsAndImportReadsThemBack()
        ' The SIM starts with an old entry in slot 40. After sending, only slots 1, 2, 21 and 66
        ' remain, so the old entry is gone.
        Dim file As String = Sim("Entry" & vbTab & "40" & vbTab & "+3900" & vbTab & "145" & vbTab & "old")
        Connect()
        Fill("2468", "+39347123456")
        Press("btnInvia")
        Assert.Equal(Message("M009"), AnswerMessage())
        Assert.Equal({"1;2468;129;1", "2;+39347123456;145;1", "21;+39333444555;145;Door open", "66;+39333000111;145;Power back"},
                     SimRecords(file, "Entry").Select(Function(f) String.Join(";", f.Skip(1))))

        Press("btnImporta")
        ' Import asks for confirmation first, answered Yes. Reading the SIM back may take up to
        ' 120 seconds.
        AnswerMessage(DialogResult.Yes)
        Assert.Equal(Message("M012"), AnswerMessage(Seconds:=120))
        Assert.Equal("2468", Text("Txpw"))
        AssertFilled()
    End Sub

    <Fact>
    Public Sub AFailedWriteStopsSend()
        ' With names limited to 5 characters, slots 1 and 2, whose name is "1", fit. Slot 21
        ' carries "Door open", 9 characters, so the send stops there and only two entries remain.
        Dim file As String = Sim("NameLength" & vbTab & "5")
        Connect()
        Fill("2468", "+39347123456")
        Press("btnInvia")
        ' The expected message comes from the engine's own resource table for its current
        ' language, not from the form's lng.
        Dim table As New Resources.ResourceManager("DorbeTia.Rsx" & Engine.Lingua.ToString, GetType(Engine).Assembly)
        Assert.Equal(table.GetString("M001"), AnswerMessage())
        WaitUntil(Function() OnUi(W, Function() Control(Of GroupBox)("GB03").Enabled), 10)
        Assert.Equal({"1", "2"}, SimRecords(file, "Entry").Select(Function(f) f(1)))
    End Sub

    <Fact>
    Public Sub ImportOfAnEmptySimGivesM011()
        Sim()
        Connect()
        Press("btnImporta")
        AnswerMessage(DialogResult.Yes)
        ' An empty SIM gives M011 and leaves the password empty.
        Assert.Equal(Message("M011"), AnswerMessage())
        Assert.Equal("", Text("Txpw"))
    End Sub

    <Fact>
    Public Sub AnImportThatCannotReadTheSimGivesM013()
        Sim("Entry" & vbTab & "11" & vbTab & "+3911" & vbTab & "145" & vbTab & "Door")
        Connect()
        Press("btnImporta")
        AnswerMessage(DialogResult.Yes)
        ' A SIM holding only slot 11 gives M013 and M014 in one box, and GB03 is enabled again
        ' afterwards.
        Assert.Equal(Message("M013") & vbCrLf & Message("M014"), AnswerMessage())
        WaitUntil(Function() OnUi(W, Function() Control(Of GroupBox)("GB03").Enabled), 10)
    End Sub

    <Fact>
    Public Sub FormatEmptiesThePhonebookAndTheSmsWithProgress()
        Dim file As String = Sim("SmsSize" & vbTab & "12", "Entry" & vbTab & "5" & vbTab & "+3911" & vbTab & "129" & vbTab & "x",
                                 "Sms" & vbTab & "3" & vbTab & "REC READ" & vbTab & "+3922" & vbTab & "26/01/02,10:00:00+00" & vbTab & "hi")
        Connect()
        Press("btnFormatta")
        AnswerMessage(DialogResult.Yes)
        ' The progress bar must rise above 2 before M007 appears, and the test waits for _Formatta
        ' to end before checking that both record kinds are empty.
        WaitUntil(Function() OnUi(W, Function() Control(Of ProgressBar)("ProgressBar1").Value) > 2, 30)
        Assert.Equal(Message("M007"), AnswerMessage())
        WaitUntil(Function() Not Member(Of Thread)(W, "_Formatta").IsAlive AndAlso OnUi(W, Function() Control(Of GroupBox)("GB03").Enabled), 20)
        Assert.Empty(SimRecords(file, "Entry"))
        Assert.Empty(SimRecords(file, "Sms"))
    End Sub

    <Fact>
    Public Sub ServiceCentreNumberIsShownAndSet()
        Dim file As String = Sim("SMSC" & vbTab & "+391112223")
        Connect()
        Click("mnuNum")
        Dim box As Form = WaitForm(Function(f) f.Controls.OfType(Of TextBox).Any AndAlso Not TypeOf f Is FrmMain)
        Assert.Contains("+391112223", String.Join(" ", box.Controls.OfType(Of Label).Select(Function(l) l.Text)))
        OnUi(box, Sub()
                      box.Controls.OfType(Of TextBox).First.Text = "+394445556"
                      box.AcceptButton.PerformClick()
                  End Sub)
        ' The number reaches the SIM after the box closes, so the record is polled rather than
        ' read once. The main window is re-enabled afterwards.
        WaitUntil(Function() SimRecords(file, "SMSC")(0)(1) = "+394445556", 20)
        WaitUntil(Function() OnUi(W, Function() W.Enabled), 10)
    End Sub

    <Fact>
    Public Sub TheTerminalTalksToTheModem()
        Sim()
        Connect()
        ' The bar reveals the terminal item first, since the item stays hidden until then.
        TypeKey(Control(Of TabControl)("TBC1"), "|"c)
        Click("mnuElettro")
        Dim t As FrmTerminal = WaitForm(Of FrmTerminal)()
        For Each key As Char In "AT+CSQ" & vbCr
            TypeKey(Member(Of TextBox)(t, "Terminal"), key)
        Next
        ' The command ends with a carriage return. The modem's reply then appears in the same box
        ' within 10 seconds.
        WaitUntil(Function() OnUi(t, Function() Member(Of TextBox)(t, "Terminal").Text).Contains("+CSQ: 18,99"), 10)
        OnUi(t, Sub() t.Close())
        WaitUntil(Function() Not t.Visible, 10)
    End Sub

End Class
