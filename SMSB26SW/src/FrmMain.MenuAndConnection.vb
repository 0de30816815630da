' Runs the main form's owner-drawn menu and its connection to a device on the serial port held in
' RS232. Connetti opens the port, checks the PIN, and reads the memory sizes, operator, IMEI and
' text length. It then enables the windows and menus. Disconnetti aborts the worker threads,
' purges and closes the port, and resets the status bar and menus. Campo, Formatta and Invia all
' work through RS232. Formatta and Invia first wait for any running _Campo thread so their device
' work does not overlap it. Campo, Formatta and Invia each end by re-enabling mnuElettro and
' mnuNum.
Imports System.Threading
Imports DorbeTia

Partial Public Class FrmMain
	Inherits System.Windows.Forms.Form

	' _______________________________________________________________________________________________________________

	' _______________________________________________________________________________________________________________

	' _______________________________________________________________________________________________________________

	' _______________________________________________________________________________________________________________
#Region "Thread"
	' _______________________________________________________________________________________________________________

#End Region

	' _______________________________________________________________________________________________________________

	' _______________________________________________________________________________________________________________

	' _______________________________________________________________________________________________________________
	Private Sub MnuXX_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) _
	Handles mnuFile.DrawItem, mnuApri.DrawItem, mnuSalva.DrawItem, mnuStampa.DrawItem, mnuEsci.DrawItem, mnuConnessione.DrawItem, mnuConnetti.DrawItem, mnuDisconnetti.DrawItem, mnuImpostazioni.DrawItem, mnuCOM.DrawItem, mnuNum.DrawItem, mnuOpzioni.DrawItem, mnuElettro.DrawItem, mnuLingua.DrawItem, mnuItaliano.DrawItem, mnuEnglish.DrawItem, mnuInfo.DrawItem, mnuAbout.DrawItem, mnuAnteprima.DrawItem, mnuSeparator01.DrawItem, mnuSeparator02.DrawItem, mnuSeparator03.DrawItem, mnuDeutsch.DrawItem, mnuFrançais.DrawItem
		' Each owner-drawn item is matched by comparing its caption with the captions of known
		' items, so two items with the same text would both take the first matching branch. Images
		' come from ImageList1 by fixed index, 0 to 15, so the list needs at least 16 images in
		' this order. Sender is read late-bound, so Text and Checked are looked up at run time.
		If sender.text = mnuEsci.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(0))
		ElseIf sender.text = mnuStampa.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(1))
		ElseIf sender.text = mnuConnetti.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(2))
		ElseIf sender.text = mnuDisconnetti.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(3))
		ElseIf sender.text = mnuLingua.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(4))
		ElseIf sender.text = mnuElettro.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(5))
		ElseIf sender.text = mnuCOM.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(6))
		ElseIf sender.text = mnuNum.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(7))
		ElseIf sender.text = mnuAbout.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(8))
		ElseIf sender.text = mnuSalva.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(9))
		ElseIf sender.text = mnuApri.Text Then
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(10))
		ElseIf sender.text = mnuAnteprima.Text Then
			' The preview item and the four language items show their image only while unchecked.
			' Once checked, they are drawn with Nothing in place of an image. For example, a
			' checked mnuItaliano gets no image, while an unchecked mnuEnglish keeps image 12.
			If sender.Checked = False Then
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(11))
			Else
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), Nothing)
			End If
		ElseIf sender.text = mnuEnglish.Text Then
			If sender.Checked = False Then
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(12))
			Else
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), Nothing)
			End If
		ElseIf sender.text = mnuItaliano.Text Then
			If sender.Checked = False Then
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(13))
			Else
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), Nothing)
			End If
		ElseIf sender.text = mnuDeutsch.Text Then
			If sender.Checked = False Then
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(14))
			Else
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), Nothing)
			End If
		ElseIf sender.text = mnuFrançais.Text Then
			If sender.Checked = False Then
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), ImageList1.Images(15))
			Else
				MenuXP.DrawItem(e, DirectCast(sender, MenuItem), Nothing)
			End If
		Else
			' Items with no matching branch, such as mnuFile, the parent menus and the three
			' separators, are drawn without an image.
			MenuXP.DrawItem(e, DirectCast(sender, MenuItem), Nothing)
		End If
		' The form's menu is set to MainMenu1 after every item draw, whichever branch ran.
		Me.Menu = MainMenu1
	End Sub

	Private Sub MnuXX_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) _
	Handles mnuFile.MeasureItem, mnuApri.MeasureItem, mnuSalva.MeasureItem, mnuStampa.MeasureItem, mnuEsci.MeasureItem, mnuConnessione.MeasureItem, mnuConnetti.MeasureItem, mnuDisconnetti.MeasureItem, mnuImpostazioni.MeasureItem, mnuCOM.MeasureItem, mnuNum.MeasureItem, mnuOpzioni.MeasureItem, mnuElettro.MeasureItem, mnuLingua.MeasureItem, mnuItaliano.MeasureItem, mnuEnglish.MeasureItem, mnuInfo.MeasureItem, mnuAbout.MeasureItem, mnuAnteprima.MeasureItem, mnuSeparator01.MeasureItem, mnuSeparator02.MeasureItem, mnuSeparator03.MeasureItem, mnuDeutsch.MeasureItem, mnuFrançais.MeasureItem
		' Sizing takes no image and treats every item the same way; only drawing depends on which
		' item it is.
		MenuXP.MeasureItem(e, DirectCast(sender, MenuItem))
	End Sub

	' _______________________________________________________________________________________________________________
