Imports System.IO.Ports
Imports Smslib
Imports Smslib.ceTe.DSP.SMSLib
Imports SMSB26SW.SimpleAES
Imports System.Text
Partial Public Class FrmMain


    '-----------------FUNZIONE DI TEST STAMPA, CARICATA DALLA RELATIVA PROCEDURA------------------------------------------------------------------------
    Private Sub TestodiStampa(ByVal TxPRINT As RichTextBoxEx)
        '****************************************************
        'INTESTAZIONE DEL REPORT RIEPILOGATIVO DEL PROGETTO
        '****************************************************
        TxPRINT.SelectionFont = New Drawing.Font("Arial", 14, FontStyle.Bold)
        ' The report starts with the first section title in Arial 14 bold. Each later
        ' SelectionFont assignment sets the style of the text appended after it, so a font change
        ' must always come before the AppendText it is meant for.
        TxPRINT.AppendText(TBP1.Text & vbNewLine) 'SCRIVI TITOLO RIQUADRO1("Impostazioni unità")
        ' An empty line separates the title from the label/value rows.
        TxPRINT.AppendText(vbNewLine)

        '1)-MODALITA TESTO (12 caratteri sempre)-----------------------------------------
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)
        ' Labels are padded to 25 characters in Courier New, which is monospaced, so every value
        ' starts in the same column. For example, "Privacy:" is 8 characters and gets 17 spaces. A
        ' label of 25 characters or more gets no padding, and its value follows it directly.
        TxPRINT.AppendText((GB01.Text & ":").PadRight(25)) 'SCRIVI TESTO BOX1(GROUP BOX) Es. modalità testo:
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        ' The value is printed exactly as typed, with no padding or length check applied here.
        TxPRINT.AppendText(Txpw.Text & vbNewLine) 'SCRIVI VALORE MODALITA TESTO

        '2)-MODALITA IMPOSTAZIONE-----------------------------------------------------
        Select Case CB01.Checked
            ' Both branches print the same rows: setting mode, master number and the Privacy
            ' label. They differ in which control supplies the setting-mode value and in whether
            ' privacy options are listed.
            Case False
                'CASO 1 : ANY IMPOSTAZIONE AMMESSA !!
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)
                ' The label comes from LB01 in both branches, so only the value changes with CB01.
                TxPRINT.AppendText((LB01.Text & ":").PadRight(25)) 'SCRIVI TESTO BOX2(GROUP BOX) Es. modalità impostazione:
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
                ' In this branch the value is read from CB02.Text. The checked branch reads
                ' CB01.Text instead.
                TxPRINT.AppendText(CB02.Text & vbNewLine) 'SCRIVI VALORE MODALITA IMPOSTAZIONE Es. data "ON"

                '3)-MODALITA MASTER---------------------------------------------------------
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)
                ' The master row is the same in both branches. Any change here must be made in
                ' both places.
                TxPRINT.AppendText((GB02.Text & ":").PadRight(25)) 'SCRIVI TESTO BOX3(GROUP BOX) Es. modalità master:
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
                ' The master number is printed as typed, and an empty box gives an empty value
                ' after the padded label.
                TxPRINT.AppendText(TxMaster.Text & vbNewLine) 'SCRIVI NUMERO DI TELEFONO MASTER

                '4)-MODALITA PRIVACY
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)
                ' The label is padded like the others, so a privacy value would start at column
                ' 25.
                TxPRINT.AppendText(("Privacy:").PadRight(25)) 'SCRIVI TESTO PRIVACY
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
                ' In this branch no privacy option is listed. The Privacy row ends with just the
                ' line break.
                TxPRINT.AppendText(vbNewLine)


            Case True
                'CASO 2 : IMPOSTAZIONE DATA OBBLIGATORIA !!
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)
                TxPRINT.AppendText((LB01.Text & ":").PadRight(25)) 'SCRIVI TESTO BOX2(GROUP BOX) Es. modalità impostazione:
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
                ' The value printed here is CB01's own caption, not CB02's.
                TxPRINT.AppendText(CB01.Text & vbNewLine) 'SCRIVI VALORE MODALITA IMPOSTAZIONE Es. data "ON"

                '3)-MODALITA MASTER---------------------------------------------------------
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)
                ' This repeats the master row of the unchecked branch so the layout is the same
                ' either way.
                TxPRINT.AppendText((GB02.Text & ":").PadRight(25)) 'SCRIVI TESTO BOX3(GROUP BOX) Es. modalità master:
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
                TxPRINT.AppendText(TxMaster.Text & vbNewLine) 'SCRIVI NUMERO DI TELEFONO MASTER

                '4)-MODALITA PRIVACY
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)
                TxPRINT.AppendText(("Privacy:").PadRight(25)) 'SCRIVI TESTO PRIVACY
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
                ' Each checked privacy option writes its caption plus a line break. If neither is
                ' checked, the Privacy row gets no line break here, and the first of the two
                ' breaks below ends it.
                If CB03.Checked = True Then
                    TxPRINT.AppendText(CB03.Text & vbNewLine)
                End If
                ' When both options are checked, this caption goes on its own line at column 0,
                ' not under the value column.
                If CB04.Checked = True Then
                    TxPRINT.AppendText(CB04.Text & vbNewLine)
                End If
        End Select

        '****************************************************
        'TESTO PER I COMANDI-AZIONE
        '****************************************************
        TxPRINT.AppendText(vbNewLine)
        ' The second break leaves an empty line before the second title. It is one line fewer when
        ' no privacy option was written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Arial", 14, FontStyle.Bold)
        ' The second section title uses the same font as the first.
        TxPRINT.AppendText(TBP2.Text & vbNewLine) 'SCRIVI TITOLO RIQUADRO2("Comandi di azione")

        ' An empty line separates the title from the first event block.
        TxPRINT.AppendText(vbNewLine)
        ' Event headers are bold. Each header switches to regular type for its SMS rows, and the
        ' bold font is set again before the next header.
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°1(ON->OFF)
        If SMSlib1.CI11S1.Checked = True Then
            ' This header appears only when the input's first outgoing SMS is enabled, because the
            ' block test and the SMS n°1 test read the same checkbox. So a printed header is
            ' always followed by an SMS n°1 row. Its wording comes from lng lookups keyed "M042"
            ' and "M043", plus the input number and the ON->OFF direction.
            TxPRINT.AppendText(lng.GetString("M042") & " n°1: " & lng.GetString("M043") & " ON->OFF" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI11S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Each SMS row is "SMS n°k: " (9 characters), an extra space, the number padded to
                ' 23 characters, and then the text. The text therefore starts at character 33. A
                ' 13-digit number gets 10 spaces of padding. A number longer than 23 characters
                ' pushes its text further right.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI1NS11.Text.PadRight(23) & SMSlib1.TI1TS11.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI11S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' The SMS checks are nested, so slot k is printed only if slots 1 to k-1 are
                    ' all enabled. If slot 2 is disabled, slots 3 to 5 are left out even when they
                    ' are checked.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI1NS21.Text.PadRight(23) & SMSlib1.TI1TS21.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI11S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        ' Slot 3 depends on slots 1 and 2 both being enabled.
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI1NS31.Text.PadRight(23) & SMSlib1.TI1TS31.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI11S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            ' Slot 4 is reached only when slots 1 to 3 are enabled.
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI1NS41.Text.PadRight(23) & SMSlib1.TI1TS41.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI11S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot, so no font is set after it. The font is
                                ' reset before the next header.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI1NS51.Text.PadRight(23) & SMSlib1.TI1TS51.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This empty line is written whether or not the block above printed anything. Disabled
        ' blocks therefore show up as extra blank lines rather than disappearing.
        TxPRINT.AppendText(vbNewLine)
        ' Bold is set again because the previous block may have left regular type active.
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°1(OFF->ON)
        If SMSlib1.CI10S1.Checked = True Then
            ' Input 1 OFF->ON reads the CI10S* checkboxes and the TI1NS*0 / TI1TS*0 boxes. The
            ' ON->OFF block of the same input uses CI11S* and TI1NS*1 / TI1TS*1. Keep this pairing
            ' when copying a block.
            TxPRINT.AppendText(lng.GetString("M042") & " n°1: " & lng.GetString("M043") & " OFF->ON" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI10S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Same column layout as the ON->OFF rows, so both directions line up on the page.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI1NS10.Text.PadRight(23) & SMSlib1.TI1TS10.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI10S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' The nesting rule is the same: slot 2 of OFF->ON is shown only when slot 1 of
                    ' OFF->ON is enabled.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI1NS20.Text.PadRight(23) & SMSlib1.TI1TS20.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI10S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI1NS30.Text.PadRight(23) & SMSlib1.TI1TS30.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI10S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI1NS40.Text.PadRight(23) & SMSlib1.TI1TS40.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI10S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last OFF->ON slot of input 1.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI1NS50.Text.PadRight(23) & SMSlib1.TI1TS50.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 2. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°2(ON->OFF)
        If SMSlib1.CI21S1.Checked = True Then
            ' Input 2 ON->OFF reads CI21S* with TI2NS*1 / TI2TS*1. The header text differs from
            ' input 1's only by the number.
            TxPRINT.AppendText(lng.GetString("M042") & " n°2: " & lng.GetString("M043") & " ON->OFF" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI21S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is always printed under this header because the header itself depends on
                ' CI21S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI2NS11.Text.PadRight(23) & SMSlib1.TI2TS11.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI21S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' Slots 2 to 5 of input 2 follow the same chain: each one requires every
                    ' earlier slot to be enabled.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI2NS21.Text.PadRight(23) & SMSlib1.TI2TS21.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI21S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI2NS31.Text.PadRight(23) & SMSlib1.TI2TS31.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI21S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI2NS41.Text.PadRight(23) & SMSlib1.TI2TS41.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI21S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 2 ON->OFF.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI2NS51.Text.PadRight(23) & SMSlib1.TI2TS51.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 2 OFF->ON. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°2(OFF->ON)
        If SMSlib1.CI20S1.Checked = True Then
            ' Input 2 OFF->ON reads CI20S* with TI2NS*0 / TI2TS*0.
            TxPRINT.AppendText(lng.GetString("M042") & " n°2: " & lng.GetString("M043") & " OFF->ON" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI20S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' The header and slot 1 share the checkbox CI20S1, so they appear or disappear
                ' together.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI2NS10.Text.PadRight(23) & SMSlib1.TI2TS10.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI20S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' Slot 2 is shown only when slot 1 is enabled.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI2NS20.Text.PadRight(23) & SMSlib1.TI2TS20.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI20S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI2NS30.Text.PadRight(23) & SMSlib1.TI2TS30.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI20S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI2NS40.Text.PadRight(23) & SMSlib1.TI2TS40.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI20S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 2 OFF->ON.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI2NS50.Text.PadRight(23) & SMSlib1.TI2TS50.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 3. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°3(ON->OFF)
        If SMSlib1.CI31S1.Checked = True Then
            ' Input 3 ON->OFF reads CI31S* with TI3NS*1 / TI3TS*1.
            TxPRINT.AppendText(lng.GetString("M042") & " n°3: " & lng.GetString("M043") & " ON->OFF" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI31S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is tied to the header through CI31S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI3NS11.Text.PadRight(23) & SMSlib1.TI3TS11.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI31S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' The slot chain for input 3 ON->OFF starts here. Each row requires all
                    ' earlier slots to be enabled.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI3NS21.Text.PadRight(23) & SMSlib1.TI3TS21.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI31S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI3NS31.Text.PadRight(23) & SMSlib1.TI3TS31.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI31S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI3NS41.Text.PadRight(23) & SMSlib1.TI3TS41.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI31S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 3 ON->OFF.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI3NS51.Text.PadRight(23) & SMSlib1.TI3TS51.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 3 OFF->ON. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°3(OFF->ON)
        If SMSlib1.CI30S1.Checked = True Then
            ' Input 3 OFF->ON reads CI30S* with TI3NS*0 / TI3TS*0.
            TxPRINT.AppendText(lng.GetString("M042") & " n°3: " & lng.GetString("M043") & " OFF->ON" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI30S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is tied to the header through CI30S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI3NS10.Text.PadRight(23) & SMSlib1.TI3TS10.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI30S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' Slot 2 is shown only when slot 1 is enabled.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI3NS20.Text.PadRight(23) & SMSlib1.TI3TS20.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI30S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI3NS30.Text.PadRight(23) & SMSlib1.TI3TS30.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI30S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI3NS40.Text.PadRight(23) & SMSlib1.TI3TS40.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI30S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 3 OFF->ON.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI3NS50.Text.PadRight(23) & SMSlib1.TI3TS50.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 4. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°4(ON->OFF)
        If SMSlib1.CI41S1.Checked = True Then
            ' Input 4 ON->OFF reads CI41S* with TI4NS*1 / TI4TS*1.
            TxPRINT.AppendText(lng.GetString("M042") & " n°4: " & lng.GetString("M043") & " ON->OFF" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI41S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is tied to the header through CI41S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI4NS11.Text.PadRight(23) & SMSlib1.TI4TS11.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI41S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' The slot chain for input 4 ON->OFF starts here.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI4NS21.Text.PadRight(23) & SMSlib1.TI4TS21.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI41S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI4NS31.Text.PadRight(23) & SMSlib1.TI4TS31.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI41S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI4NS41.Text.PadRight(23) & SMSlib1.TI4TS41.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI41S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 4 ON->OFF.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI4NS51.Text.PadRight(23) & SMSlib1.TI4TS51.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 4 OFF->ON. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°4(OFF->ON)
        If SMSlib1.CI40S1.Checked = True Then
            ' Input 4 OFF->ON reads CI40S* with TI4NS*0 / TI4TS*0.
            TxPRINT.AppendText(lng.GetString("M042") & " n°4: " & lng.GetString("M043") & " OFF->ON" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI40S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is tied to the header through CI40S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI4NS10.Text.PadRight(23) & SMSlib1.TI4TS10.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI40S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' Slot 2 is shown only when slot 1 is enabled.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI4NS20.Text.PadRight(23) & SMSlib1.TI4TS20.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI40S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI4NS30.Text.PadRight(23) & SMSlib1.TI4TS30.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI40S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI4NS40.Text.PadRight(23) & SMSlib1.TI4TS40.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI40S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 4 OFF->ON.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI4NS50.Text.PadRight(23) & SMSlib1.TI4TS50.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 5. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°5(ON->OFF)
        If SMSlib1.CI51S1.Checked = True Then
            ' Input 5 ON->OFF reads CI51S* with TI5NS*1 / TI5TS*1.
            TxPRINT.AppendText(lng.GetString("M042") & " n°5: " & lng.GetString("M043") & " ON->OFF" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI51S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is tied to the header through CI51S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI5NS11.Text.PadRight(23) & SMSlib1.TI5TS11.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI51S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' The slot chain for input 5 ON->OFF starts here.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI5NS21.Text.PadRight(23) & SMSlib1.TI5TS21.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI51S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI5NS31.Text.PadRight(23) & SMSlib1.TI5TS31.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI51S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI5NS41.Text.PadRight(23) & SMSlib1.TI5TS41.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI51S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 5 ON->OFF.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI5NS51.Text.PadRight(23) & SMSlib1.TI5TS51.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 5 OFF->ON. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°5(OFF->ON)
        If SMSlib1.CI50S1.Checked = True Then
            ' Input 5 OFF->ON reads CI50S* with TI5NS*0 / TI5TS*0.
            TxPRINT.AppendText(lng.GetString("M042") & " n°5: " & lng.GetString("M043") & " OFF->ON" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI50S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is tied to the header through CI50S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI5NS10.Text.PadRight(23) & SMSlib1.TI5TS10.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI50S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' Slot 2 is shown only when slot 1 is enabled.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI5NS20.Text.PadRight(23) & SMSlib1.TI5TS20.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI50S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI5NS30.Text.PadRight(23) & SMSlib1.TI5TS30.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI50S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI5NS40.Text.PadRight(23) & SMSlib1.TI5TS40.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI50S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 5 OFF->ON.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI5NS50.Text.PadRight(23) & SMSlib1.TI5TS50.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before input 6. It is always written.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°6(ON->OFF)
        If SMSlib1.CI61S1.Checked = True Then
            ' Input 6 ON->OFF reads CI61S* with TI6NS*1 / TI6TS*1.
            TxPRINT.AppendText(lng.GetString("M042") & " n°6: " & lng.GetString("M043") & " ON->OFF" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI61S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is tied to the header through CI61S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI6NS11.Text.PadRight(23) & SMSlib1.TI6TS11.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI61S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' The slot chain for input 6 ON->OFF starts here.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI6NS21.Text.PadRight(23) & SMSlib1.TI6TS21.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI61S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI6NS31.Text.PadRight(23) & SMSlib1.TI6TS31.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI61S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI6NS41.Text.PadRight(23) & SMSlib1.TI6TS41.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI61S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the last slot of input 6 ON->OFF.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI6NS51.Text.PadRight(23) & SMSlib1.TI6TS51.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' This is the spacer before the final block. Output ends after that block, with no
        ' trailing blank line.
        TxPRINT.AppendText(vbNewLine)
        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Bold)
        '******************************************************************************************************
        'EVENTI n°6(OFF->ON)
        If SMSlib1.CI60S1.Checked = True Then
            ' Input 6 OFF->ON reads CI60S* with TI6NS*0 / TI6TS*0. It is the last block printed.
            TxPRINT.AppendText(lng.GetString("M042") & " n°6: " & lng.GetString("M043") & " OFF->ON" & vbNewLine) 'SCRIVI SE ABILITARE O DISABILITARE EVENTI 
            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

            '1)Sms Uscente n°1---------------------------------------------------------------------------------
            If SMSlib1.CI60S1.Checked = True Then 'SE SMS USCENTE n°1 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                ' Slot 1 is tied to the header through CI60S1.
                TxPRINT.AppendText("SMS n°1: " & " " & SMSlib1.TI6NS10.Text.PadRight(23) & SMSlib1.TI6TS10.Text & vbNewLine)
                TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                '2)Sms Uscente n°2---------------------------------------------------------------------------------
                If SMSlib1.CI60S2.Checked = True Then 'SE SMS USCENTE n°2 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                    ' Slot 2 is shown only when slot 1 is enabled.
                    TxPRINT.AppendText("SMS n°2: " & " " & SMSlib1.TI6NS20.Text.PadRight(23) & SMSlib1.TI6TS20.Text & vbNewLine)
                    TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                    '3)Sms Uscente n°3---------------------------------------------------------------------------------
                    If SMSlib1.CI60S3.Checked = True Then 'SE SMS USCENTE n°3 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                        TxPRINT.AppendText("SMS n°3: " & " " & SMSlib1.TI6NS30.Text.PadRight(23) & SMSlib1.TI6TS30.Text & vbNewLine)
                        TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                        '4)Sms Uscente n°4---------------------------------------------------------------------------------
                        If SMSlib1.CI60S4.Checked = True Then 'SE SMS USCENTE n°4 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                            TxPRINT.AppendText("SMS n°4: " & " " & SMSlib1.TI6NS40.Text.PadRight(23) & SMSlib1.TI6TS40.Text & vbNewLine)
                            TxPRINT.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

                            '5)Sms Uscente n°5---------------------------------------------------------------------------------
                            If SMSlib1.CI60S5.Checked = True Then 'SE SMS USCENTE n°5 ABILITATO SCRIVI I VALORI, ALTRIMENTI SARA' DISABILITATO
                                ' This is the final row the method can write. Nothing is appended
                                ' after it.
                                TxPRINT.AppendText("SMS n°5: " & " " & SMSlib1.TI6NS50.Text.PadRight(23) & SMSlib1.TI6TS50.Text & vbNewLine)

                            End If

                        End If

                    End If

                End If

            End If

        End If
    End Sub
End Class
