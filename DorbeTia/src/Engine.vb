' Drives a serial GSM modem with AT commands and turns its replies into typed values. Received
' text passes through the CommEvent handler into Buffer, except while the terminal window is open:
' then it goes straight to that window, and keystrokes go to the port. AT is the core step. It
' clears Buffer, writes a command and polls Buffer for OK or ERROR. Most other members call it and
' then parse Buffer.Text, either directly or through a nested structure whose properties split the
' text on quotes, commas and line breaks. ApriCOM must open and identify the port first, and
' Lingua must be set before any member that reads a message text from the language tables.
Imports System.IO
Imports System.Text
Imports System.Resources
Imports DorbeTia.MaxRS232
Imports System.ComponentModel

Public Class Engine
    Inherits MaxRS232

    ''' <summary>
    ''' Wraps the text of one message as read by LeggiSMS, which fills _SMS with what follows
    ''' "+CMGR:" up to the final OK; each property splits that text on demand and swallows parsing
    ''' errors.
    ''' </summary>
    Public Structure ClassSMS

        Friend _SMS As String

        Public ReadOnly Property Data() As Date
            Get
                Try
                    ' The header's sixth quote-delimited piece (index 5) is the timestamp, split
                    ' at the comma into date and time. For a date field a/b/c the string built is
                    ' c/b/a, read as dd/MM/yy, so the third part is the day, the second the month
                    ' and the first the year; hh:mm:ss becomes hh.mm.ss. On any failure the getter
                    ' falls through and returns the default Date.
                    Dim mese As String = Split(Split(Split(_SMS, Chr(34))(5), ",")(0), "/")(0)
                    Dim giorno As String = Split(Split(Split(_SMS, Chr(34))(5), ",")(0), "/")(1)
                    Dim anno As String = Split(Split(Split(_SMS, Chr(34))(5), ",")(0), "/")(2)
                    Dim ora As String = Split(Split(Split(_SMS, Chr(34))(5), ",")(1), "+")(0)
                    ora = ora.Replace(":", ".")
                    Return Date.ParseExact(anno & "/" & giorno & "/" & mese & " " & ora, "dd/MM/yy HH.mm.ss", Globalization.CultureInfo.InvariantCulture)
                Catch ex As Exception
                End Try
            End Get
        End Property

        Public ReadOnly Property Testo() As String
            Get
                Try
                    ' The header is the first line, so the message text is the second; text after
                    ' a further line break is not included.
                    Return Split(_SMS, vbCrLf)(1)
                Catch ex As Exception
                End Try
            End Get
        End Property

        Public ReadOnly Property Numero() As String
            Get
                Try
                    ' The sender number is the fourth quote-delimited piece, just after the status
                    ' in the header.
                    Return Split(_SMS, Chr(34))(3)
                Catch ex As Exception
                End Try
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Holds one +CPBR reply line, as filled by ItemRubrica; for +CPBR: 5,"0123",129,"Home" the
    ''' properties give 5, "0123" and "Home", or 0 and "" when the text cannot be split.
    ''' </summary>
    Public Structure Rubrica

        Friend S As String

        Public ReadOnly Property Posizione() As Integer
            Get
                Try
                    ' Position is the text between the first ": " and the next comma, converted
                    ' implicitly to Integer.
                    Return Split(Split(S, ": ")(1), ",")(0)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

        Public ReadOnly Property Numero() As String
            Get
                Try
                    Return Split(S, Chr(34))(1)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
        End Property

        Public ReadOnly Property Nome() As String
            Get
                Try
                    Return Split(S, Chr(34))(3)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Holds the reply to AT+CPBS? or AT+CPMS?; for +CPMS: "SM",3,20 the properties give "SM", 20
    ''' as the capacity and 3 as the used count.
    ''' </summary>
    Public Structure MemStorage

        Friend S As String

        Public ReadOnly Property StorageType() As String
            Get
                Try
                    Return Split(S, Chr(34))(1)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
        End Property

        Public ReadOnly Property MaxMemoryStorage() As Integer
            Get
                Try
                    ' The third comma-separated field is cut at the carriage return, so the
                    ' trailing line break and OK are dropped.
                    Return Split(Split(S, ",")(2), vbCr)(0)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

        Public ReadOnly Property SpazioOccupato() As Integer
            Get
                Try
                    Return Split(Split(S, ",")(1), vbCr)(0)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Holds the reply to AT+CPBW=?; for +CPBW: (1-250),20,(128-255),14 MaxNumber is "20" and
    ''' MaxText is 14.
    ''' </summary>
    Public Structure MaxAddress

        Friend S As String

        Public ReadOnly Property MaxNumber() As String
            Get
                Try
                    Return Split(S, ",")(1)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
        End Property

        Public ReadOnly Property MaxText() As Integer
            Get
                Try
                    ' Splitting on ")," rather than "," skips the commas inside the ranges, so
                    ' piece 2 is the field after the second range.
                    Return Split(Split(S, "),")(2), vbCr)(0)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' The terminal window is created once in the constructor; WithEvents lets its Load, Closing
    ''' and Closed events reach the handlers here.
    ''' </summary>
    Public WithEvents Terminal As FrmTerminal

    Private WithEvents TxtTerm As TextBox
    Private WithEvents Incolla As MenuItem
    ''' <summary>
    ''' Receives the modem's replies while the terminal window is hidden; AT and every parsing
    ''' member read its Text.
    ''' </summary>
    Public Buffer As New LockedTextBox
    Public ImpostaCOM As New FrmCOM

    ''' <summary>
    ''' The current language table is chosen by the Lingua setter and is Nothing until then, so
    ''' Lingua must be set before any member that calls GetString.
    ''' </summary>
    Private myRes As Resources.ResourceManager
    Private UK As ResourceManager
    Private IT As ResourceManager
    Private DE As ResourceManager
    Private FR As ResourceManager

    ''' <summary>
    ''' ItemRubrica fills these with the fields of the last slot it found.
    ''' </summary>
    Public _Posizione, _Numero, _Nome As String

    Public Sub New()

        ' TxtTerm and Incolla are bound to the window's controls so their keystroke and menu
        ' events are handled here.
        Terminal = New FrmTerminal
        TxtTerm = Terminal.Terminal
        Incolla = Terminal.mnuIncolla

        ' Each language table is read from DorbeTia.dll in the application startup folder, so that
        ' file must be present there.
        UK = New ResourceManager("DorbeTia.RsxUK", _
        System.Reflection.Assembly.LoadFile(Application.StartupPath & "/DorbeTia.dll"))
        IT = New ResourceManager("DorbeTia.RsxIT", _
        System.Reflection.Assembly.LoadFile(Application.StartupPath & "/DorbeTia.dll"))
        DE = New ResourceManager("DorbeTia.RsxDE", _
        System.Reflection.Assembly.LoadFile(Application.StartupPath & "/DorbeTia.dll"))
        FR = New ResourceManager("DorbeTia.RsxFR", _
        System.Reflection.Assembly.LoadFile(Application.StartupPath & "/DorbeTia.dll"))

    End Sub


    ''' <summary>
    ''' Only RxChar is handled. While the terminal is visible, received text goes to its text box
    ''' and Buffer gets nothing, so AT calls made then see no reply and time out; otherwise the text
    ''' is appended to Buffer.
    ''' </summary>
    Private Sub Engine_CommEvent(ByVal source As MaxRS232, ByVal Mask As MaxRS232.EventMasks) Handles Me.CommEvent
        Dim temp As System.Text.StringBuilder

        Select Case Mask
            Case MaxRS232.EventMasks.RxChar
                If Terminal.Visible Then
                    temp = New System.Text.StringBuilder
                    temp.Append(Me.InputStreamString)
                    ' Backspaces become NUL characters, and a doubled carriage return before a
                    ' line feed collapses to one line break.
                    temp.Replace(CChar(vbBack), Chr(0))
                    temp.Replace(vbCr & vbCr & vbLf, vbCr & vbLf)
                    ' This runs on the port's thread, so the terminal's own thread appends the text.
                    TxtTerm.BeginInvoke(New Action(Of String)(AddressOf TxtTerm.AppendText), temp.ToString)
                Else
                    Buffer.AppendText(Me.InputStreamString)
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Typed characters are sent to the port instead of entering the box, so the box shows only
    ''' what comes back. A backspace is let through to the box and sent, except right after a line
    ''' break, where it is dropped. Any other key is sent only when the port is open.
    ''' </summary>
    Private Sub TxtTerm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTerm.KeyPress
        Dim c As Short = Asc(e.KeyChar)
        If e.KeyChar = vbBack Then
            If TxtTerm.Text.EndsWith(vbCrLf) Then
                e.Handled = True
            Else
                e.Handled = False
                Write(Chr(c))
            End If
        Else
            e.Handled = True
            If IsOpen Then
                Write(Chr(c))
            Else
                c = 0
            End If

            If c = 0 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub TxtTerm_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTerm.TextChanged
        TxtTerm.Text.Replace(CChar(vbBack), Chr(0))
    End Sub

    ''' <summary>
    ''' Pasted text is sent to the port, not inserted, so it appears only if it is echoed back.
    ''' </summary>
    Private Sub Incolla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incolla.Click
        Write(CStr(Clipboard.GetDataObject().GetData(DataFormats.Text)))
    End Sub

    Private Sub Terminal_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Terminal.Closing
        ' Escape is sent on closing; a failed write is ignored so the window still closes.
        Try
            Write(Chr(&H1B))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Terminal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Terminal.Load
        ' A threshold of 1 raises a receive event for each character, for interactive use;
        ' Terminal_Closed restores the threshold of 2 that ApriCOM sets.
        Me.RxBufferThreshold = 1
        EnableEvents()

        ' Menu captions come from the current language table.
        Terminal.mnuCopia.Text = myRes.GetString("M016")
        Terminal.mnuIncolla.Text = myRes.GetString("M017")
        Terminal.mnuSelTutto.Text = myRes.GetString("M018")
        Terminal.mnuEsci.Text = myRes.GetString("M019")
        Terminal.mnuNuovo.Text = myRes.GetString("M020")
        Terminal.mnuSalva.Text = myRes.GetString("M021")
        Terminal.mnuFormato.Text = myRes.GetString("M022")
        Terminal.mnuPagina.Text = myRes.GetString("M023")
        Terminal.mnuSfondo.Text = myRes.GetString("M024")
        Terminal.mnuStampa.Text = myRes.GetString("M025")
        Terminal.mnuAnteprima.Text = myRes.GetString("M026")
        Terminal.mnuFont.Text = myRes.GetString("M027")
        Terminal.mnuColor.Text = myRes.GetString("M028")
    End Sub

    Private Sub Terminal_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Terminal.Closed
        Me.RxBufferThreshold = 2
        EnableEvents()
    End Sub

    ''' <summary>
    ''' Reads the service centre number from the +CSCA reply, the first quoted value, and shows it
    ''' in an input box. An empty answer, which is also what Cancel gives, leaves the number
    ''' unchanged. A rejected new number only shows a message. The result is True unless an
    ''' exception occurs, including when the port is closed or the query fails.
    ''' </summary>
    Public Function CentroServizi() As Boolean
        Dim temp, NumeroCRS As String
        Try
            If IsOpen AndAlso AT("AT+CSCA?") Then
                NumeroCRS = Split(Split(Buffer.Text, "+CSCA: " & Chr(34))(1), Chr(34))(0)
                temp = InputBox(myRes.GetString("M003") & vbCrLf & vbCrLf & myRes.GetString("M004") & ": " & NumeroCRS, myRes.GetString("M005"))
                If temp <> "" Then
                    If AT("AT+CSCA=" & temp) = False Then MsgBox(myRes.GetString("M006"), MsgBoxStyle.Exclamation, myRes.GetString("M007"))
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends one command and waits for its reply in Buffer. Each attempt clears Buffer and the port
    ''' queues, waits Timeout ms, writes the command with CRLF, then polls every Timeout ms: "OK"
    ''' followed by CR gives True, and "ERROR" counts an attempt and starts over. The delay-second
    ''' window restarts whenever Buffer grows, so a long reply keeps the attempt alive. With the
    ''' defaults an attempt ends after 10 silent seconds, and three attempts give False. Attempts
    ''' must be at least 1 because the count is compared for equality.
    ''' </summary>
    Public Overloads Function AT(ByVal ComandoAT As String, Optional ByVal delay As Integer = 10, Optional ByVal Attempts As Integer = 3, Optional ByVal Timeout As Integer = 200) As Boolean
        Dim num As Integer
        Dim oldLength As Integer
        Dim ora As Date

AgainAT:

        Do

            ora = Now

            Buffer.Clear()

            PurgeBuffer(PurgeBuffers.TxClear Or PurgeBuffers.RXClear)

            Threading.Thread.Sleep(Timeout)

            Write(ComandoAT & vbCrLf)

            Do While Now <= ora.AddSeconds(delay)

                If InStr(Buffer.Text, "OK" & vbCr, CompareMethod.Text) Then

                    PurgeBuffer(PurgeBuffers.TxClear Or PurgeBuffers.RXClear)

                    Return True

                ElseIf InStr(Buffer.Text, "ERROR", CompareMethod.Text) Then

                    num += 1

                    If num = Attempts Then
                        Return False
                    Else
                        ' num is declared before the label, so the count survives the jump, and
                        ' ERROR replies and silent attempts share one limit.
                        GoTo AgainAT
                    End If

                End If

                If Buffer.TextLength <> oldLength Then
                    oldLength = Buffer.TextLength
                    ora = Now
                End If

                Threading.Thread.Sleep(Timeout)
            Loop

            num += 1

        Loop While num <> Attempts

        Return False

    End Function

    Public Function ApriCOM() As Boolean
        Try
            ' Settings.ini is read whole and is not shared while open.
            Dim tempSTREAM As Stream = File.Open(Application.StartupPath & "\Settings.ini", FileMode.Open, FileAccess.Read, FileShare.None)
            Dim tempSTR As New StreamReader(tempSTREAM)
            Dim str As String = tempSTR.ReadToEnd
            tempSTR.Close()

            If Me.IsOpen Then
                Me.Close()
                Threading.Thread.Sleep(300)
            End If

            ' The value after "Port = " loses its first three characters, so "Port = COM4" sets
            ' Port to "4"; Baudrate is the value after "Baudrate = " up to the line end.
            Me.Port = Split(Split(str, "Port = ")(1), vbCrLf)(0).Remove(0, 3)
            Me.BaudRate = Split(Split(str, "Baudrate = ")(1), vbCrLf)(0)
            Me.DataBit = 8 ' 7 or 8
            Me.StopBit = DataStopBit.StopBit_1 ' 1, 1.5 or 2 (StopBit1,StopBit1_5,StopBit2)
            Me.Parity = DataParity.Parity_None ' Even,Odd,None,Mark,Space (Parity_Even, Parity_Odd,Parity_None,Parity_Mark,Parity_Space)
            Me.Timeout = 1500
            Open()
            Me.RxBufferThreshold = 2
            EnableEvents()
            Threading.Thread.Sleep(400)

            ' The port stays open only if AT and ATI both succeed and the ATI reply contains
            ' "TC35i"; in every other case it is closed and False is returned.
            If AT("AT") Then
                If AT("ATI") Then
                    If InStr(Buffer.Text, "TC35i") Then
                        Return True
                    Else
                        Close()
                        Return False
                    End If
                Else
                    Close()
                    Return False
                End If
            Else
                Close()
                Return False
            End If

        Catch ex As Exception
            ' Any exception, including a missing setting or a failed open, deletes Settings.ini as
            ' well as closing the port.
            File.Delete(Application.StartupPath & "\Settings.ini")
            Close()
            Return False
        End Try
    End Function

    Public Function Campo(ByVal Progress As ProgressBar, ByVal Panel As StatusBarPanel)
        Dim temp As Integer
        Try
            AT("AT+CSQ")
            ' The level is the word after the first space in the first comma-separated piece, so
            ' "+CSQ: 21,99" yields 21, shown as "21/31" with the bar at 21. The value 99, which
            ' the reply uses for an unknown level, is shown as 0.
            temp = Split(Split(Buffer.Text, ",")(0), " ")(1)

            Panel.AutoSize = StatusBarPanelAutoSize.Contents
            Panel.Text = temp & "/31"
            Progress.Maximum = 31
            If (temp <= 31 And temp >= 25) Then Progress.Value = temp
            If (temp <= 24 And temp >= 18) Then Progress.Value = temp
            If (temp <= 17 And temp >= 11) Then Progress.Value = temp
            If (temp <= 10) Then Progress.Value = temp
            If temp = 99 Then
                Panel.Text = 0 & "/31"
                Progress.Value = 0
            End If
        Catch ex As Exception
        End Try
    End Function

    Public Function FormatBook()
        ' Sends the ^SPBD command for the SIM ("SM") phonebook and returns AT's result.
        Return AT("AT^SPBD=" & Chr(34) & "SM" & Chr(34))
    End Function

    Public Function FormatSMS()
        Dim z
        ' Deletes every index from 1 to the storage size; True only when every deletion returns
        ' OK.
        FormatSMS = True
        ' The upper bound is queried once, when the loop starts. With a capacity of 20, the
        ' commands AT+CMGD=1 to AT+CMGD=20 are sent; a failed query gives 0, so no commands are
        ' sent and the result stays True.
        For z = 1 To MemStorageSMS.MaxMemoryStorage
            If AT("AT+CMGD=" & z) = False Then FormatSMS = False
        Next
    End Function

    ReadOnly Property MemStorageBook() As MemStorage
        Get
            Dim tempMem As New MemStorage

            ' AT retries the query itself; when it still fails, Buffer holds no reply and every
            ' value reads as its default.
            AT("AT+CPBS?")
            tempMem.S = Buffer.Text

            Return tempMem
        End Get
    End Property

    ReadOnly Property MemStorageSMS() As MemStorage
        Get
            Dim tempMem As New MemStorage

            ' The capacity and used count read from this reply belong to the first storage listed.
            AT("AT+CPMS?")
            tempMem.S = Buffer.Text

            Return tempMem
        End Get
    End Property

    ReadOnly Property MaxPhonebookChars() As MaxAddress
        Get
            Dim tempMAX As New MaxAddress

            AT("AT+CPBW=?")
            tempMAX.S = Buffer.Text

            Return tempMAX
        End Get
    End Property

    Public Function ScriviRubrica(ByVal Posizione As Integer, ByVal Numero As String, ByVal Nome As String, ByVal Internazionale As Boolean) As Boolean
        Dim tipo As Integer
        ' 145 marks an international number and 129 any other, as in the GSM type-of-address
        ' field; for position 5 the command is AT+CPBW=5,"0123",129,"Home".
        If Internazionale = True Then tipo = 145
        If Internazionale = False Then tipo = 129
        If AT("AT+CPBW=" & Posizione & "," & Chr(34) & Numero & Chr(34) & "," & tipo & "," & Chr(34) & Nome & Chr(34)) Then
            Return True
        Else
            MsgBox(myRes.GetString("M001"), MsgBoxStyle.Critical, myRes.GetString("M002"))
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stores a message in modem memory without sending it; with a closed port nothing is sent and
    ''' the result is the default False.
    ''' </summary>
    Public Function SalvaSMS(ByVal Numero As String, ByVal Testo As String) As Boolean
        Try
            If IsOpen Then

                Me.Buffer.Clear()
                Write("AT+CMGW=" & Numero & vbCrLf)

                ' These loops return when OK or ERROR appears in Buffer, and give up with False
                ' after 60 seconds without either.
                Dim fine As Date = Now.AddSeconds(60)
                Do While Now < fine

                    ' The "> " prompt means the modem is waiting for message text; Chr(&H1A),
                    ' Ctrl-Z, ends the text. The modem echoes the text, so its reply is looked for
                    ' only after that echo.
                    If InStr(Buffer.Text, vbCrLf & "> ") Then

                        ' InStr counts from 1, so the current length plus the text length plus one
                        ' points just past the echo; with 20 characters in Buffer and the text
                        ' "Hi", the search starts at 23.
                        Dim inizio As Integer = Buffer.TextLength + Len(Testo) + 1
                        Write(Testo & Chr(&H1A))

                        Do While Now < fine
                            If InStr(inizio, Buffer.Text, "OK") Then
                                Return True
                            ElseIf InStr(inizio, Buffer.Text, "ERROR") Then
                                Return False
                            End If
                        Loop

                    ElseIf InStr(Buffer.Text, "ERROR") Then

                        Return False

                    End If

                Loop

            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends a message; as in SalvaSMS, a closed port gives the default False.
    ''' </summary>
    Public Function InviaSMS(ByVal Numero As String, ByVal Testo As String) As Boolean
        If IsOpen Then

            Me.Buffer.Clear()
            Write("AT+CMGS=" & Numero & vbCrLf)

            ' As in SalvaSMS, the reply is looked for after the echoed text, for 60 seconds.
            Dim fine As Date = Now.AddSeconds(60)
            Do While Now < fine

                If InStr(Buffer.Text, vbCrLf & "> ") Then

                    Dim inizio As Integer = Buffer.TextLength + Len(Testo) + 1
                    Write(Testo & Chr(&H1A))

                    Do While Now < fine
                        ' Success here is the "+CMGS:" reference reply, not OK.
                        If InStr(inizio, Buffer.Text, "+CMGS:") Then
                            Return True
                        ElseIf InStr(inizio, Buffer.Text, "ERROR") Then
                            Return False
                        End If
                    Loop

                ElseIf InStr(Buffer.Text, "ERROR") Then

                    Return False

                End If

            Loop

        End If
    End Function

    ''' <summary>
    ''' The dialog gets this engine and the current language table. OK gives True, and Cancel or any
    ''' other result gives False. The dialog is disposed after it closes.
    ''' </summary>
    Public Function PIN() As Boolean
        Dim FRM As New FrmPIN
        FRM.RS232 = Me
        FRM.myRes = myRes
        Select Case FRM.ShowDialog
            Case DialogResult.OK
                PIN = True
            Case DialogResult.Cancel
                PIN = False
        End Select
        FRM.Dispose()
    End Function

    <Flags()> _
    Public Enum language
        UK = 1
        IT = 2
        DE = 3
        FR = 4
    End Enum

    Public Overridable Property Lingua() As language
        Get
            ' The language is read back from the current table's base name; before Lingua is set,
            ' myRes is Nothing and this raises an exception.
            If myRes.BaseName = "DorbeTia.RsxUK" Then Return language.UK Else _
             If myRes.BaseName = "DorbeTia.RsxIT" Then Return language.IT Else _
              If myRes.BaseName = "DorbeTia.RsxDE" Then Return language.DE Else _
               If myRes.BaseName = "DorbeTia.RsxFR" Then Return language.FR

        End Get
        Set(ByVal Value As language)
            ' A value other than the four leaves the current table unchanged.
            If Value = language.UK Then
                myRes = UK
            End If
            If Value = language.IT Then
                myRes = IT
            End If
            If Value = language.DE Then
                myRes = DE
            End If
            If Value = language.FR Then
                myRes = FR
            End If
        End Set
    End Property

    Overridable ReadOnly Property Operatore() As String
        Get
            Try
                If AT("AT+COPS?") Then
                    ' The operator is the first quoted value after "+COPS: ", so +COPS: 0,0,"Net"
                    ' gives "Net". When AT fails the result is Nothing; when parsing fails it is
                    ' the M015 message.
                    Return Split(Split(Buffer.Text, "+COPS: ")(1), Chr(34))(1)
                End If
            Catch ex As Exception
                Return myRes.GetString("M015")
            End Try
        End Get
    End Property

    Overridable ReadOnly Property Rete() As Integer
        Get
            Try
                If AT("AT+CREG?") Then
                    ' The status is the first character of the second field, so +CREG: 0,1 gives
                    ' 1; a failed command or parse returns 0.
                    Return Split(Split(Buffer.Text, "+CREG: ")(1), ",")(1).Substring(0, 1)
                End If
            Catch ex As Exception
            End Try
        End Get
    End Property

    Overridable ReadOnly Property IMEI() As String
        Get