#Region " "

	' _______________________________________________________________________________________________________________
	Private Sub Connetti()
		Timer1.Start()                                  ' avvia timer segnalazione connessione
		' The Do block exists so that any failed step can leave with Exit Do and fall through to
		' the menu reset after Loop. The success path leaves with Exit Sub, so that reset runs
		' only after a failure. A SIM that gives no text length is asked again from the port up,
		' three times in all.
		Dim tentativi As Integer
		Do
			' If the port cannot be opened, nothing else has changed yet, so only the timer is
			' stopped before the error and the menu reset after Loop.
			If RS232.ApriCOM = False Then
				SpegniTimer()
				MsgBox(lng.GetString("M047"), MsgBoxStyle.Critical, lng.GetString("M008"))
				Exit Do
			End If

			Me.Cursor = Cursors.WaitCursor
			' The port and baud are shown with a fixed .n.8.1 suffix. For example, a port COM1 at
			' 9600 makes the text end in COM1 9600.n.8.1.
			SBP1.Text = lng.GetString("M001") & RS232.Port & " " & RS232.BaudRate & ".n.8.1"

			' A failed PIN check closes the port opened above before leaving the loop.
			If RS232.PIN = False Then
				SpegniTimer()
				MsgBox(lng.GetString("M049"), MsgBoxStyle.Critical, lng.GetString("M008"))
				RS232.Close()
				Exit Do
			End If
			SBP2.Text = lng.GetString("M048")

			' The maximum sizes of the phonebook and SMS memories are kept in form fields.
			' MemStorageSMS is tested below to decide whether the program may go on.
			Me.MemStorageBook = RS232.MemStorageBook.MaxMemoryStorage
			Me.MemStorageSMS = RS232.MemStorageSMS.MaxMemoryStorage

			' SBP2 first shows the M048 text after the PIN check, then is overwritten with the
			' operator name as soon as it is read.
			SBP2.Text = RS232.Operatore
			LB03.Text = "IMEI:" & RS232.IMEI

			' The text length read here drives the retry below: a value of 0 starts the pass again
			' from ApriCOM.
			SMSlib1.MaxTex = RS232.MaxPhonebookChars.MaxText

			' When MaxTex is 0 the block does not exit, and the loop starts again from opening the
			' port, until the third pass.
			If SMSlib1.MaxTex <> 0 Then
				' Campo runs directly here on the calling thread, so the signal reading finishes
				' before the SMS memory test.
				SMSlib1.AggiornaNumber()
				Campo()

				' An SMS memory of 1 to 6 entries stops the whole program through End after the
				' message. A value of 0, or 7 and above, goes on. For example, 5 ends the program
				' and 20 continues.
				If (MemStorageSMS > 0 And MemStorageSMS < 7) Then ' 20050406 richiesta
					MsgBox(lng.GetString("M002") & vbCrLf & lng.GetString("M003") & vbCrLf & lng.GetString("M004"), MsgBoxStyle.Critical, Nothing)
					End
				End If

				' On success, Exit Sub skips the menu reset after Loop. mnuConnetti,
				' mnuDisconnetti and mnuCOM keep the state they had before the call, and Timer2 is
				' left running until Disconnetti stops it.
				mnuElettro.Enabled = True
				mnuNum.Enabled = True
				Finestre(True)                                          ' abilita finestre
				Me.Cursor = Cursors.Default                             ' pre ripristinare per il caricamento dei dati ICONE
				SpegniTimer()                                           ' spegni timer segnalzione connessione
				Timer2.Start()                                          ' timer segnala Device Lock
				Exit Sub
			End If
			' Counts the passes that ended with a text length of 0. After the first and second,
			' the Do starts over from ApriCOM. After the third, the port is closed and the loop is
			' left with the M013 and M014 message.
			tentativi += 1
			If tentativi = 3 Then
				SpegniTimer()
				MsgBox(lng.GetString("M013") & vbCrLf & lng.GetString("M014"), MsgBoxStyle.Critical, lng.GetString("M008"))
				RS232.Close()
				Exit Do
			End If
		Loop
		' This is reached only after a failure. It re-enables Connetti and the COM item and
		' disables Disconnetti.
		mnuConnetti.Enabled = True                                      ' abilita menue Connetti
		mnuDisconnetti.Enabled = False
		mnuCOM.Enabled = True
		Me.Cursor = Cursors.Default                                     ' pre ripristinare per il caricamento dei dati ICONE
	End Sub

