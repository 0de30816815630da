' Imports the entries held by RS232 into the form and its SMSlib1 control, waits on RS232 for a
' service-centre flag, and switches the interface between four languages. Importa first waits for
' the _Campo thread. It then reads entry 1 into the operator checkboxes and password box, and
' scatters entries 11 to 70 into six groups of slots by their Posizione. Every exit path of
' Importa, as well as the error handler, calls SpegniTimer and Finestre(True) to reset the
' progress bar and re-enable the menus. Each language routine sets lng and the language of RS232
' and SMSlib1, then calls Disconnetti and Reload, which rewrites every caption from lng.
Imports System.Threading
Imports DorbeTia

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from the entries RS232 holds. Entry 1 gives the operator mode and password,
    ''' and entries 11 to 70 fill the SMSlib1 slots. Any run-time error from here on jumps to
    ''' Error_Handler, including one raised midway through the loop after some slots are already
    ''' filled.
    ''' </summary>
    Private Sub Importa()
        ' A failed read ends the import in Error_Handler, which clears the fields and reports it.
        On Error GoTo Error_Handler
        ' Pauses the calling thread for one second before anything is read.
        Thread.Sleep(1000)
        ' The Nothing test covers a run where _Campo was never created. When the thread exists and
        ' is still running, Join blocks until it ends, so nothing is read from RS232 while it
        ' works.
        If Not _Campo Is Nothing Then
            If _Campo.IsAlive Then
                _Campo.Join()
            End If
        End If
        ' An empty store ends the import early with message M011. The timer stops and the menus
        ' are re-enabled just as on the normal path, but the controls stay untouched.
        If RS232.MemStorageBook.SpazioOccupato = 0 Then
            SpegniTimer()
            MsgBox(lng.GetString("M011"), MsgBoxStyle.Information, lng.GetString("M008"))

            Finestre(True)
            Me.mnuElettro.Enabled = True
            Me.mnuNum.Enabled = True
            Exit Sub
        End If

        Dim I As Integer


        ' Entry 1 holds settings rather than a slot. Its Nome selects the mode, and the number is
        ' read from RS232._Numero, not from the returned item.
        With Me.RS232.ItemRubrica(1)
            Dim RsxOperatore As String = .Nome
            Dim NrOperatore As String = RS232._Numero
            ' "0" ticks CB02, and "1" ticks CB01 and loads the master number. Any other value goes
            ' to Case Else, which leaves every checkbox as it was while still allowing the
            ' password check below.
            Select Case RsxOperatore
                Case "0" '0 =Off
                    Me.CB02.CheckState = CheckState.Checked
                Case "1" '1=Opzionale
                    Me.CB01.CheckState = CheckState.Checked
                    ' This calls ItemRubrica(2), and RS232._Nome is read only after that call. So
                    ' Sicurezza takes whatever _Nome holds after entry 2 was requested, while
                    ' NrOperatore was captured earlier, after entry 1.
                    Me.TxMaster.Text = RS232.ItemRubrica(2).Numero
                    Dim Sicurezza As String = RS232._Nome
                    Select Case Sicurezza
                        ' CType turns "1" into True and "0" into False. Only those two strings
                        ' reach the conversion, so no other text can raise a conversion error
                        ' here.
                        Case "1", "0"
                            Me.CB03.Checked = CType(RS232._Nome, Boolean)
                        Case Else
                            ' Any other value returns from Importa at once. It skips the password,
                            ' the slot loop, SpegniTimer, the completion message and Finestre, so
                            ' the menus keep whatever state they had.
                            Exit Sub
                    End Select
                Case Else
                    Exit Select
            End Select
            ' Only a four-character string can become the password, so an empty or longer value is
            ' never copied. For example, "1234" is copied into Txpw, while for "12a4" the loop
            ' stops at "a" and the test below fails.
            If NrOperatore.Length = 4 Then
                Dim ch As Char
                For Each ch In NrOperatore
                    If Not Char.IsNumber(ch) Then Exit For
                Next
                ' ch is the first character that is not a digit, or the last one when all are.
                If Char.IsNumber(ch) Then Me.Txpw.Text = NrOperatore

            End If
        End With


        With Me.ProgressBar1
            .Maximum = 70

            For I = 11 To 70
                .Increment(1)
                With Me.SMSlib1

                    ' Positions come in six groups of ten, one group per GB box, and each group is
                    ' split into two runs of five. In the first group, 11–15 fill the
                    ' TI1NS?1/TI1TS?1 slots and tick CI11S1 to CI11S5, and 16–20 fill the ?0 slots
                    ' and tick CI10S1 to CI10S5. Number and name come from RS232._Numero and
                    ' RS232._Nome straight after ItemRubrica(I) is evaluated.
                    Select Case RS232.ItemRubrica(I).Posizione
                        ' The first slot of a run is always written. Its checkbox then acts as the
                        ' gate for the later slots of the same run. If two entries share a
                        ' position, the later index overwrites the earlier text.
                        Case 11
                            .TI1NS11.Text = RS232._Numero
                            .TI1TS11.Text = RS232._Nome
                            .CI11S1.Checked = True
                        Case 12
                            ' A slot is written only when every earlier checkbox of its run is
                            ' ticked, so the run fills without gaps. For example, position 13 is
                            ' written only if CI11S1 and CI11S2 are already checked; if 12 never
                            ' came, 13, 14 and 15 are dropped.
                            If Not .CI11S1.Checked Then Exit Select
                            .TI1NS21.Text = RS232._Numero
                            .TI1TS21.Text = RS232._Nome
                            .CI11S2.Checked = True
                        Case 13
                            If Not .CI11S1.Checked Then Exit Select
                            If Not .CI11S2.Checked Then Exit Select
                            .TI1NS31.Text = RS232._Numero
                            .TI1TS31.Text = RS232._Nome
                            .CI11S3.Checked = True
                        Case 14
                            If Not .CI11S1.Checked Then Exit Select
                            If Not .CI11S2.Checked Then Exit Select
                            If Not .CI11S3.Checked Then Exit Select
                            .TI1NS41.Text = RS232._Numero
                            .TI1TS41.Text = RS232._Nome
                            .CI11S4.Checked = True
                        Case 15
                            ' This is the last slot of the first run, and it needs all four
                            ' earlier ticks. The checkboxes are not cleared at the start of
                            ' Importa, so ticks left from an earlier import also satisfy these
                            ' tests.
                            If Not .CI11S1.Checked Then Exit Select
                            If Not .CI11S2.Checked Then Exit Select
                            If Not .CI11S3.Checked Then Exit Select
                            If Not .CI11S4.Checked Then Exit Select
                            .TI1NS51.Text = RS232._Numero
                            .TI1TS51.Text = RS232._Nome
                            .CI11S5.Checked = True

                        ' 16–20 repeat the same gated pattern on the second run of group 1. That
                        ' run has its own chain of ticks, CI10S1 to CI10S5, independent of CI11.
                        Case 16
                            .TI1NS10.Text = RS232._Numero
                            .TI1TS10.Text = RS232._Nome
                            .CI10S1.Checked = True
                        Case 17
                            If Not .CI10S1.Checked Then Exit Select
                            .TI1NS20.Text = RS232._Numero
                            .TI1TS20.Text = RS232._Nome
                            .CI10S2.Checked = True
                        Case 18
                            If Not .CI10S1.Checked Then Exit Select
                            If Not .CI10S2.Checked Then Exit Select
                            .TI1NS30.Text = RS232._Numero
                            .TI1TS30.Text = RS232._Nome
                            .CI10S3.Checked = True
                        Case 19
                            If Not .CI10S1.Checked Then Exit Select
                            If Not .CI10S2.Checked Then Exit Select
                            If Not .CI10S3.Checked Then Exit Select
                            .TI1NS40.Text = RS232._Numero
                            .TI1TS40.Text = RS232._Nome
                            .CI10S4.Checked = True

                        Case 20
                            If Not .CI10S1.Checked Then Exit Select
                            If Not .CI10S2.Checked Then Exit Select
                            If Not .CI10S3.Checked Then Exit Select
                            If Not .CI10S4.Checked Then Exit Select
                            .TI1NS50.Text = RS232._Numero
                            .TI1TS50.Text = RS232._Nome
                            .CI10S5.Checked = True

                            'GB02

                        Case 21
                            ' Positions 21–30 apply the same pattern to group 2. The TI2 fields
                            ' are written, 21–25 are gated by CI21S1 to CI21S4, and 26–30 are
                            ' gated by CI20S1 to CI20S4.
                            .TI2NS11.Text = RS232._Numero
                            .TI2TS11.Text = RS232._Nome
                            .CI21S1.Checked = True
                        Case 22
                            If Not .CI21S1.Checked Then Exit Select
                            .TI2NS21.Text = RS232._Numero
                            .TI2TS21.Text = RS232._Nome
                            .CI21S2.Checked = True
                        Case 23
                            If Not .CI21S1.Checked Then Exit Select
                            If Not .CI21S2.Checked Then Exit Select
                            .TI2NS31.Text = RS232._Numero
                            .TI2TS31.Text = RS232._Nome
                            .CI21S3.Checked = True
                        Case 24
                            If Not .CI21S1.Checked Then Exit Select
                            If Not .CI21S2.Checked Then Exit Select
                            If Not .CI21S3.Checked Then Exit Select
                            .TI2NS41.Text = RS232._Numero
                            .TI2TS41.Text = RS232._Nome
                            .CI21S4.Checked = True
                        Case 25
                            If Not .CI21S1.Checked Then Exit Select
                            If Not .CI21S2.Checked Then Exit Select
                            If Not .CI21S3.Checked Then Exit Select
                            If Not .CI21S4.Checked Then Exit Select
                            .TI2NS51.Text = RS232._Numero
                            .TI2TS51.Text = RS232._Nome
                            .CI21S5.Checked = True

                        Case 26
                            .TI2NS10.Text = RS232._Numero
                            .TI2TS10.Text = RS232._Nome
                            .CI20S1.Checked = True
                        Case 27
                            If Not .CI20S1.Checked Then Exit Select
                            .TI2NS20.Text = RS232._Numero
                            .TI2TS20.Text = RS232._Nome
                            .CI20S2.Checked = True
                        Case 28
                            If Not .CI20S1.Checked Then Exit Select
                            If Not .CI20S2.Checked Then Exit Select
                            .TI2NS30.Text = RS232._Numero
                            .TI2TS30.Text = RS232._Nome
                            .CI20S3.Checked = True
                        Case 29
                            If Not .CI20S1.Checked Then Exit Select
                            If Not .CI20S2.Checked Then Exit Select
                            If Not .CI20S3.Checked Then Exit Select
                            .TI2NS40.Text = RS232._Numero
                            .TI2TS40.Text = RS232._Nome
                            .CI20S4.Checked = True

                        Case 30
                            If Not .CI20S1.Checked Then Exit Select
                            If Not .CI20S2.Checked Then Exit Select
                            If Not .CI20S3.Checked Then Exit Select
                            If Not .CI20S4.Checked Then Exit Select
                            .TI2NS50.Text = RS232._Numero
                            .TI2TS50.Text = RS232._Nome
                            .CI20S5.Checked = True
                            'GB03

                        Case 31
                            ' Positions 31–40 fill group 3, with 31–35 on the CI31 chain and 36–40
                            ' on the CI30 chain.
                            .TI3NS11.Text = RS232._Numero
                            .TI3TS11.Text = RS232._Nome
                            .CI31S1.Checked = True
                        Case 32
                            If Not .CI31S1.Checked Then Exit Select
                            .TI3NS21.Text = RS232._Numero
                            .TI3TS21.Text = RS232._Nome
                            .CI31S2.Checked = True
                        Case 33
                            If Not .CI31S1.Checked Then Exit Select
                            If Not .CI31S2.Checked Then Exit Select
                            .TI3NS31.Text = RS232._Numero
                            .TI3TS31.Text = RS232._Nome
                            .CI31S3.Checked = True
                        Case 34
                            If Not .CI31S1.Checked Then Exit Select
                            If Not .CI31S2.Checked Then Exit Select
                            If Not .CI31S3.Checked Then Exit Select
                            .TI3NS41.Text = RS232._Numero
                            .TI3TS41.Text = RS232._Nome
                            .CI31S4.Checked = True
                        Case 35
                            If Not .CI31S1.Checked Then Exit Select
                            If Not .CI31S2.Checked Then Exit Select
                            If Not .CI31S3.Checked Then Exit Select
                            If Not .CI31S4.Checked Then Exit Select
                            .TI3NS51.Text = RS232._Numero
                            .TI3TS51.Text = RS232._Nome
                            .CI31S5.Checked = True

                        Case 36
                            .TI3NS10.Text = RS232._Numero
                            .TI3TS10.Text = RS232._Nome
                            .CI30S1.Checked = True
                        Case 37
                            If Not .CI30S1.Checked Then Exit Select
                            .TI3NS20.Text = RS232._Numero
                            .TI3TS20.Text = RS232._Nome
                            .CI30S2.Checked = True
                        Case 38
                            If Not .CI30S1.Checked Then Exit Select
                            If Not .CI30S2.Checked Then Exit Select
                            .TI3NS30.Text = RS232._Numero
                            .TI3TS30.Text = RS232._Nome
                            .CI30S3.Checked = True
                        Case 39
                            If Not .CI30S1.Checked Then Exit Select
                            If Not .CI30S2.Checked Then Exit Select
                            If Not .CI30S3.Checked Then Exit Select
                            .TI3NS40.Text = RS232._Numero
                            .TI3TS40.Text = RS232._Nome
                            .CI30S4.Checked = True
                        Case 40
                            If Not .CI30S1.Checked Then Exit Select
                            If Not .CI30S2.Checked Then Exit Select
                            If Not .CI30S3.Checked Then Exit Select
                            If Not .CI30S4.Checked Then Exit Select
                            .TI3NS50.Text = RS232._Numero
                            .TI3TS50.Text = RS232._Nome
                            .CI30S5.Checked = True
                            'GB04

                        Case 41
                            ' Positions 41–50 fill group 4, with 41–45 on the CI41 chain and 46–50
                            ' on the CI40 chain.
                            .TI4NS11.Text = RS232._Numero
                            .TI4TS11.Text = RS232._Nome
                            .CI41S1.Checked = True
                        Case 42
                            If Not .CI41S1.Checked Then Exit Select
                            .TI4NS21.Text = RS232._Numero
                            .TI4TS21.Text = RS232._Nome
                            .CI41S2.Checked = True
                        Case 43
                            If Not .CI41S1.Checked Then Exit Select
                            If Not .CI41S2.Checked Then Exit Select
                            .TI4NS31.Text = RS232._Numero
                            .TI4TS31.Text = RS232._Nome
                            .CI41S3.Checked = True
                        Case 44
                            If Not .CI41S1.Checked Then Exit Select
                            If Not .CI41S2.Checked Then Exit Select
                            If Not .CI41S3.Checked Then Exit Select
                            .TI4NS41.Text = RS232._Numero
                            .TI4TS41.Text = RS232._Nome
                            .CI41S4.Checked = True
                        Case 45
                            If Not .CI41S1.Checked Then Exit Select
                            If Not .CI41S2.Checked Then Exit Select
                            If Not .CI41S3.Checked Then Exit Select
                            If Not .CI41S4.Checked Then Exit Select
                            .TI4NS51.Text = RS232._Numero
                            .TI4TS51.Text = RS232._Nome
                            .CI41S5.Checked = True

                        Case 46
                            .TI4NS10.Text = RS232._Numero
                            .TI4TS10.Text = RS232._Nome
                            .CI40S1.Checked = True
                        Case 47
                            If Not .CI40S1.Checked Then Exit Select
                            .TI4NS20.Text = RS232._Numero
                            .TI4TS20.Text = RS232._Nome
                            .CI40S2.Checked = True
                        Case 48
                            If Not .CI40S1.Checked Then Exit Select
                            If Not .CI40S2.Checked Then Exit Select
                            .TI4NS30.Text = RS232._Numero
                            .TI4TS30.Text = RS232._Nome
                            .CI40S3.Checked = True
                        Case 49
                            If Not .CI40S1.Checked Then Exit Select
                            If Not .CI40S2.Checked Then Exit Select
                            If Not .CI40S3.Checked Then Exit Select
                            .TI4NS40.Text = RS232._Numero
                            .TI4TS40.Text = RS232._Nome
                            .CI40S4.Checked = True
                        Case 50
                            If Not .CI40S1.Checked Then Exit Select
                            If Not .CI40S2.Checked Then Exit Select
                            If Not .CI40S3.Checked Then Exit Select
                            If Not .CI40S4.Checked Then Exit Select
                            .TI4NS50.Text = RS232._Numero
                            .TI4TS50.Text = RS232._Nome
                            .CI40S5.Checked = True
                            'GB05

                        Case 51
                            ' Positions 51–60 fill group 5, with 51–55 on the CI51 chain and 56–60
                            ' on the CI50 chain.
                            .TI5NS11.Text = RS232._Numero
                            .TI5TS11.Text = RS232._Nome
                            .CI51S1.Checked = True
                        Case 52
                            If Not .CI51S1.Checked Then Exit Select
                            .TI5NS21.Text = RS232._Numero
                            .TI5TS21.Text = RS232._Nome
                            .CI51S2.Checked = True
                        Case 53
                            If Not .CI51S1.Checked Then Exit Select
                            If Not .CI51S2.Checked Then Exit Select
                            .TI5NS31.Text = RS232._Numero
                            .TI5TS31.Text = RS232._Nome
                            .CI51S3.Checked = True
                        Case 54
                            If Not .CI51S1.Checked Then Exit Select
                            If Not .CI51S2.Checked Then Exit Select
                            If Not .CI51S3.Checked Then Exit Select
                            .TI5NS41.Text = RS232._Numero
                            .TI5TS41.Text = RS232._Nome
                            .CI51S4.Checked = True
                        Case 55
                            If Not .CI51S1.Checked Then Exit Select
                            If Not .CI51S2.Checked Then Exit Select
                            If Not .CI51S3.Checked Then Exit Select
                            If Not .CI51S4.Checked Then Exit Select
                            .TI5NS51.Text = RS232._Numero
                            .TI5TS51.Text = RS232._Nome
                            .CI51S5.Checked = True

                        Case 56
                            .TI5NS10.Text = RS232._Numero
                            .TI5TS10.Text = RS232._Nome
                            .CI50S1.Checked = True
                        Case 57
                            If Not .CI50S1.Checked Then Exit Select
                            .TI5NS20.Text = RS232._Numero
                            .TI5TS20.Text = RS232._Nome
                            .CI50S2.Checked = True
                        Case 58
                            If Not .CI50S1.Checked Then Exit Select
                            If Not .CI50S2.Checked Then Exit Select
                            .TI5NS30.Text = RS232._Numero
                            .TI5TS30.Text = RS232._Nome
                            .CI50S3.Checked = True
                        Case 59
                            If Not .CI50S1.Checked Then Exit Select
                            If Not .CI50S2.Checked Then Exit Select
                            If Not .CI50S3.Checked Then Exit Select
                            .TI5NS40.Text = RS232._Numero
                            .TI5TS40.Text = RS232._Nome
                            .CI50S4.Checked = True
                        Case 60
                            If Not .CI50S1.Checked Then Exit Select
                            If Not .CI50S2.Checked Then Exit Select
                            If Not .CI50S3.Checked Then Exit Select
                            If Not .CI50S4.Checked Then Exit Select
                            .TI5NS50.Text = RS232._Numero
                            .TI5TS50.Text = RS232._Nome
                            .CI50S5.Checked = True
                            'GB06

                        Case 61
                            ' Positions 61–70 fill group 6, with 61–65 on the CI61 chain and 66–70
                            ' on the CI60 chain.
                            .TI6NS11.Text = RS232._Numero
                            .TI6TS11.Text = RS232._Nome
                            .CI61S1.Checked = True
                        Case 62
                            If Not .CI61S1.Checked Then Exit Select
                            .TI6NS21.Text = RS232._Numero
                            .TI6TS21.Text = RS232._Nome
                            .CI61S2.Checked = True
                        Case 63
                            If Not .CI61S1.Checked Then Exit Select
                            If Not .CI61S2.Checked Then Exit Select
                            .TI6NS31.Text = RS232._Numero
                            .TI6TS31.Text = RS232._Nome
                            .CI61S3.Checked = True
                        Case 64
                            If Not .CI61S1.Checked Then Exit Select
                            If Not .CI61S2.Checked Then Exit Select
                            If Not .CI61S3.Checked Then Exit Select
                            .TI6NS41.Text = RS232._Numero
                            .TI6TS41.Text = RS232._Nome
                            .CI61S4.Checked = True
                        Case 65
                            If Not .CI61S1.Checked Then Exit Select
                            If Not .CI61S2.Checked Then Exit Select
                            If Not .CI61S3.Checked Then Exit Select
                            If Not .CI61S4.Checked Then Exit Select
                            .TI6NS51.Text = RS232._Numero
                            .TI6TS51.Text = RS232._Nome
                            .CI61S5.Checked = True

                        Case 66
                            .TI6NS10.Text = RS232._Numero
                            .TI6TS10.Text = RS232._Nome
                            .CI60S1.Checked = True
                        Case 67
                            If Not .CI60S1.Checked Then Exit Select
                            .TI6NS20.Text = RS232._Numero
                            .TI6TS20.Text = RS232._Nome
                            .CI60S2.Checked = True
                        Case 68
                            If Not .CI60S1.Checked Then Exit Select
                            If Not .CI60S2.Checked Then Exit Select
                            .TI6NS30.Text = RS232._Numero
                            .TI6TS30.Text = RS232._Nome
                            .CI60S3.Checked = True
                        Case 69
                            If Not .CI60S1.Checked Then Exit Select
                            If Not .CI60S2.Checked Then Exit Select
                            If Not .CI60S3.Checked Then Exit Select
                            .TI6NS40.Text = RS232._Numero
                            .TI6TS40.Text = RS232._Nome
                            .CI60S4.Checked = True
                        Case 70
                            If Not .CI60S1.Checked Then Exit Select
                            If Not .CI60S2.Checked Then Exit Select
                            If Not .CI60S3.Checked Then Exit Select
                            If Not .CI60S4.Checked Then Exit Select
                            .TI6NS50.Text = RS232._Numero
                            .TI6TS50.Text = RS232._Nome
                            .CI60S5.Checked = True
                        ' A position outside 11 to 70 leaves every control unchanged.
                        Case Else
                    End Select
                End With
            Next
        End With
        ' This is the normal end of the import. It stops Timer1, flashes the bar full, reports
        ' M012, then re-enables the menus and GB03 through Finestre.
        SpegniTimer()
        MsgBox(lng.GetString("M012"), MsgBoxStyle.Information, lng.GetString("M008"))
        Finestre(True)
        Me.mnuElettro.Enabled = True
        Me.mnuNum.Enabled = True
        Exit Sub

