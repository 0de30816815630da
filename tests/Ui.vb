Imports System.Diagnostics
Imports System.Reflection

''' <summary>
''' Test helpers: the program's folder, the modem stand-in, the open forms and the members of the
''' program's forms, which are Friend or Private and so are reached by reflection.
''' </summary>
Public Module Ui

    Public ReadOnly Folder As String = Application.StartupPath
    Public ReadOnly Repo As String = Path.GetFullPath(Path.Combine(Folder, "../../../.."))
    Private ModemGroup As Integer
    Private Const Everything As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>Starts the modem stand-in on COM3 of the program's folder, with its SIM in State.</summary>
    Public Sub StartModem(ByVal State As String, Optional ByVal Pin As Boolean = False)
        StartDevice("""" & Repo & "/stubs/modem.sh"" """ & Folder & """ """ & State & """" & If(Pin, " --pin", ""))
    End Sub

    ''' <summary>A device on COM3 that never answers.</summary>
    Public Sub StartSilentDevice()
        StartDevice("-c ""setsid socat pty,link=COM3,raw,echo=0 'EXEC:sleep 600' & echo $!; while [ ! -e COM3 ]; do sleep 0.1; done""")
    End Sub

    Private Sub StartDevice(ByVal Arguments As String)
        StopModem()
        Dim info As New ProcessStartInfo("bash", Arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.WorkingDirectory = Folder
        Dim p As Process = Process.Start(info)
        ModemGroup = CInt(p.StandardOutput.ReadLine())
        p.WaitForExit()
    End Sub

    Public Sub StopModem()
        If ModemGroup <> 0 Then Process.Start("kill", "-- -" & ModemGroup).WaitForExit()
        ModemGroup = 0
        File.Delete(Path.Combine(Folder, "COM3"))
    End Sub

    ''' <summary>A new SIM state file for the stand-in, holding Lines.</summary>
    Public Function NewSim(ByVal ParamArray Lines() As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath, "sim-" & Guid.NewGuid.ToString("N") & ".txt")
        IO.File.WriteAllLines(file, Lines)
        Return file
    End Function

    ''' <summary>The records of a SIM state file that begin with Kind, their fields split.</summary>
    Public Function SimRecords(ByVal State As String, ByVal Kind As String) As String()()
        Return File.ReadAllLines(State).Select(Function(l) l.Split(ControlChars.Tab)).Where(Function(f) f(0) = Kind).ToArray
    End Function

    Public Sub WriteSettings(Optional ByVal Port As String = "COM3")
        File.WriteAllText(Path.Combine(Folder, "Settings.ini"), "Port = " & Port & vbCrLf & "Baudrate = 9600" & vbCrLf & "Databit = 8" & vbCrLf & "Parity = Nessuno" & vbCrLf & "Stopbit = 1" & vbCrLf & "Flowcontrol = Nessuno" & vbCrLf)
    End Sub

    Public Sub WaitUntil(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 60, Optional ByVal Explain As Func(Of String) = Nothing)
        Dim deadline As Date = Now.AddSeconds(Seconds)
        Do
            Try
                If Condition() Then Exit Sub
            Catch ex As Exception
            End Try
            If Now > deadline Then Throw New TimeoutException("condition not met in " & Seconds & " s " & If(Explain Is Nothing, "", Explain()))
            Thread.Sleep(100)
        Loop
    End Sub

    Public Function OpenForms() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form).ToArray
        Catch ex As Exception
            Return New Form() {}
        End Try
    End Function

    ''' <summary>Waits for a shown form that Match accepts.</summary>
    Public Function WaitForm(ByVal Match As Func(Of Form, Boolean), Optional ByVal Seconds As Integer = 60) As Form
        Dim found As Form = Nothing
        WaitUntil(Function()
                      found = OpenForms().FirstOrDefault(Function(f) f.Visible AndAlso f.IsHandleCreated AndAlso Match(f))
                      Return found IsNot Nothing
                  End Function, Seconds, Function() "open: " & String.Join(", ", OpenForms().Select(Function(f) f.GetType.FullName & " '" & f.Text & "'")))
        Return found
    End Function

    Public Function WaitForm(Of T As Form)(Optional ByVal Seconds As Integer = 60) As T
        Return CType(WaitForm(Function(f) TypeOf f Is T, Seconds), T)
    End Function

    ''' <summary>Waits for a message box and returns its text.</summary>
    Public Function WaitMessage(Optional ByRef Box As Form = Nothing, Optional ByVal Seconds As Integer = 60) As String
        Box = WaitForm(Function(f) f.GetType.Name = "MessageBoxForm", Seconds)
        Return Member(Of String)(Box, "msgbox_text")
    End Function

    ''' <summary>Waits for a message box, answers it and returns its text.</summary>
    Public Function AnswerMessage(Optional ByVal Result As DialogResult = DialogResult.OK, Optional ByVal Seconds As Integer = 60) As String
        Dim box As Form = Nothing
        AnswerMessage = WaitMessage(box, Seconds)
        Close(box, Result)
    End Function

    ''' <summary>Ends a modal form with Result, on its own thread.</summary>
    Public Sub Close(ByVal Dialog As Form, Optional ByVal Result As DialogResult = DialogResult.Cancel)
        Dialog.Invoke(New Action(Sub() Dialog.DialogResult = Result))
        WaitUntil(Function() Not Dialog.Visible, 20)
    End Sub

    Public Sub OnUi(ByVal Owner As Control, ByVal Work As Action)
        Owner.Invoke(Work)
    End Sub

    Public Function OnUi(Of T)(ByVal Owner As Control, ByVal Work As Func(Of T)) As T
        Return CType(Owner.Invoke(Work), T)
    End Function

    ''' <summary>Runs Work on Owner's thread without waiting, for work that opens a modal dialog.</summary>
    Public Sub Later(ByVal Owner As Control, ByVal Work As Action)
        Owner.BeginInvoke(Work)
    End Sub

    ''' <summary>A member of Owner by name: a field, or the property of a WithEvents field.</summary>
    Public Function Member(Of T)(ByVal Owner As Object, ByVal Name As String) As T
        Dim type As Type = Owner.GetType
        Do While type IsNot Nothing
            Dim p As PropertyInfo = type.GetProperty(Name, Everything Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return CType(p.GetValue(Owner, Nothing), T)
            Dim f As FieldInfo = type.GetField(Name, Everything Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return CType(f.GetValue(Owner), T)
            type = type.BaseType
        Loop
        Throw New MissingMemberException(Owner.GetType.Name, Name)
    End Function

    ''' <summary>
    ''' Presses Key in Box as the keyboard would and answers the message it may show, whose text
    ''' goes to Message; True when a handler refused the key.
    ''' </summary>
    Public Function TypeKey(ByVal Box As Control, ByVal Key As Char, Optional ByRef Message As String = Nothing) As Boolean
        Dim e As New KeyPressEventArgs(Key)
        Dim pressed As IAsyncResult = Box.BeginInvoke(New Action(Sub()
                                                                      GetType(Control).GetMethod("OnKeyPress", Everything).Invoke(Box, New Object() {e})
                                                                      If Not e.Handled AndAlso TypeOf Box Is TextBox AndAlso Not Char.IsControl(Key) Then CType(Box, TextBox).SelectedText = Key
                                                                  End Sub))
        Dim shown As String = Nothing
        WaitUntil(Function()
                      Dim dialog As Form = OpenForms().FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm" AndAlso f.Visible)
                      If dialog IsNot Nothing Then
                          shown = Member(Of String)(dialog, "msgbox_text")
                          Close(dialog, DialogResult.OK)
                      End If
                      Return pressed.IsCompleted
                  End Function, 20)
        Box.EndInvoke(pressed)
        Message = shown
        Return e.Handled
    End Function

    ''' <summary>The PDF files that the CUPS PDF printer has written (cups-pdf puts them in ~/PDF).</summary>
    Public Function Printed() As String()
        Dim output As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Return If(Directory.Exists(output), Directory.GetFiles(output, "*.pdf"), New String() {})
    End Function

    ''' <summary>Waits for a PDF from the printer that is not in Before and returns its text.</summary>
    Public Function PrintedText(ByVal Before() As String) As String
        Dim text As String = Nothing
        WaitUntil(Function()
                      Dim file As String = Printed().Except(Before).FirstOrDefault
                      If file Is Nothing Then Return False
                      Dim info As New ProcessStartInfo("pdftotext", "-layout """ & file & """ -")
                      info.UseShellExecute = False
                      info.RedirectStandardOutput = True
                      Dim p As Process = Process.Start(info)
                      text = p.StandardOutput.ReadToEnd
                      p.WaitForExit()
                      Return p.ExitCode = 0
                  End Function, 60)
        Return text
    End Function

    ''' <summary>Chooses File in a file dialog of the program that is showing.</summary>
    Public Sub ChooseFile(ByVal Dialog As FileDialog, ByVal File As String)
        Dim form As Form = WaitForm(Function(f) f.Controls.Contains(Member(Of Button)(Dialog, "openSaveButton")))
        OnUi(form, Sub()
                       Member(Of ComboBox)(Dialog, "fileNameComboBox").Text = File
                       Member(Of Button)(Dialog, "openSaveButton").PerformClick()
                   End Sub)
        WaitUntil(Function() Not form.Visible, 20)
    End Sub

End Module