#End Region

	' _______________________________________________________________________________________________________________
#Region "Disconnetti"

	' _______________________________________________________________________________________________________________
	Private Sub Disconnetti()
		' The connection timer is stopped first, then any worker thread still running is aborted,
		' all before the port buffers are purged and the port closed.
		SpegniTimer()
		' Each of the five thread fields is tested with IsAlive, so each must hold a Thread
		' object, started or not, when Disconnetti runs. Threads that have finished or never
		' started are left alone.
		If _Formatta.IsAlive Then
			_Formatta.Abort()                       ' termina eventuale esecuzione funzione
		End If

		If _Connetti.IsAlive Then
			_Connetti.Abort()                       ' termina eventuale esecuzione funzione
		End If

		If _Invia.IsAlive Then
			_Invia.Abort()                          ' termina eventuale esecuzione funzione
		End If

		If _Importa.IsAlive Then
			_Importa.Abort()                        ' termina eventuale esecuzione funzione
		End If

		If _Campo.IsAlive Then
			_Campo.Abort()                          ' termina eventuale esecuzione funzione
		End If

		' The receive and transmit buffers are purged in one call by passing the sum of the two
		' flag values. This happens before IsOpen is checked.
		RS232.PurgeBuffer(DorbeTia.MaxRS232.PurgeBuffers.RXClear + DorbeTia.MaxRS232.PurgeBuffers.TxClear)

		If RS232.IsOpen Then
			RS232.Close()                           ' chiude la porta, se aperta
		End If

		' Timer2, started by a successful Connetti, stops here. The IMEI label, both progress bars
		' and the five status panels then go back to their idle text.
		Timer2.Stop()
		LB03.Text = "IMEI:"
		ProgressBar1.Value = 0
		SB1.ProgressBar1.Value = 0
		SBP1.Text = lng.GetString("M005")           ' porta di connessione
		SBP2.Text = ""
		SBP3.Text = lng.GetString("M006")
		SBP4.Text = ""
		SBP5.Text = ""
		' The tab control returns to its first page before the windows are disabled.
		TBC1.SelectedIndex = 0      ' attib. 1° pag. della Tabcontrol1
		mnuConnetti.Enabled = True
		mnuDisconnetti.Enabled = False
		Finestre(False)             ' disabbilita tutte le finestre
		' Spins until RS232 reports the port closed. mnuCOM is re-enabled only once IsOpen is
		' False.
		Do While RS232.IsOpen       ' Chiude la connessione aperta
		Loop
		mnuCOM.Enabled = True
	End Sub