' Reached only through On Error. It resets the operator fields to the state where CB02 and CB04
' are ticked and the number boxes are empty, and it calls SMSlib1.Cancella on the control. Slots
' filled before the error go through that call as well.
Error_Handler:

        SpegniTimer()
        Me.Txpw.Clear()
        Me.TxMaster.Clear()

        Me.CB02.CheckState = CheckState.Checked
        Me.CB04.CheckState = CheckState.Checked
        SMSlib1.Cancella()

        ' The message joins M013 and M014 with a line break, under the M008 title used by the
        ' other import messages.
        MsgBox(lng.GetString("M013") & vbCrLf & lng.GetString("M014"), MsgBoxStyle.Exclamation, lng.GetString("M008"))

        Finestre(True)
        Me.mnuElettro.Enabled = True
        Me.mnuNum.Enabled = True
    End Sub
    ''' <summary>
    ''' Blocks the calling thread until RS232.CentroServizi reports True, keeping the form disabled
    ''' while it waits. Timer2 is stopped for the whole wait and restarted at the end.
    ''' </summary>
    Private Sub CentroServizi()
        Timer2.Stop()
        ' This waits for a running _Campo thread to finish before polling begins. Unlike Importa,
        ' there is no Nothing check here, so _Campo must already exist.
        If _Campo.IsAlive Then _Campo.Join()
        ' A Do…Loop Until body runs at least once, so there is always at least one 300 ms pause.
        ' The flag is polled every 300 ms with no time limit, and the loop continues until it
        ' turns True.
        Do
            Thread.Sleep(300)
            Me.Enabled = False
        Loop Until Me.RS232.CentroServizi = True
        Me.Enabled = True
        Me.Focus()
        ' Setting TopMost to True and then back to False raises the form above other windows
        ' without leaving it always-on-top.
        Me.TopMost = True
        Me.TopMost = False
        Timer2.Start()
    End Sub

    ''' <summary>
    ''' Rewrites every caption from the current lng resource. The main menu is detached by setting
    ''' Menu to Nothing and reattached as MainMenu1 at the end, and the four top menus are hidden
    ''' while their texts change.
    ''' </summary>
    Private Sub Reload()
        ' Mono shows and hides a menu's items with the menu, so the terminal items keep their own
        ' state (hidden until "|" is typed) across the hiding below.
        Dim terminale As Boolean = mnuElettro.Visible
        Menu = Nothing
        mnuFile.Visible = False
        mnuConnessione.Visible = False
        mnuImpostazioni.Visible = False
        mnuOpzioni.Visible = False
        mnuApri.Text = lng.GetString("M015")
        mnuSalva.Text = lng.GetString("M016")
        mnuAnteprima.Text = lng.GetString("M017")
        mnuStampa.Text = lng.GetString("M018")
        mnuEsci.Text = lng.GetString("M019")
        mnuConnessione.Text = lng.GetString("M020")
        mnuConnetti.Text = lng.GetString("M021")
        mnuDisconnetti.Text = lng.GetString("M022")
        mnuNum.Text = lng.GetString("M023")
        mnuCOM.Text = lng.GetString("M046")
        mnuLingua.Text = lng.GetString("M024")
        mnuImpostazioni.Text = lng.GetString("M038")
        mnuOpzioni.Text = lng.GetString("M039")
        ' CB01 and CB03 share text M040, and CB02 and CB04 share M041.
        CB01.Text = lng.GetString("M040")
        CB02.Text = lng.GetString("M041")
        CB03.Text = lng.GetString("M040")
        CB04.Text = lng.GetString("M041")
        TBP1.Text = lng.GetString("M025")
        TBP2.Text = lng.GetString("M026")
        GB01.Text = lng.GetString("M027")
        GB03.Text = lng.GetString("M028")
        GB06.Text = lng.GetString("M029")
        ' Each button caption is shifted right by exactly ten spaces. PadLeft pads to ten more
        ' than the text's own length, so a six-letter caption becomes a sixteen-character string
        ' beginning with ten spaces.
        btnFormatta.Text = lng.GetString("M030").PadLeft(10 + lng.GetString("M030").Length)
        btnInvia.Text = lng.GetString("M031").PadLeft(10 + lng.GetString("M031").Length)
        btnImporta.Text = lng.GetString("M032").PadLeft(10 + lng.GetString("M032").Length)
        LB01.Text = lng.GetString("M062")
        mnuFile.Text = lng.GetString("M063")
        mnuFile.Visible = True
        mnuConnessione.Visible = True
        mnuImpostazioni.Visible = True
        mnuOpzioni.Visible = True
        ' The value captured at the start is restored here, so a hidden terminal item stays hidden
        ' after a language change.
        mnuElettro.Visible = terminale
        mnuSeparator03.Visible = terminale
        Menu = MainMenu1
    End Sub

    ''' <summary>
    ''' The four language routines differ only in the resource set and enum values they assign. Each
    ''' makes its menu item the only checked one, and each sets lng before Reload so the captions
    ''' are read in the chosen language.
    ''' </summary>
    Private Sub English()
        mnuEnglish.Checked = True
        mnuItaliano.Checked = False
        mnuDeutsch.Checked = False
        mnuFrançais.Checked = False
        lng = RsxUK
        RS232.Lingua = Engine.language.UK
        SMSlib1.Lingua = Smslib.Smslib.language.English
        Me.Disconnetti()
        Reload()
        Me.Refresh()
    End Sub
    Private Sub Italiano()
        mnuEnglish.Checked = False
        mnuItaliano.Checked = True
        mnuDeutsch.Checked = False
        mnuFrançais.Checked = False
        lng = RsxIT
        RS232.Lingua = Engine.language.IT
        SMSlib1.Lingua = Smslib.Smslib.language.Italiano
        ' Here Reload runs before Disconnetti, while the other three language routines call
        ' Disconnetti first.
        Reload()
        Me.Disconnetti()
        Me.Refresh()
    End Sub
    Private Sub Deutsch()
        mnuEnglish.Checked = False
        mnuItaliano.Checked = False
        mnuDeutsch.Checked = True
        mnuFrançais.Checked = False
        lng = RsxDE
        RS232.Lingua = Engine.language.DE
        SMSlib1.Lingua = Smslib.Smslib.language.Deutsch
        Me.Disconnetti()
        Reload()
        Me.Refresh()
    End Sub
    Private Sub Français()
        mnuEnglish.Checked = False
        mnuItaliano.Checked = False
        mnuDeutsch.Checked = False
        mnuFrançais.Checked = True
        lng = RsxFR
        RS232.Lingua = Engine.language.FR
        SMSlib1.Lingua = Smslib.Smslib.language.Français
        Me.Disconnetti()
        Reload()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' True enables and False disables mnuElettro, mnuNum and GB03 together.
    ''' </summary>
    Private Sub Finestre(ByVal AttivaDisattiva As Boolean)
        Select Case AttivaDisattiva
            Case False
                Me.mnuElettro.Enabled = False
                Me.mnuNum.Enabled = False
                Me.GB03.Enabled = False
            Case True
                Me.mnuElettro.Enabled = True
                Me.mnuNum.Enabled = True
                Me.GB03.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Stops Timer1 and shows the progress bar full for half a second by blocking the calling
    ''' thread. It then resets the bar to 0, which is also the starting value for the next import's
    ''' Increment calls.
    ''' </summary>
    Private Sub SpegniTimer()
        Me.Timer1.Enabled = False
        Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
        Thread.Sleep(500)
        Me.ProgressBar1.Value = 0
    End Sub

    ''' <summary>
    ''' Switches TBC1 to its second tab (index 1) and makes the given text box visible. It then
    ''' attaches a warning edit tip to the box, titled M008 with text M060, so the box holding the
    ''' problem is on screen when the tip appears.
    ''' </summary>
    Private Sub NotificaIngressi(ByVal sender As TextBox)
        Me.TBC1.SelectedIndex = 1
        sender.Visible = True
        sender.Show()
        ETip.ShowEditTip(sender, lng.GetString("M008"), lng.GetString("M060"), ETip.BallonTipIcons.Exclamation, MsgBoxStyle.Exclamation)
    End Sub
End Class
