' Imitates a GSM modem and its SIM over standard input and output. Main loads the SIM from the
' state file named by its first argument and echoes each byte it reads. It hands each CR-ended
' line that begins with AT to Answer, which checks the SIM state and dispatches on the command
' name. After AT+CMGW= or AT+CMGS=, the loop gathers text until Ctrl-Z, which EndPrompt stores or
' records, or until Escape, which drops it. Each command that changes the SIM rewrites the whole
' state file through Save.
Imports System.IO
Imports System.Text

''' <summary>
''' Stand-in for a TC35i GSM modem and its SIM (see README). It talks on standard input and output,
''' which socat joins to a pty linked as COM3, answers the AT commands that DorbeTia's Engine sends,
''' and keeps the SIM in a text file: Modem.exe STATEFILE [--pin]. --pin makes the SIM ask for its PIN.
''' </summary>
Module Modem

    Private StatePath As String
    Private ReadOnly Settings As New Dictionary(Of String, String)
    Private ReadOnly Book As New SortedDictionary(Of Integer, String())
    Private ReadOnly Sms As New SortedDictionary(Of Integer, String())
    Private ReadOnly Sent As New List(Of String)
    Private SimState As String = "READY"
    Private Output As Stream
    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    Private PromptCommand As String
    Private Reference As Integer

    Sub Main(ByVal args() As String)
        StatePath = args(0)
        Load()
        If args.Length > 1 AndAlso args(1) = "--pin" Then Settings("PinLock") = "1"
        If Settings("PinLock") = "1" Then SimState = If(Num("PinAttempts") = 0, "SIM PUK", "SIM PIN")
        Output = Console.OpenStandardOutput()
        Dim input As Stream = Console.OpenStandardInput()
        Dim line As New StringBuilder
        Do
            Dim b As Integer = input.ReadByte()
            If b < 0 Then Exit Do
            Dim c As Char = Chr(b)
            If PromptCommand IsNot Nothing Then
                If c = Chr(&H1A) Then
                    Send(vbCrLf)
                    EndPrompt(line.ToString)
                    line.Length = 0
                ElseIf c = Chr(&H1B) Then
                    PromptCommand = Nothing
                    line.Length = 0
                    Send(vbCrLf & "OK" & vbCrLf)
                ElseIf c <> vbLf Then
                    Send(c)
                    line.Append(c)
                End If
            ElseIf c = vbCr Then
                Send(vbCr)
                Dim command As String = line.ToString.Trim
                line.Length = 0
                If command.ToUpperInvariant.StartsWith("AT") Then Answer(command)
            ElseIf c = vbBack Then
                If line.Length > 0 Then line.Length -= 1
                Send(c)
            ElseIf c <> vbLf AndAlso c <> Chr(&H1B) Then
                Send(c)
                line.Append(c)
            End If
        Loop
    End Sub

    Private Sub Send(ByVal text As String)
        Dim bytes() As Byte = Latin1.GetBytes(text)
        Output.Write(bytes, 0, bytes.Length)
        Output.Flush()
    End Sub

    Private Sub Ok(ByVal ParamArray lines() As String)
        For Each l As String In lines
            Send(vbCrLf & l & vbCrLf)
        Next
        Send(vbCrLf & "OK" & vbCrLf)
    End Sub

    Private Sub Fail()
        Send(vbCrLf & "ERROR" & vbCrLf)
    End Sub

    Private Function Num(ByVal key As String) As Integer
        Return CInt(Settings(key))
    End Function

    Private Function Unquote(ByVal s As String) As String
        Return s.Trim.Trim(""""c)
    End Function

    Private Sub Answer(ByVal command As String)
        Dim cmd As String = command.Substring(2)
        Dim name As String = cmd.ToUpperInvariant
        Dim arg As String = ""
        Dim eq As Integer = cmd.IndexOf("="c)
        If eq >= 0 Then
            name = cmd.Substring(0, eq + 1).ToUpperInvariant
            arg = cmd.Substring(eq + 1)
        End If
        Dim withoutSim() As String = {"", "I", "+CPIN?", "^SPIC", "+CPIN=", "+CSQ", "+GSN", "+CREG?", "+CLCK="}
        If SimState <> "READY" AndAlso Array.IndexOf(withoutSim, name) < 0 Then
            Fail()
            Exit Sub
        End If
        Try
            Select Case name
                Case "" : Ok()
                Case "I" : Ok(Settings("Model"), "REVISION 01.00")
                Case "+CPIN?" : Ok("+CPIN: " & SimState)
                Case "^SPIC" : Ok("^SPIC: " & If(SimState = "SIM PUK", Settings("PukAttempts"), Settings("PinAttempts")))
                Case "+CPIN=" : EnterCode(Split(arg, ","))
                Case "+CLCK=" : Lock(Split(arg, ","))
                ' The bit error rate is always 99, the standard value for not known.
                Case "+CSQ" : Ok("+CSQ: " & Settings("Signal") & ",99")
                Case "+GSN" : Ok(Settings("IMEI"))
                Case "+CREG?" : Ok("+CREG: 0," & Settings("Network"))
                Case "+COPS?" : Ok("+COPS: 0,0,""" & Settings("Operator") & """")
                Case "+CSCA?" : Ok("+CSCA: """ & Settings("SMSC") & """,145")
                Case "+CSCA=" : Settings("SMSC") = Unquote(Split(arg, ",")(0)) : Save() : Ok()
                Case "+CPBS?" : Ok("+CPBS: ""SM""," & Book.Count & "," & Settings("PhonebookSize"))
                Case "+CPBW=" : WriteEntry(arg)
                Case "+CPBR=" : ReadEntries(arg)
                Case "^SPBD=" : Book.Clear() : Save() : Ok()
                Case "+CPMS?"
                    Dim s As String = """SM""," & Sms.Count & "," & Settings("SmsSize")
                    Ok("+CPMS: " & s & "," & s & "," & s)
                Case "+CMGD=" : Slot(arg) : Sms.Remove(CInt(arg)) : Save() : Ok()
                Case "+CMGR=" : ReadSms(Slot(arg))
                Case "+CMGW=", "+CMGS="
                    PromptCommand = name & Unquote(Split(arg, ",")(0))
                    Send(vbCrLf & "> ")
                Case Else : Fail()
            End Select
        Catch ex As Exception
            Fail()
        End Try
    End Sub

    Private Sub EnterCode(ByVal codes() As String)
        If SimState = "SIM PIN" AndAlso Unquote(codes(0)) = Settings("PIN") Then
            SimState = "READY"
            Settings("PinAttempts") = "3"
        ElseIf SimState = "SIM PUK" AndAlso codes.Length = 2 AndAlso Unquote(codes(0)) = Settings("PUK") Then
            SimState = "READY"
            Settings("PIN") = Unquote(codes(1))
            Settings("PinAttempts") = "3"
            Settings("PukAttempts") = "10"
        Else
            If SimState = "SIM PIN" Then WrongPin()
            If SimState = "SIM PUK" AndAlso codes.Length = 2 Then Settings("PukAttempts") = CStr(Math.Max(0, Num("PukAttempts") - 1))
            Save()
            Fail()
            Exit Sub
        End If
        Save()
        Ok()
    End Sub

    Private Sub WrongPin()
        Settings("PinAttempts") = CStr(Num("PinAttempts") - 1)
        If Num("PinAttempts") = 0 Then SimState = "SIM PUK"
    End Sub

    ''' <summary>AT+CLCK="SC",mode,"pin": the SIM lock is switched only with the PIN of a ready SIM.</summary>
    Private Sub Lock(ByVal a() As String)
        If SimState <> "READY" OrElse Unquote(a(0)) <> "SC" OrElse a.Length < 3 Then
            Fail()
        ElseIf Unquote(a(2)) = Settings("PIN") Then
            Settings("PinLock") = a(1).Trim
            Settings("PinAttempts") = "3"
            Save()
            Ok()
        Else
            WrongPin()
            Save()
            Fail()
        End If
    End Sub

    Private Function Slot(ByVal arg As String) As Integer
        Slot = CInt(arg)
        If Slot < 1 OrElse Slot > Num("SmsSize") Then Throw New ArgumentOutOfRangeException("arg")
    End Function

    Private Sub WriteEntry(ByVal arg As String)
        If arg.Trim = "?" Then
            Ok("+CPBW: (1-" & Settings("PhonebookSize") & "),20,(128-255)," & Settings("NameLength"))
            Exit Sub
        End If
        Dim a() As String = Split(arg, ",", 4)
        Dim index As Integer = CInt(a(0))
        If index < 1 OrElse index > Num("PhonebookSize") Then Throw New ArgumentOutOfRangeException("arg")
        If a.Length = 1 Then
            Book.Remove(index)
        Else
            Dim entry() As String = {Unquote(a(1)), If(a.Length > 2, a(2).Trim, "129"), If(a.Length > 3, Unquote(a(3)), "")}
            If entry(0).Length > 20 OrElse entry(2).Length > Num("NameLength") Then Throw New ArgumentException("too long")
            Book(index) = entry
        End If
        Save()
        Ok()
    End Sub

    Private Sub ReadEntries(ByVal arg As String)
        If arg.Trim = "?" Then
            Ok("+CPBR: (1-" & Settings("PhonebookSize") & "),20," & Settings("NameLength"))
            Exit Sub
        End If
        Dim a() As String = Split(arg, ",")
        Dim first As Integer = CInt(a(0))
        Dim last As Integer = If(a.Length > 1, CInt(a(1)), first)
        If first < 1 OrElse last > Num("PhonebookSize") OrElse first > last Then Throw New ArgumentOutOfRangeException("arg")
        Dim found As New List(Of String)
        For Each pair As KeyValuePair(Of Integer, String()) In Book
            If pair.Key >= first AndAlso pair.Key <= last Then
                found.Add("+CPBR: " & pair.Key & ",""" & pair.Value(0) & """," & pair.Value(1) & ",""" & pair.Value(2) & """")
            End If
        Next
        Ok(found.ToArray)
    End Sub

    Private Sub ReadSms(ByVal index As Integer)
        If Not Sms.ContainsKey(index) Then
            Ok()
            Exit Sub
        End If
        Dim m() As String = Sms(index)
        Send(vbCrLf & "+CMGR: """ & m(0) & """,""" & m(1) & """,,""" & m(2) & """" & vbCrLf & m(3) & vbCrLf)
        Ok()
        If m(0) = "REC UNREAD" Then
            m(0) = "REC READ"
            Save()
        End If
    End Sub

    ''' <summary>The text of AT+CMGW or AT+CMGS has ended with Ctrl-Z: store it or send it.</summary>
    Private Sub EndPrompt(ByVal text As String)
        Dim number As String = PromptCommand.Substring(6)
        ' The time zone is always written as +00, whatever the host's zone, while a GSM time stamp
        ' carries the real offset in quarter-hours.
        Dim stamp As String = Now.ToString("yy\/MM\/dd,HH\:mm\:ss") & "+00"
        If PromptCommand.StartsWith("+CMGS=") Then
            ' Nothing reaches a network: the message is only appended to Sent. The reference
            ' counter is not saved to the state file, so it restarts at 1 on each run.
            Sent.Add(number & vbTab & stamp & vbTab & text)
            Reference += 1
            Save()
            Ok("+CMGS: " & Reference)
        Else
            Dim index As Integer = 1
            Do While Sms.ContainsKey(index)
                index += 1
            Loop
            If index > Num("SmsSize") Then
                Fail()
            Else
                Sms(index) = New String() {"STO UNSENT", number, stamp, text}
                Save()
                Ok("+CMGW: " & index)
            End If
        End If
        PromptCommand = Nothing
    End Sub

    ''' <summary>
    ''' The state file: one record a line, fields split by tabs. "Key value" lines are the SIM's
    ''' settings; "Entry index number type name", "Sms index status number date text" and
    ''' "Sent number date text" lines are its phonebook, its SMS memory and what was sent.
    ''' </summary>
    Private Sub Load()
        Dim defaults() As String = {"Model", "TC35i", "Operator", "I TIM", "Network", "1", "Signal", "18", "IMEI", "351234567890123", "SMSC", "+393359609600",
            "PIN", "1234", "PUK", "12345678", "PinLock", "0", "PinAttempts", "3", "PukAttempts", "10",
            "PhonebookSize", "250", "NameLength", "16", "SmsSize", "20"}
        For i As Integer = 0 To defaults.Length - 1 Step 2
            Settings(defaults(i)) = defaults(i + 1)
        Next
        If Not File.Exists(StatePath) Then Exit Sub
        For Each l As String In File.ReadAllLines(StatePath, Encoding.UTF8)
            Dim f() As String = l.Split(ControlChars.Tab)
            Select Case f(0)
                Case "Entry" : Book(CInt(f(1))) = New String() {f(2), f(3), f(4)}
                Case "Sms" : Sms(CInt(f(1))) = New String() {f(2), f(3), f(4), f(5)}
                Case "Sent" : Sent.Add(String.Join(vbTab, f, 1, 3))
                Case "" 
                Case Else : Settings(f(0)) = f(1)
            End Select
        Next
    End Sub

    Private Sub Save()
        Dim lines As New List(Of String)
        For Each pair As KeyValuePair(Of String, String) In Settings
            lines.Add(pair.Key & vbTab & pair.Value)
        Next
        For Each pair As KeyValuePair(Of Integer, String()) In Book
            lines.Add("Entry" & vbTab & pair.Key & vbTab & String.Join(vbTab, pair.Value))
        Next
        For Each pair As KeyValuePair(Of Integer, String()) In Sms
            lines.Add("Sms" & vbTab & pair.Key & vbTab & String.Join(vbTab, pair.Value))
        Next
        For Each s As String In Sent
            lines.Add("Sent" & vbTab & s)
        Next
        File.WriteAllLines(StatePath, lines.ToArray, New UTF8Encoding(False))
    End Sub

End Module