#End Region

	' _______________________________________________________________________________________________________________
#Region "Campo"

	' _______________________________________________________________________________________________________________
	Private Sub Campo()
		' The form is repainted before the device is read, so pending paints are done while
		' RS232.Campo runs. Campo is handed the status-bar progress bar and the SBP5 panel to
		' update.
		Refresh()
		RS232.Campo(SB1.ProgressBar1, SBP5)
		' The operator name is read again after the reading, replacing the text Connetti put in
		' SBP2.
		SBP2.Text = RS232.Operatore
		mnuElettro.Enabled = True
		mnuNum.Enabled = True
	End Sub

#End Region

	' _______________________________________________________________________________________________________________
#Region "Formatta"

	' _______________________________________________________________________________________________________________
	Private Sub Formatta()
		'attende fine scrittura/lettura eventuale funzione
		If _Campo.IsAlive Then _Campo.Join()
		' A one-second pause follows the wait for _Campo, before any format command. In the line
		' after, VB's And does not short-circuit, so FormatSMS is called even when FormatBook
		' returned False. formattata is True only if both return True.
		Thread.Sleep(1000)
		' The phonebook is cleared first and the SMS memory second. The success message is shown
		' only when both succeed.
		Dim formattata As Boolean = RS232.FormatBook() And RS232.FormatSMS()

		' The timer is stopped before either message, and the windows and menus are restored
		' whichever way the format went.
		SpegniTimer()
		If formattata Then
			MsgBox(lng.GetString("M007"), MsgBoxStyle.Information, lng.GetString("M008"))
		Else
			MsgBox(lng.GetString("M014"), MsgBoxStyle.Exclamation, lng.GetString("M008"))
		End If
		Finestre(True)
		mnuElettro.Enabled = True
		mnuNum.Enabled = True
	End Sub

#End Region

	' _______________________________________________________________________________________________________________
