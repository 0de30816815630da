Imports System.Globalization
Imports DorbeTia

''' <summary>DorbeTia's Engine against the modem stand-in.</summary>
<Collection("Program")>
Public Class EngineTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own SIM file, and the same path is later passed to SimRecords to
    ''' read back what the engine wrote. The Signal, SmsSize and Entry lines set the values that the
    ''' assertions below expect: 23/31, ten SMS slots and one phonebook entry in slot 7.
    ''' </summary>
    Private ReadOnly Sim As String = NewSim("Operator" & vbTab & "Engine Net", "Signal" & vbTab & "23", "IMEI" & vbTab & "490154203237518", "SmsSize" & vbTab & "10",
                                            "Entry" & vbTab & "7" & vbTab & "+390011" & vbTab & "129" & vbTab & "Anna")
    Private ReadOnly Modem As New Engine

    ''' <summary>
    ''' The modem is started and the settings file written before any test calls ApriCOM, because
    ''' ApriCOM takes its port from that file (port 3 in the first test). Lingua is set to UK so
    ''' that the engine's messages are in English, as the text expected in
    ''' AFailedPhonebookWriteIsReported.
    ''' </summary>
    Public Sub New()
        StartModem(Sim)
        WriteSettings()
        Modem.Lingua = Engine.language.UK
    End Sub

    ''' <summary>
    ''' The engine's port is closed before the modem stops, after every test, so no test starts
    ''' while the previous one still holds the port.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Modem.Close()
        StopModem()
    End Sub

    ''' <summary>Runs Work on a thread of its own, for a call that shows a modal dialog.</summary>
    Public Shared Function Aside(Of T)(ByVal Work As Func(Of T)) As Func(Of T)
        Dim result As T
        Dim worker As New Thread(Sub() result = Work())
        ' A modal dialog needs a single-threaded apartment, so the worker is made STA before it
        ' starts.
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        ' The caller receives a function rather than the value, so it can work the dialog first.
        ' Join waits at most 60 seconds, and result is read only after Join has returned.
        Return Function()
                   Assert.True(worker.Join(60000), "the call did not return")
                   Return result
               End Function
    End Function

    <Fact>
    Public Sub ApriCOMOpensThePortOfSettingsAndAcceptsATC35i()
        Assert.True(Modem.ApriCOM())
        Assert.True(Modem.IsOpen)
        Assert.Equal(3, Modem.Port)
        ' Buffer keeps the modem's replies, so the model name read during ApriCOM can still be
        ' found there.
        Assert.Contains("TC35i", Modem.Buffer.Text)
    End Sub

    <Fact>
    Public Sub ApriCOMRefusesAnotherModemAndClosesThePort()
        ' Restarting the modem with a SIM whose Model line names a different modem must make
        ' ApriCOM fail and leave the port closed.
        StartModem(NewSim("Model" & vbTab & "MC35i"))
        Assert.False(Modem.ApriCOM())
        Assert.False(Modem.IsOpen)
    End Sub

    <Fact>
    Public Sub ApriCOMFailsWithoutSettingsAndDeletesSettingsThatCannotOpen()
        ' Two failures are checked in turn: no settings file at all, then a settings file naming
        ' COM9, which cannot be opened and which ApriCOM deletes.
        File.Delete(Path.Combine(Folder, "Settings.ini"))
        Assert.False(Modem.ApriCOM())
        WriteSettings("COM9")
        Assert.False(Modem.ApriCOM())
        Assert.False(File.Exists(Path.Combine(Folder, "Settings.ini")))
    End Sub

    <Fact>
    Public Sub ATWaitsForOKAndAnERRORUsesUpItsAttempts()
        Assert.True(Modem.ApriCOM())
        Assert.True(Modem.AT("AT+CSQ"))
        Assert.Contains("+CSQ: 23,99", Modem.Buffer.Text)
        ' An ERROR reply must end the call within 4 seconds rather than letting it wait out its
        ' attempts.
        Dim started As Date = Now
        Assert.False(Modem.AT("AT+NOSUCH", 5, 2, 50))
        Assert.True((Now - started).TotalSeconds < 4)
    End Sub

    <Fact>
    Public Sub ATGivesUpWhenNothingAnswersWithinItsAttempts()
        StartSilentDevice()
        ' The port is opened with Open and events are enabled directly, so that AT runs against a
        ' line that never replies.
        Modem.Open(3, 9600, 8, MaxRS232.DataParity.Parity_None, MaxRS232.DataStopBit.StopBit_1, 1024)
        Modem.RxBufferThreshold = 2
        Modem.EnableEvents()
        Dim started As Date = Now
        Assert.False(Modem.AT("AT", 1, 2, 50))
        ' The call must neither fail at once nor wait for ever. The 2 to 8 second range leaves
        ' room for thread timing.
        Assert.InRange((Now - started).TotalSeconds, 2, 8)
        ' The memory sizes and an SMS give up too, instead of asking again for ever.
        Assert.Equal(0, Modem.MemStorageSMS.MaxMemoryStorage)
        Assert.False(Modem.InviaSMS("+39340111", "Hello"))
    End Sub

    <Fact>
    Public Sub SignalOperatorNetworkAndImeiComeFromTheModem()
        Assert.True(Modem.ApriCOM())
        Dim bar As New ProgressBar
        Dim panel As New StatusBarPanel
        ' Campo fills both controls from the SIM's Signal line: the panel shows 23 out of 31 and
        ' the bar takes the value 23.
        Modem.Campo(bar, panel)
        Assert.Equal("23/31", panel.Text)
        Assert.Equal(23, bar.Value)
        Assert.Equal("Engine Net", Modem.Operatore)
        Assert.Equal(1, Modem.Rete)
        Assert.Equal("490154203237518", Modem.IMEI)
    End Sub

    <Fact>
    Public Sub CentroServiziShowsTheNumberAndSetsTheOneEntered()
        Assert.True(Modem.ApriCOM())
        ' CentroServizi shows a modal box, so it runs through Aside. The box is the first form
        ' with a TextBox that is not the main window, and its labels show the current centre
        ' number.
        Dim done As Func(Of Boolean) = Aside(Function() Modem.CentroServizi())
        Dim box As Form = WaitForm(Function(f) f.Controls.OfType(Of TextBox).Any AndAlso Not TypeOf f Is SMSB26SW.FrmMain)
        Assert.Contains("+393359609600", String.Join(" ", box.Controls.OfType(Of Label).Select(Function(l) l.Text)))
        OnUi(box, Sub()
                      box.Controls.OfType(Of TextBox).First.Text = "+390987654"
                      box.AcceptButton.PerformClick()
                  End Sub)
        ' Once the accept button is pressed, the call returns true and the SIM's SMSC record holds
        ' the number that was typed.
        Assert.True(done())
        Assert.Equal("+390987654", SimRecords(Sim, "SMSC")(0)(1))
    End Sub

    <Fact>
    Public Sub TheServiceCentrePromptShowsTheNumberInEveryLanguage()
        Assert.True(Modem.ApriCOM())
        For Each language As Engine.language In {Engine.language.UK, Engine.language.IT, Engine.language.DE, Engine.language.FR}
            Modem.Lingua = language
            Dim done As Func(Of Boolean) = Aside(Function() Modem.CentroServizi())
            Dim box As Form = WaitForm(Function(f) f.Controls.OfType(Of TextBox).Any AndAlso Not TypeOf f Is SMSB26SW.FrmMain)
            Dim prompt As Label = box.Controls.OfType(Of Label).First(Function(l) l.Text.Contains("+393359609600"))
            ' The label grows no wider than its maximum: a longer prompt wraps and cuts the number's line off.
            Dim width As Integer = OnUi(box, Function() TextRenderer.MeasureText(prompt.Text, prompt.Font).Width)
            Assert.True(width <= prompt.MaximumSize.Width, language.ToString & ": " & width)
            ' Closing the box without accepting must still let CentroServizi return true before
            ' the next language is tried.
            Close(box)
            Assert.True(done())
        Next
    End Sub

    <Fact>
    Public Sub PhonebookIsWrittenReadListedAndFormatted()
        Assert.True(Modem.ApriCOM())
        ' The entry is written to slot 12 and read back with ItemRubrica. An empty slot, 13, comes
        ' back with position 0.
        Assert.True(Modem.ScriviRubrica(12, "+39333", "Alarm", True))
        Dim entry As Engine.Rubrica = Modem.ItemRubrica(12)
        Assert.Equal(12, entry.Posizione)
        Assert.Equal("+39333", entry.Numero)
        Assert.Equal("Alarm", entry.Nome)
        Assert.Equal("Alarm", Modem._Nome)
        Assert.Equal(0, Modem.ItemRubrica(13).Posizione)
        ' LeggiRubrica lists the entries as position;number;name lines in slot order: slot 7 from
        ' the SIM file, then the new slot 12, which is why SpazioOccupato is 2.
        Assert.Equal("7;+390011;Anna" & vbCrLf & "12;+39333;Alarm", Modem.LeggiRubrica(0).ToString.Trim)
        Assert.Equal(2, Modem.MemStorageBook.SpazioOccupato)
        Assert.Equal(250, Modem.MemStorageBook.MaxMemoryStorage)
        Assert.Equal(16, Modem.MaxPhonebookChars.MaxText)
        Modem.FormatBook()
        Assert.Empty(SimRecords(Sim, "Entry"))
    End Sub

    <Fact>
    Public Sub AFailedPhonebookWriteIsReported()
        Assert.True(Modem.ApriCOM())
        ' The name has 19 characters, more than the 16 that MaxPhonebookChars reports. The engine
        ' shows a message box and returns false. Slot 7 remains the only entry.
        Dim written As Func(Of Boolean) = Aside(Function() Modem.ScriviRubrica(12, "+39333", "A name far too long", True))
        Assert.Equal("Writing to the SIM phonebook failed.", AnswerMessage())
        Assert.False(written())
        Assert.Equal(New String() {"7"}, SimRecords(Sim, "Entry").Select(Function(f) f(1)))
    End Sub

    <Fact>
    Public Sub SmsIsSentStoredReadAndFormatted()
        Assert.True(Modem.ApriCOM())
        Assert.True(Modem.InviaSMS("+39340111", "Hello"))
        ' The fourth field of the Sent record holds the text, so the test can check that the
        ' message went out without being stored.
        Assert.Equal("Hello", SimRecords(Sim, "Sent")(0)(3))
        Assert.True(Modem.SalvaSMS("+39340222", "Stored"))
        ' Data reads the modem's time stamp whatever the culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Dim sms As Engine.ClassSMS = Modem.LeggiSMS(1)
        Assert.Equal("+39340222", sms.Numero)
        Assert.Equal("Stored", sms.Testo)
        Assert.Equal(Today, sms.Data.Date)
        ' Only the message saved with SalvaSMS takes a slot. The maximum of 10 comes from the
        ' SmsSize line of the SIM file.
        Assert.Equal(1, Modem.MemStorageSMS.SpazioOccupato)
        Assert.Equal(10, Modem.MemStorageSMS.MaxMemoryStorage)
        Modem.FormatSMS()
        Assert.Empty(SimRecords(Sim, "Sms"))
    End Sub

    <Fact>
    Public Sub TheExampleListsEveryStoredSmsAndOnlyThose()
        ' Slots 1 and 4 hold messages, so the example's own message must go into slot 2 and slot 3
        ' must stay out of the list.
        StartModem(NewSim("Sms" & vbTab & "1" & vbTab & "REC READ" & vbTab & "+39333111" & vbTab & "26/12/01,10:00:00+00" & vbTab & "First",
                          "Sms" & vbTab & "4" & vbTab & "REC READ" & vbTab & "+39333444" & vbTab & "26/12/02,11:30:00+00" & vbTab & "Fourth"))
        ' The example program runs under mono in Folder, and its standard output is read to the
        ' end.
        Dim info As New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(Folder, "Example.exe") & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.WorkingDirectory = Folder
        Dim output As String = Diagnostics.Process.Start(info).StandardOutput.ReadToEnd
        ' The example stores one more message, in the first free slot: 2.
        Assert.Equal({"SMS 1", "SMS 2", "SMS 4"}, output.Split(CChar(vbLf)).Where(Function(l) l.StartsWith("SMS ")).Select(Function(l) l.Split(":"c)(0)))
    End Sub

End Class