' The value is the second line of Buffer, after the echoed command. A parsing exception jumps back
' and reissues the command, with no limit on repeats; a failed AT returns Nothing.
AgainIMEI:
            Try
                If AT("AT+GSN") Then
                    Return Split(Buffer.Text, vbCrLf)(1)
                End If
            Catch ex As Exception
                GoTo AgainIMEI
            End Try
        End Get
    End Property

    Public Overridable ReadOnly Property LeggiSMS(ByVal Posizione As Integer) As ClassSMS
        Get
            Dim SMS As ClassSMS
            Try
                AT("AT+CMGR=" & Posizione)
                ' The message is the text between "+CMGR:" and the final "OK", which ClassSMS then
                ' splits. When that split fails, for example on an empty index, the default
                ' structure is returned.
                SMS._SMS = Split(Split(Buffer.Text, "+CMGR:")(1), "OK" & vbCrLf)(0)
                Return SMS
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Default property. With MaxPosition 0, the last slot is taken from the AT+CPBR=? range, as
    ''' the number after the first "-", so (1-250) gives 250. All slots from 1 to that number are
    ''' then read with one command, and Buffer is rewritten to one "position;number;name" line per
    ''' entry. Nothing is returned when no range is found or the read fails.
    ''' </summary>
    Default Overridable ReadOnly Property LeggiRubrica(ByVal MaxPosition As Integer) As StringBuilder
        Get

            If MaxPosition = 0 Then

                If AT("AT+CPBR=?") Then

                    MaxPosition = Split(Split(Buffer.Text, "-")(1), ")")(0)

                End If

            End If

            If MaxPosition = 0 Then

                Return Nothing

            Else

                If AT("AT+CPBR=1," & MaxPosition) Then

                    ' Order matters: a quote followed by a line break ends each entry, so it is
                    ' marked with ";" before all line breaks are removed and turned back into a
                    ' line break afterwards. For +CPBR: 1,"0123",129,"Home" the steps give
                    ' 1,0123,129,Home, then 1,0123,Home, then 1;0123;Home.
                    Buffer.Text = Buffer.Text.Replace("AT+CPBR=1," & MaxPosition, "")
                    Buffer.Text = Buffer.Text.Replace("+CPBR: ", "")
                    Buffer.Text = Buffer.Text.Replace(vbCrLf & "OK", "")
                    Buffer.Text = Buffer.Text.Replace(Chr(34) & vbCrLf, ";")
                    Buffer.Text = Buffer.Text.Replace(vbCrLf, "")
                    Buffer.Text = Buffer.Text.Replace(vbCr, "")
                    Buffer.Text = Buffer.Text.Replace(vbLf, "")
                    Buffer.Text = Buffer.Text.Replace(Chr(34), "")
                    Buffer.Text = Buffer.Text.Replace(";", vbCrLf)
                    ' 129 and 145 are the type values written by ScriviRubrica; removing them, with
                    ' the commas around them, leaves only position, number and name.
                    Buffer.Text = Buffer.Text.Replace("," & 129 & ",", ",")
                    Buffer.Text = Buffer.Text.Replace("," & 145 & ",", ",")
                    Buffer.Text = Buffer.Text.Replace(",", ";")

                    Dim temp As New StringBuilder
                    Dim str As String
                    For Each str In Buffer.Lines
                        temp.Append(str & vbCrLf)
                    Next
                    Return temp

                End If

            End If

            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Reads one slot and, as a side effect, copies its position, number and name into _Posizione,
    ''' _Numero and _Nome. When the command fails, the result is an empty structure and the fields
    ''' keep their old values; a reply with no entry also returns the default structure.
    ''' </summary>
    Overridable ReadOnly Property ItemRubrica(ByVal Posizione As Integer) As Rubrica
        Get
            Dim temp As New Rubrica
            If AT("AT+CPBR=" & Posizione) Then
                If InStr(Buffer.Text, "+CPBR:") Then
                    temp.S = Buffer.Text
                    _Posizione = Split(Split(temp.S, ": ")(1), ",")(0)
                    _Numero = Split(temp.S, Chr(34))(1)
                    _Nome = Split(temp.S, Chr(34))(3)
                Else
                    Return Nothing
                End If
            End If

            Return temp

        End Get
    End Property


End Class
