' Asks for a SIM card's PIN, or for its PUK and a new PIN, over a modem reached through the RS232
' Engine, then ends as a dialog with OK or Cancel. Load hides the form and starts myPIN on a
' worker thread, which reads the SIM state and then either closes at once or shows the form in PIN
' or PUK mode. PUK.Enabled is the flag that marks PUK mode for later handlers. Button1 checks the
' fields and starts SubPIN on another thread, which sends the codes, tries to turn off the card's
' PIN request, and on failure runs myPIN again. Control changes from these threads go through
' Invoke, and Chiudi ends the dialog the same way.
Imports System.Threading

Partial Public Class FrmPIN
    ''' <summary>
    ''' The caller must set this and myRes before the form loads, because Load starts myPIN, which
    ''' uses both at once.
    ''' </summary>
    Public RS232 As Engine
    Public myRes As Resources.ResourceManager

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only numeric characters and Backspace get through. Backspace fails IsNumber and is first
    ''' marked handled, so the second check must come after the first to clear that again. Other
    ''' control keys, such as Enter, stay blocked.
    ''' </summary>
    Private Sub PIN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PIN.KeyPress
        If Char.IsNumber(e.KeyChar) = False Then
            e.Handled = True
        End If
        If Char.IsControl(e.KeyChar) Then
            If e.KeyChar = Convert.ToChar(Keys.Back) Then
                e.Handled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus passes straight on to Button1, so the user never types into this status field; info
    ''' does the same.
    ''' </summary>
    Private Sub tentativi_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tentativi.GotFocus
        Button1.Focus()
    End Sub

    Private Sub PUK_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PUK.KeyPress
        If Char.IsNumber(e.KeyChar) = False Then
            e.Handled = True
        End If
        If Char.IsControl(e.KeyChar) Then
            If e.KeyChar = Convert.ToChar(Keys.Back) Then
                e.Handled = False
            End If
        End If
    End Sub

    Private Sub info_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles info.GotFocus
        Button1.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' PUK.Enabled is set only by myPIN's PUK branch, so it decides whether both codes are
        ' required or only the PIN. An empty field gets a balloon tip instead of a send.
        If PUK.Enabled = True Then
            If PIN.TextLength > 0 Then
                If PUK.TextLength > 0 Then
                    ' OK stays disabled while SubPIN runs, so a second click can't start a
                    ' parallel send.
                    Button1.Enabled = False
                    Dim Thread1 As New Thread(AddressOf SubPIN)
                    Thread1.Start()
                Else
                    ETip.ShowEditTip(PUK, myRes.GetString("M002"), myRes.GetString("M009") + " PUK", _
                     ETip.BallonTipIcons.Info, MsgBoxStyle.Information)
                End If
            Else
                ETip.ShowEditTip(PIN, myRes.GetString("M002"), myRes.GetString("M009") + " PIN", _
                 ETip.BallonTipIcons.Info, MsgBoxStyle.Information)
            End If
        Else
            If PIN.TextLength > 0 Then
                Button1.Enabled = False
                Dim Thread1 As New Thread(AddressOf SubPIN)
                Thread1.Start()
            Else
                ETip.ShowEditTip(PIN, myRes.GetString("M002"), myRes.GetString("M009") + " PIN", _
                 ETip.BallonTipIcons.Info, MsgBoxStyle.Information)
            End If
        End If
    End Sub

    Private Sub FrmPIN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form stays hidden until myPIN knows the SIM state, so a card that is already
        ' unlocked closes the dialog without it ever showing.
        Me.Visible = False
        Dim Thread1 As New Thread(AddressOf myPIN)
        Thread1.Start()
    End Sub

    ''' <summary>
    ''' Reads the SIM state on a worker thread; every change of the dialog is made on the dialog's
    ''' own thread through Invoke.
    ''' </summary>
    Private Sub myPIN()
        If RS232.AT("AT+CPIN?", 10, 3, 200) Then
            ' InStr returns 0 when the text is absent, which counts as False. Matching with the
            ' trailing line break keeps "SIM PIN2" or "SIM PUK2" from being taken for these
            ' states.
            If InStr(RS232.Buffer.Text, "SIM PIN" & vbCrLf) Then
                Dim QPIN As String = ""
                If RS232.AT("AT^SPIC", 10, 3, 200) Then
                    Try
                        ' For a buffer holding "^SPIC: 3" and a line break, the outer Split's
                        ' second part starts at "3" and the inner Split cuts it at the carriage
                        ' return, giving "3". Without the marker, index 1 does not exist, the
                        ' exception is swallowed and QPIN stays empty.
                        QPIN = Split(Split(RS232.Buffer.Text, "^SPIC: ")(1), vbCr)(0)
                    Catch ex As Exception
                    End Try
                End If
                Me.Invoke(New MethodInvoker(Sub()
                                                info.Text = "SIM PIN"
                                                Me.Text = myRes.GetString("M008")
                                                GroupBox1.Text = myRes.GetString("M009") + " PIN"
                                                GroupBox2.Text = myRes.GetString("M009") + " PUK"
                                                tentativi.Text = myRes.GetString("M010") + " " + QPIN
                                                Button1.Enabled = True
                                                PIN.Enabled = True
                                                Me.Opacity = 100
                                                Me.Visible = True
                                            End Sub))
            ElseIf InStr(RS232.Buffer.Text, "SIM PUK" & vbCrLf) Then
                Dim QPUK As String = ""
                ' The reply is parsed whether or not AT reports success, and is cut at vbCrLf
                ' rather than vbCr.
                RS232.AT("AT^SPIC", 10, 3, 200)
                Try
                    ' As for the PIN, a missing "^SPIC: " reply leaves the count blank.
                    QPUK = Split(Split(RS232.Buffer.Text, "^SPIC: ")(1), vbCrLf)(0)
                Catch ex As Exception
                End Try
                Me.Invoke(New MethodInvoker(Sub()
                                                info.Text = myRes.GetString("M011")
                                                Button1.Enabled = True
                                                ' Enabling PUK here is what switches Button1_Click
                                                ' and SubPIN to the two-code path.
                                                PUK.Enabled = True
                                                PIN.Enabled = True
                                                GroupBox1.Text = myRes.GetString("M012")
                                                GroupBox2.Text = myRes.GetString("M009") + " PUK"
                                                tentativi.Text = myRes.GetString("M010") + " " + QPUK
                                                Me.Opacity = 100
                                                Me.Visible = True
                                            End Sub))
            ElseIf InStr(RS232.Buffer.Text, "+CPIN: READY" & vbCrLf) Then
                Chiudi(Windows.Forms.DialogResult.OK)
            Else
                ' Any other state, such as "SIM PIN2", is not one this dialog can answer.
                Chiudi(Windows.Forms.DialogResult.Cancel)
            End If
        Else
            Chiudi(Windows.Forms.DialogResult.Cancel)
        End If
    End Sub

    Private Sub SubPIN()
        If PUK.Enabled = True Then
            ' In PUK mode the PUK goes first and the PIN field supplies the new PIN. The result of
            ' this command is not checked; success is judged by the next one.
            RS232.AT("AT+CPIN=" + PUK.Text + "," + PIN.Text, 5, 1, 200)
        Else
            RS232.AT("AT+CPIN=" + PIN.Text, 2, 1, 200)
        End If
        Me.Invoke(New MethodInvoker(Sub()
                                        PUK.Enabled = False
                                        PIN.Enabled = False
                                    End Sub))
        ' Mode 0 on the "SC" facility, with the PIN as password, turns off the card's PIN request,
        ' so this succeeds only if the typed PIN is now the card's PIN.
        If RS232.AT("AT+CLCK=""SC"",0,""" + PIN.Text + """", 20, 1, 200) Then
            Me.Invoke(New MethodInvoker(Sub()
                                            info.Text = "OK! " & myRes.GetString("M014") & "..."
                                            ProgressBar1.Maximum = 200
                                        End Sub))
            ' 200 steps of 100 ms give a wait of about 20 seconds, and the bar fills exactly
            ' because its Maximum matches the step count.
            For i As Integer = 1 To 200
                Me.Invoke(New MethodInvoker(Sub() ProgressBar1.Increment(1)))
                Thread.Sleep(100)
            Next
            Chiudi(Windows.Forms.DialogResult.OK)
        Else
            Me.Invoke(New MethodInvoker(Sub()
                                            info.Text = "ERROR!"
                                        End Sub))
            Thread.Sleep(2000)
            ' After 2 seconds the SIM state is read again, so a wrong PIN that blocks the card
            ' switches the dialog to PUK mode; myPIN enables OK again, so no second send starts
            ' before it.
            myPIN()
        End If
    End Sub

    ''' <summary>Ends the dialog with Result, on the dialog's own thread.</summary>
    Private Sub Chiudi(ByVal Result As DialogResult)
        ' Invoke makes the calling worker wait until the result is set and the close has run on
        ' the dialog's thread.
        Me.Invoke(New MethodInvoker(Sub()
                                        Me.DialogResult = Result
                                        Me.Close()
                                    End Sub))
    End Sub

End Class
