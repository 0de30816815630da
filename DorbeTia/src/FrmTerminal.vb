Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Resources
Imports System.IO
Imports System.Drawing.Printing

Public Class FrmTerminal
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#End Region

    'Variabile usata per lo stampaggio
    Private _printLength As Integer

    Private Const VK_NUMLOCK As Short = &H90S
    Private Const VK_SCROLL As Short = &H91S
    Private Const VK_CAPITAL As Short = &H14S
    Private Const KEYEVENTF_EXTENDEDKEY As Short = &H1S
    Private Const KEYEVENTF_KEYUP As Short = &H2S

    Private Const VER_PLATFORM_WIN32_NT As Short = 2
    Private Const VER_PLATFORM_WIN32_WINDOWS As Short = 1

    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        ' > Max Size=128
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)> Public szCSDVersion As String
    End Structure

    Private Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByRef lpVersionInformation As OSVERSIONINFO) As Integer
    Private Declare Sub keybd_event Lib "user32" Alias "keybd_event" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    Private Declare Function GetKeyboardState Lib "user32" Alias "GetKeyboardState" (ByRef pbKeyState As Byte) As Integer
    Private Declare Function SetKeyboardState Lib "user32" Alias "SetKeyboardState" (ByRef lppbKeyState As Byte) As Integer

    Private Sub mnuContCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopia.Click

        Terminal.Copy()

    End Sub

    Private Sub mnuContSelTutto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelTutto.Click

        Terminal.SelectAll()

    End Sub

    Private Sub mnuModificaCommand(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case CType(sender, System.Windows.Forms.MenuItem).Text
            Case "&Taglia" : Terminal.Cut()
            Case "&Copia" : Terminal.Copy()
            Case "&Incolla" : Terminal.Paste()
            Case "Ca&ncella" : Terminal.SelectedText = ""
            Case "&Seleziona tutto" : Terminal.SelectAll()
        End Select

    End Sub

    'Procedure di modifica del testo
    Private Sub SalvaFile(ByVal NomeFile As String)

        Dim S As StreamWriter

        ' Overwrites any existing file with the whole contents of the text box.
        S = New StreamWriter(NomeFile)
        S.Write(Terminal.Text)
        S.Close()
        S = Nothing

    End Sub

    Private Sub mnuColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColor.Click

        ' The dialog opens on the current colour; Cancel leaves the text box unchanged.
        dlgColor.Color = Terminal.ForeColor
        'Mostra le common dialog
        If dlgColor.ShowDialog = DialogResult.OK Then
            Terminal.ForeColor = dlgColor.Color
        End If

    End Sub

    Private Sub mnuFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFont.Click

        dlgFont.Font = Terminal.Font
        'mostra le common dialog
        If dlgFont.ShowDialog() = DialogResult.OK Then
            Terminal.Font = dlgFont.Font
        End If

    End Sub
    Private Sub mnuSfondo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSfondo.Click

        dlgColor.Color = Terminal.BackColor
        'Mostra le common dialog
        If dlgColor.ShowDialog = DialogResult.OK Then
            Terminal.BackColor = dlgColor.Color
        End If

    End Sub

    Private Sub mnuFileSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSalva.Click

        'Salva il file
        If dlgSalva.ShowDialog = DialogResult.OK Then
            SalvaFile(dlgSalva.FileName)
        End If

    End Sub

    Private Sub mnuFileEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEsci.Click

        Me.Close()

    End Sub

    Private Sub mnuFileNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNuovo.Click

        Terminal.Clear()

    End Sub

    Private Sub mnuStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStampa.Click

        ' Initialize the PrintDialog and print the file.
        Dim printDlg As New PrintDialog
        printDlg.Document = PrintDocument1
        PrintDocument1.PrintController = New StandardPrintController

        If printDlg.ShowDialog() = DialogResult.OK Then PrintDocument1.Print()

    End Sub

    Private Sub mnuAnteprima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnteprima.Click

        'Show the PrintPreviewDialog and the document to view.
        Dim previewDlg As New PrintPreviewDialog
        ' Any exception while opening the preview, for example with no printer installed, is shown
        ' as a message instead of ending the program.
        Try
            previewDlg.Document = PrintDocument1
            PrintDocument1.PrintController = New StandardPrintController
            previewDlg.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("An error occurred while trying to load the document for Print Preview. Make sure you currently have access to a printer. A printer must be connected and accessible for Print Preview to work.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        previewDlg.Dispose()

    End Sub

    Private Sub mnuPagina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPagina.Click

        'Show the PageSetupDialog
        Dim PageSetupDialog1 As New PageSetupDialog
        ' The dialog edits the current settings, and on OK they are stored back so the next
        ' PrintPage reads the new margins and orientation.
        With PageSetupDialog1
            .Document = PrintDocument1
            .PageSettings = PrintDocument1.DefaultPageSettings
        End With
        If PageSetupDialog1.ShowDialog = DialogResult.OK Then _
        PrintDocument1.DefaultPageSettings = PageSetupDialog1.PageSettings

    End Sub

    ''' <summary>
    ''' Called once per page. _printLength carries the offset of the next unprinted character
    ''' between calls, so printing always resumes where the last page stopped.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        ' Printing always uses this fixed font, not the font chosen for the text box.
        Dim f As New Font("Microsoft Sans Serif", 12)
        Dim charsOnPage As Integer
        Dim linesPerPage As Integer
        Dim linesFilled As Integer
        Dim area As RectangleF
        Dim defpag As PageSettings
        Dim x, y, w, h As Integer
        'Imposta all'interno della variabile defpag le definizioni della pagina da stampare
        defpag = PrintDocument1.DefaultPageSettings
        'Acquisisce le misure della pagina da stampare
        h = defpag.PaperSize.Height - defpag.Margins.Top - defpag.Margins.Bottom
        w = defpag.PaperSize.Width - defpag.Margins.Left - defpag.Margins.Right
        'Acquisisce il margine sinistro e superiore
        x = defpag.Margins.Left
        y = defpag.Margins.Top
        'Libera la memoria occupata dalla procedura
        defpag = Nothing
        'Imposta h con larghezza e w con altezza se la pagina da stampare è orizzontale
        If PrintDocument1.DefaultPageSettings.Landscape Then
            Dim temp As Integer = h
            h = w
            w = temp
        End If

        'Calcola il numero di linee che possono essere contenute per
        'pagina
        linesPerPage = CInt(h / f.Height)
        'Definisce l'area su cui imprimere il testo
        ' The area is in points, which every Graphics places alike: Mono's printer takes the default
        ' unit, 1/100 inch like the sizes above, for a point and would print past the paper's edge.
        e.Graphics.PageUnit = GraphicsUnit.Point
        area = New RectangleF(x * 0.72F, y * 0.72F, w * 0.72F, h * 0.72F)
        'Imposta il formato in base all'area da stampare
        Dim format As New StringFormat(StringFormatFlags.LineLimit)

        ' _printLength is used to store the last character printed.
        ' Determina l'ultimo carattere stampato e determina il totale dei
        'caratteri che possono essere contenuti all'interno della pagina
        e.Graphics.MeasureString(Mid(Terminal.Text, _printLength + 1), f, area.Size, format, charsOnPage, linesFilled)

        ' Draws the string within the bounds of the page.
        'Stampa il testo
        e.Graphics.DrawString(Mid(Terminal.Text, _printLength + 1), f, System.Drawing.Brushes.Black, area, format)

        ' Remember the last character printed.
        _printLength += charsOnPage
        f.Dispose()
        format.Dispose()

        ' Check for following pages.
        If _printLength < Terminal.Text.Length Then
            ' There are more pages.
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' Assegna il valore 0 alla variabile che definisce
            ' l'ultimo carattere stampato. In questo modo nel caso
            ' in cui si richiami di nuovo la stessa procedura di
            ' stampa non risulta già stampato.
            _printLength = 0
        End If


    End Sub

    ''' <summary>
    ''' The icon is chosen by comparing the item's text, so every item must keep a distinct text.
    ''' The ImageList order must match these indexes. Separators and items not listed here are drawn
    ''' with no image.
    ''' </summary>
    Private Sub MnuXX_DrawItem(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.DrawItemEventArgs) _
           Handles mnuAnteprima.DrawItem, mnuColor.DrawItem, mnuCopia.DrawItem, mnuEsci.DrawItem, mnuFile.DrawItem, mnuFont.DrawItem, mnuFormato.DrawItem, mnuIncolla.DrawItem, mnuNuovo.DrawItem, mnuPagina.DrawItem, mnuSalva.DrawItem, mnuSelTutto.DrawItem, mnuSep01.DrawItem, mnuSep02.DrawItem, mnuSep03.DrawItem, mnuSfondo.DrawItem, mnuStampa.DrawItem

        'Disegna la voce
        If sender.text = mnuCopia.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(0))
        ElseIf sender.text = mnuIncolla.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(1))
        ElseIf sender.text = mnuNuovo.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(2))
        ElseIf sender.text = mnuStampa.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(3))
        ElseIf sender.text = mnuSalva.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(4))
        ElseIf sender.text = mnuFont.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(5))
        ElseIf sender.text = mnuEsci.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(6))
        ElseIf sender.text = mnuSfondo.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(7))
        ElseIf sender.text = mnuColor.Text Then
            MenuXP.DrawItem(e, CType(sender, MenuItem), ImageList1.Images(8))
        Else
            MenuXP.DrawItem(e, CType(sender, MenuItem), Nothing)
        End If

    End Sub

    Private Sub MnuXX_MeasureItem(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.MeasureItemEventArgs) _
           Handles mnuAnteprima.MeasureItem, mnuColor.MeasureItem, mnuCopia.MeasureItem, mnuEsci.MeasureItem, mnuFile.MeasureItem, mnuFont.MeasureItem, mnuFormato.MeasureItem, mnuIncolla.MeasureItem, mnuNuovo.MeasureItem, mnuPagina.MeasureItem, mnuSalva.MeasureItem, mnuSelTutto.MeasureItem, mnuSep01.MeasureItem, mnuSep02.MeasureItem, mnuSep03.MeasureItem, mnuSfondo.MeasureItem, mnuStampa.MeasureItem

        'Dichiara l'altezza e la larghezza delle voci
        MenuXP.MeasureItem(e, CType(sender, MenuItem))

    End Sub

    Private Sub FrmTerminal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The text box is emptied before Caps Lock is forced on, and Closing forces it off again.
        Terminal.Clear()
        'Imposta il CapLock nel frame attivo
        CapsLock(True)

    End Sub

    Private Sub FrmTerminal_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Rimuove il Caps_Lock
        CapsLock(False)

    End Sub

    ''' <summary>
    ''' Forces Caps Lock to the requested state and does nothing when it already matches. A nonzero
    ''' byte for VK_CAPITAL counts as on. Platforms that report neither id are left untouched.
    ''' </summary>
    Private Sub CapsLock(ByVal enable As Boolean)

        'Dichiara le variabili necessarie
        Dim os As OSVERSIONINFO
        ' 256 entries, one per virtual key, as GetKeyboardState and SetKeyboardState expect;
        ' passing keys(0) ByRef hands them the whole array.
        Dim keys(255) As Byte

        ' GetVersionEx reads this size field first, so it must be set before the call.
        os.dwOSVersionInfoSize = Len(os)
        GetVersionEx(os)
        GetKeyboardState(keys(0))

        If enable = False Then
            If CBool(keys(VK_CAPITAL)) Then
                If os.dwPlatformId = VER_PLATFORM_WIN32_WINDOWS Then
                    ' On the Windows 9x platform the toggle is written straight into the keyboard
                    ' state array.
                    keys(VK_CAPITAL) = 0
                    SetKeyboardState(keys(0))
                ElseIf os.dwPlatformId = VER_PLATFORM_WIN32_NT Then
                    ' On NT the toggle is simulated with a key press followed by a release;
                    ' without the release the key would stay held down.
                    keybd_event(VK_CAPITAL, &H45S, KEYEVENTF_EXTENDEDKEY, 0)
                    keybd_event(VK_CAPITAL, &H45S, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                End If
            End If
        ElseIf enable = True Then
            If Not CBool(keys(VK_CAPITAL)) Then
                If os.dwPlatformId = VER_PLATFORM_WIN32_WINDOWS Then
                    keys(VK_CAPITAL) = 1
                    SetKeyboardState(keys(0))
                ElseIf os.dwPlatformId = VER_PLATFORM_WIN32_NT Then
                    ' Same press and release as above, here to switch Caps Lock on.
                    keybd_event(VK_CAPITAL, &H45S, KEYEVENTF_EXTENDEDKEY, 0)
                    keybd_event(VK_CAPITAL, &H45S, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                End If
            End If
        End If

    End Sub

End Class
