' Prints the text of TxPRINT over as many pages as it needs. BeginPrint refills the control and
' resets _printLength. Each PrintPage call continues from _printLength. EndPrint finishes
' formatting and empties the control.
#Region "Imports"

Imports System
Imports Microsoft.Win32
Imports System.IO.Ports
Imports System.Net.Mail
Imports It.Significa.DorbeTia
Imports System.Drawing
Imports System.Drawing.Printing

#End Region

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Variabili"

#End Region

#Region "Routine di Stampa"

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        TxPRINT.Clear()
        TestodiStampa(TxPRINT)
        ' Starting from zero makes every job print from the first character, not from where the
        ' last job stopped.
        _printLength = 0
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        _printLength = TxPRINT.FormatRange(False, e, _printLength, TxPRINT.TextLength)
        ' Printing continues while the stored position is still short of the text length.
        If _printLength < TxPRINT.TextLength Then
            'Indico che vi sono ulteriori pagine da stampare
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint
        TxPRINT.FormatRangeDone()
        TxPRINT.Clear()
    End Sub

#End Region

End Class