#Region "Invia"

	' _______________________________________________________________________________________________________________
	Private Sub Invia()
		'attende fine scrittura/lettura eventuale funzione Campo
		If _Campo.IsAlive Then _Campo.Join()
		' The maximum covers the most entries one run can write: slots 1 and 2, then slots 11 to
		' 70, 62 in all. With fewer boxes checked, the bar stops short of full.
		ProgressBar1.Maximum = 62
		' The whole phonebook is formatted before the first entry is written. Whatever FormatBook
		' returns, the writes go ahead.
		RS232.FormatBook()

		' The Do body runs once. Every route leaves with Exit Do on the first failed write or with
		' Exit Sub after the last one. A failure therefore skips all later slots and the success
		' message. Slot 1 takes Txpw with CB01's CheckState and is the only write that passes
		' False as its last argument.
		Do
			'=========================== Vip =============================
			If RS232.ScriviRubrica(1, Txpw.Text, CB01.CheckState, False) = False Then
				Exit Do
			End If
			' Each successful write moves the bar by exactly one step.
			ProgressBar1.Increment(1)

			' Slot 2 is written only while CB01 is checked, using TxMaster and CB03's CheckState.
			If CB01.Checked Then
				If RS232.ScriviRubrica(2, TxMaster.Text, CB03.CheckState, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			'=========================== schede ===========================
			' 1  \11\0S
			If SMSlib1.CI11S1.Checked Then
				' Slots 11 to 70 follow one pattern. Block n, from 1 to 6, writes its five CIn1
				' boxes to slots 10n+1 to 10n+5 and its five CIn0 boxes to 10n+6 to 10n+10. For
				' block 3, CI31S1 goes to slot 31 and CI30S5 to slot 40. An unchecked box leaves
				' its slot unwritten and the bar unmoved.
				If RS232.ScriviRubrica(11, SMSlib1.TI1NS11.Text, SMSlib1.TI1TS11.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 1  \11\1S
			If SMSlib1.CI11S2.Checked Then
				If RS232.ScriviRubrica(12, SMSlib1.TI1NS21.Text, SMSlib1.TI1TS21.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 1  \11\2S
			If SMSlib1.CI11S3.Checked Then
				If RS232.ScriviRubrica(13, SMSlib1.TI1NS31.Text, SMSlib1.TI1TS31.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 1  \11\3S
			If SMSlib1.CI11S4.Checked Then
				If RS232.ScriviRubrica(14, SMSlib1.TI1NS41.Text, SMSlib1.TI1TS41.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 1  \11\4S
			If SMSlib1.CI11S5.Checked Then
				If RS232.ScriviRubrica(15, SMSlib1.TI1NS51.Text, SMSlib1.TI1TS51.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 1  \10\0S
			If SMSlib1.CI10S1.Checked Then
				If RS232.ScriviRubrica(16, SMSlib1.TI1NS10.Text, SMSlib1.TI1TS10.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 1  \10\1S
			If SMSlib1.CI10S2.Checked Then
				If RS232.ScriviRubrica(17, SMSlib1.TI1NS20.Text, SMSlib1.TI1TS20.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 1  \10\2S
			If SMSlib1.CI10S3.Checked Then
				If RS232.ScriviRubrica(18, SMSlib1.TI1NS30.Text, SMSlib1.TI1TS30.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 1  \10\3S
			If SMSlib1.CI10S4.Checked Then
				If RS232.ScriviRubrica(19, SMSlib1.TI1NS40.Text, SMSlib1.TI1TS40.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 1  \10\4S
			If SMSlib1.CI10S5.Checked Then
				If RS232.ScriviRubrica(20, SMSlib1.TI1NS50.Text, SMSlib1.TI1TS50.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 2  \11\0S
			If SMSlib1.CI21S1.Checked Then
				' Block 2 fills slots 21 to 30, passing each TI2NS field as the second argument
				' and the matching TI2TS field as the third.
				If RS232.ScriviRubrica(21, SMSlib1.TI2NS11.Text, SMSlib1.TI2TS11.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 2  \11\1S
			If SMSlib1.CI21S2.Checked Then
				If RS232.ScriviRubrica(22, SMSlib1.TI2NS21.Text, SMSlib1.TI2TS21.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 2  \11\2S
			If SMSlib1.CI21S3.Checked Then
				If RS232.ScriviRubrica(23, SMSlib1.TI2NS31.Text, SMSlib1.TI2TS31.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 2  \11\3S
			If SMSlib1.CI21S4.Checked Then
				If RS232.ScriviRubrica(24, SMSlib1.TI2NS41.Text, SMSlib1.TI2TS41.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 2  \11\4S
			If SMSlib1.CI21S5.Checked Then
				If RS232.ScriviRubrica(25, SMSlib1.TI2NS51.Text, SMSlib1.TI2TS51.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 2  \10\0S
			If SMSlib1.CI20S1.Checked Then
				If RS232.ScriviRubrica(26, SMSlib1.TI2NS10.Text, SMSlib1.TI2TS10.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 2  \10\1S
			If SMSlib1.CI20S2.Checked Then
				If RS232.ScriviRubrica(27, SMSlib1.TI2NS20.Text, SMSlib1.TI2TS20.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 2  \10\2S
			If SMSlib1.CI20S3.Checked Then
				If RS232.ScriviRubrica(28, SMSlib1.TI2NS30.Text, SMSlib1.TI2TS30.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 2  \10\3S
			If SMSlib1.CI20S4.Checked Then
				If RS232.ScriviRubrica(29, SMSlib1.TI2NS40.Text, SMSlib1.TI2TS40.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 2  \10\4S
			If SMSlib1.CI20S5.Checked Then
				If RS232.ScriviRubrica(30, SMSlib1.TI2NS50.Text, SMSlib1.TI2TS50.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 3  \11\0S
			If SMSlib1.CI31S1.Checked Then
				' Block 3 fills slots 31 to 40 in the same order as the blocks before it.
				If RS232.ScriviRubrica(31, SMSlib1.TI3NS11.Text, SMSlib1.TI3TS11.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 3  \11\1S
			If SMSlib1.CI31S2.Checked Then
				If RS232.ScriviRubrica(32, SMSlib1.TI3NS21.Text, SMSlib1.TI3TS21.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 3  \11\2S
			If SMSlib1.CI31S3.Checked Then
				If RS232.ScriviRubrica(33, SMSlib1.TI3NS31.Text, SMSlib1.TI3TS31.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 3  \11\3S
			If SMSlib1.CI31S4.Checked Then
				If RS232.ScriviRubrica(34, SMSlib1.TI3NS41.Text, SMSlib1.TI3TS41.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 3  \11\4S
			If SMSlib1.CI31S5.Checked Then
				If RS232.ScriviRubrica(35, SMSlib1.TI3NS51.Text, SMSlib1.TI3TS51.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 3  \10\0S
			If SMSlib1.CI30S1.Checked Then
				If RS232.ScriviRubrica(36, SMSlib1.TI3NS10.Text, SMSlib1.TI3TS10.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 3  \10\1S
			If SMSlib1.CI30S2.Checked Then
				If RS232.ScriviRubrica(37, SMSlib1.TI3NS20.Text, SMSlib1.TI3TS20.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 3  \10\2S
			If SMSlib1.CI30S3.Checked Then
				If RS232.ScriviRubrica(38, SMSlib1.TI3NS30.Text, SMSlib1.TI3TS30.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 3  \10\3S
			If SMSlib1.CI30S4.Checked Then
				If RS232.ScriviRubrica(39, SMSlib1.TI3NS40.Text, SMSlib1.TI3TS40.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 3  \10\4S
			If SMSlib1.CI30S5.Checked Then
				If RS232.ScriviRubrica(40, SMSlib1.TI3NS50.Text, SMSlib1.TI3TS50.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 4  \11\0S
			If SMSlib1.CI41S1.Checked Then
				' Block 4 fills slots 41 to 50. If a write here fails, the entries already sent
				' for earlier slots stay as written, because the loop only stops.
				If RS232.ScriviRubrica(41, SMSlib1.TI4NS11.Text, SMSlib1.TI4TS11.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 4  \11\1S
			If SMSlib1.CI41S2.Checked Then
				If RS232.ScriviRubrica(42, SMSlib1.TI4NS21.Text, SMSlib1.TI4TS21.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 4  \11\2S
			If SMSlib1.CI41S3.Checked Then
				If RS232.ScriviRubrica(43, SMSlib1.TI4NS31.Text, SMSlib1.TI4TS31.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 4  \11\3S
			If SMSlib1.CI41S4.Checked Then
				If RS232.ScriviRubrica(44, SMSlib1.TI4NS41.Text, SMSlib1.TI4TS41.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 4  \11\4S
			If SMSlib1.CI41S5.Checked Then
				If RS232.ScriviRubrica(45, SMSlib1.TI4NS51.Text, SMSlib1.TI4TS51.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 4  \10\0S
			If SMSlib1.CI40S1.Checked Then
				If RS232.ScriviRubrica(46, SMSlib1.TI4NS10.Text, SMSlib1.TI4TS10.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 4  \10\1S
			If SMSlib1.CI40S2.Checked Then
				If RS232.ScriviRubrica(47, SMSlib1.TI4NS20.Text, SMSlib1.TI4TS20.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 4  \10\2S
			If SMSlib1.CI40S3.Checked Then
				If RS232.ScriviRubrica(48, SMSlib1.TI4NS30.Text, SMSlib1.TI4TS30.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 4  \10\3S
			If SMSlib1.CI40S4.Checked Then
				If RS232.ScriviRubrica(49, SMSlib1.TI4NS40.Text, SMSlib1.TI4TS40.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 4  \10\4S
			If SMSlib1.CI40S5.Checked Then
				If RS232.ScriviRubrica(50, SMSlib1.TI4NS50.Text, SMSlib1.TI4TS50.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 5  \11\0S
			If SMSlib1.CI51S1.Checked Then
				' Block 5 fills slots 51 to 60.
				If RS232.ScriviRubrica(51, SMSlib1.TI5NS11.Text, SMSlib1.TI5TS11.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 5  \11\1S
			If SMSlib1.CI51S2.Checked Then
				If RS232.ScriviRubrica(52, SMSlib1.TI5NS21.Text, SMSlib1.TI5TS21.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 5  \11\2S
			If SMSlib1.CI51S3.Checked Then
				If RS232.ScriviRubrica(53, SMSlib1.TI5NS31.Text, SMSlib1.TI5TS31.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 5  \11\3S
			If SMSlib1.CI51S4.Checked Then
				If RS232.ScriviRubrica(54, SMSlib1.TI5NS41.Text, SMSlib1.TI5TS41.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 5  \11\4S
			If SMSlib1.CI51S5.Checked Then
				If RS232.ScriviRubrica(55, SMSlib1.TI5NS51.Text, SMSlib1.TI5TS51.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 5  \10\0S
			If SMSlib1.CI50S1.Checked Then
				If RS232.ScriviRubrica(56, SMSlib1.TI5NS10.Text, SMSlib1.TI5TS10.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 5  \10\1S
			If SMSlib1.CI50S2.Checked Then
				If RS232.ScriviRubrica(57, SMSlib1.TI5NS20.Text, SMSlib1.TI5TS20.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 5  \10\2S
			If SMSlib1.CI50S3.Checked Then
				If RS232.ScriviRubrica(58, SMSlib1.TI5NS30.Text, SMSlib1.TI5TS30.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 5  \10\3S
			If SMSlib1.CI50S4.Checked Then
				If RS232.ScriviRubrica(59, SMSlib1.TI5NS40.Text, SMSlib1.TI5TS40.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 5  \10\4S
			If SMSlib1.CI50S5.Checked Then
				If RS232.ScriviRubrica(60, SMSlib1.TI5NS50.Text, SMSlib1.TI5TS50.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 6  \11\0S
			If SMSlib1.CI61S1.Checked Then
				' Block 6 fills slots 61 to 70, the last slot the progress maximum allows for.
				If RS232.ScriviRubrica(61, SMSlib1.TI6NS11.Text, SMSlib1.TI6TS11.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 6  \11\1S
			If SMSlib1.CI61S2.Checked Then
				If RS232.ScriviRubrica(62, SMSlib1.TI6NS21.Text, SMSlib1.TI6TS21.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 6  \11\2S
			If SMSlib1.CI61S3.Checked Then
				If RS232.ScriviRubrica(63, SMSlib1.TI6NS31.Text, SMSlib1.TI6TS31.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 6  \11\3S
			If SMSlib1.CI61S4.Checked Then
				If RS232.ScriviRubrica(64, SMSlib1.TI6NS41.Text, SMSlib1.TI6TS41.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 6  \11\4S
			If SMSlib1.CI61S5.Checked Then
				If RS232.ScriviRubrica(65, SMSlib1.TI6NS51.Text, SMSlib1.TI6TS51.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' 6  \10\0S
			If SMSlib1.CI60S1.Checked Then
				If RS232.ScriviRubrica(66, SMSlib1.TI6NS10.Text, SMSlib1.TI6TS10.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 6  \10\1S
			If SMSlib1.CI60S2.Checked Then
				If RS232.ScriviRubrica(67, SMSlib1.TI6NS20.Text, SMSlib1.TI6TS20.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 6  \10\2S
			If SMSlib1.CI60S3.Checked Then
				If RS232.ScriviRubrica(68, SMSlib1.TI6NS30.Text, SMSlib1.TI6TS30.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 6  \10\3S
			If SMSlib1.CI60S4.Checked Then
				If RS232.ScriviRubrica(69, SMSlib1.TI6NS40.Text, SMSlib1.TI6TS40.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If
			' 6  \10\4S
			If SMSlib1.CI60S5.Checked Then
				If RS232.ScriviRubrica(70, SMSlib1.TI6NS50.Text, SMSlib1.TI6TS50.Text, True) = False Then
					Exit Do
				End If
				ProgressBar1.Increment(1)
			End If

			' Reached only when every checked box was written. The timer is stopped before the
			' M009 message.
			SpegniTimer()
			MsgBox(lng.GetString("M009"), MsgBoxStyle.Information, lng.GetString("M010"))
			Finestre(True)
			mnuElettro.Enabled = True
			mnuNum.Enabled = True
			Exit Sub
		Loop

		' After a failed write no message is shown. The timer, windows and menus are restored just
		' as on success.
		SpegniTimer()
		Finestre(True)
		mnuElettro.Enabled = True
		mnuNum.Enabled = True
	End Sub

#End Region

End Class
