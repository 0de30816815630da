Imports SMSB26SW
Imports System.Diagnostics

''' <summary>
''' The program as its users start it: through its entry point, which makes FrmMain and runs it on
''' a thread of its own. In the test process one window serves every test (the program ends the
''' process when its window closes); Harness starts it in a child process for start and exit.
''' </summary>
Public Module Program

    Private _Window As FrmMain

    ''' <summary>The running window, started in Folder without Language.dat or Settings.ini.</summary>
    Public Function Window() As FrmMain
        If _Window Is Nothing Then
            File.Delete(Path.Combine(Folder, "Language.dat"))
            File.Delete(Path.Combine(Folder, "Settings.ini"))
            _Window = Start()
            ' The program takes the runner's own command line for a .B26 file and says it cannot open it.
            AnswerMessage()
            WaitUntil(Function() Not Member(Of Thread)(_Window, "_Disconnetti").IsAlive)
        End If
        Return _Window
    End Function

    Public Function Start() As FrmMain
        Dim ui As New Thread(Sub()
                                 Dim entry As Reflection.MethodInfo = GetType(FrmMain).Assembly.EntryPoint
                                 entry.Invoke(Nothing, If(entry.GetParameters.Length = 0, Nothing, New Object() {New String() {}}))
                             End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Dim w As FrmMain = WaitForm(Of FrmMain)()
        WaitUntil(Function() OnUi(w, Function() Control(Of StatusBarPanel)("SBP1").Text <> ""))
        Return w
    End Function

    ''' <summary>A control or component of the window by name.</summary>
    Public Function Control(Of T)(ByVal Name As String) As T
        Return Member(Of T)(If(_Window, WaitForm(Of FrmMain)()), Name)
    End Function

    Public Function Inputs() As Smslib.Smslib
        Return Control(Of Smslib.Smslib)("SMSlib1")
    End Function

    ''' <summary>A control of the inputs tab, such as TI1NS11 or CI11S1.</summary>
    Public Function Input(Of T)(ByVal Name As String) As T
        Return Member(Of T)(Inputs, Name)
    End Function

    ''' <summary>Fills the password, the master number (none when empty) and two SMS slots.</summary>
    Public Sub Fill(ByVal Password As String, ByVal Master As String)
        OnUi(Window, Sub()
                         Inputs.Cancella()
                         Control(Of TextBox)("Txpw").Text = Password
                         If Master = "" Then
                             Control(Of CheckBox)("CB02").Checked = True
                         Else
                             Control(Of CheckBox)("CB01").Checked = True
                             Control(Of TextBox)("TxMaster").Text = Master
                             Control(Of CheckBox)("CB03").Checked = True
                         End If
                         Input(Of CheckBox)("CI21S1").Checked = True
                         Input(Of TextBox)("TI2NS11").Text = "+39333444555"
                         Input(Of TextBox)("TI2TS11").Text = "Door open"
                         Input(Of CheckBox)("CI60S1").Checked = True
                         Input(Of TextBox)("TI6NS10").Text = "+39333000111"
                         Input(Of TextBox)("TI6TS10").Text = "Power back"
                     End Sub)
    End Sub

    ''' <summary>Asserts the master number and the two SMS slots that Fill gives a master.</summary>
    Public Sub AssertFilled()
        Dim w As FrmMain = Window()
        Assert.Equal("+39347123456", Text("TxMaster"))
        Assert.True(OnUi(w, Function() Control(Of CheckBox)("CB01").Checked AndAlso Control(Of CheckBox)("CB03").Checked))
        Assert.True(OnUi(w, Function() Input(Of CheckBox)("CI21S1").Checked AndAlso Input(Of CheckBox)("CI60S1").Checked))
        Assert.Equal("Door open", OnUi(w, Function() Input(Of TextBox)("TI2TS11").Text))
        Assert.Equal("+39333000111", OnUi(w, Function() Input(Of TextBox)("TI6NS10").Text))
    End Sub

    Public Sub Click(ByVal Item As String)
        Dim w As FrmMain = If(_Window, WaitForm(Of FrmMain)())
        Later(w, Sub() Member(Of MenuItem)(w, Item).PerformClick())
    End Sub

    Public Function Text(ByVal Name As String) As String
        Dim w As FrmMain = If(_Window, WaitForm(Of FrmMain)())
        Return OnUi(w, Function() Member(Of Object)(w, Name).Text)
    End Function

End Module

''' <summary>
''' Run as a child process by the tests (mono Tests.exe ARGS): starts the program as its entry point
''' does, prints what the window shows once loaded, then leaves it by File > Exit, or by closing the
''' window when HARNESS is "close".
''' </summary>
Public Module Harness

    Sub Main()
        Dim w As FrmMain = Program.Start()
        Thread.Sleep(500)
        For Each name As String In New String() {"mnuApri", "Txpw", "TxMaster", "CB01", "CB03"}
            Console.WriteLine(name & "=" & Program.Text(name) & If(name.StartsWith("CB"), "=" & OnUi(w, Function() Control(Of CheckBox)(name).Checked), ""))
        Next
        For Each name As String In New String() {"CI11S1", "TI1NS11", "TI1TS11", "CI60S5", "TI6NS50", "TI6TS50"}
            Console.WriteLine(name & "=" & OnUi(w, Function() If(name.StartsWith("CI"), Input(Of CheckBox)(name).Checked.ToString, Input(Of TextBox)(name).Text)))
        Next
        Console.Out.Flush()
        If Environment.GetEnvironmentVariable("HARNESS") = "close" Then Later(w, Sub() w.Close()) Else Program.Click("mnuEsci")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Runs the harness with Arguments and returns what it printed, once the program has ended.</summary>
    Public Function Run(ByVal Arguments As String, Optional ByVal Leave As String = "exit") As Dictionary(Of String, String)
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Folder, "Tests.exe") & """ " & Arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.WorkingDirectory = Folder
        info.EnvironmentVariables("HARNESS") = Leave
        Dim p As Process = Process.Start(info)
        Dim output As String = p.StandardOutput.ReadToEnd
        Assert.True(p.WaitForExit(60000), "the program did not end")
        Return output.Split(New String() {vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Split(New Char() {"="c}, 2)).Where(Function(f) f.Length = 2).ToDictionary(Function(f) f(0), Function(f) f(1).TrimEnd(ControlChars.Cr))
    End Function

End Module
