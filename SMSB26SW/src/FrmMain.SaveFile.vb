Imports System.Data.OleDb
Imports System.ComponentModel

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the user confirms the save dialog and builds the file from scratch. It picks the
    ''' target name, removes any earlier copy, then writes 62 semicolon-separated lines before
    ''' closing: two settings rows keyed 1 and 2, then sixty input rows keyed 11 to 70. e.Cancel is
    ''' left unchanged, so the dialog closes normally after the file is written.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        ' A name ending in ".B26", in any case, is kept; any other gets ".B26" added.
        If SaveFileDialog1.FileName.EndsWith(".B26", StringComparison.OrdinalIgnoreCase) Then
            If System.IO.File.Exists(SaveFileDialog1.FileName) Then
                ' OpenMode.Append keeps existing content, so the old file is deleted first to make
                ' the save replace it rather than extend it.
                System.IO.File.Delete(SaveFileDialog1.FileName)
            End If
            ' PrintLine and FileClose below use the literal number 1, not the value FreeFile
            ' returns. The rows therefore reach this file only when FreeFile hands out 1, which is
            ' the case while no other file is open through FileOpen.
            FileOpen(FreeFile(), SaveFileDialog1.FileName, OpenMode.Append)
        Else
            ' For example, "plan" is saved as "plan.B26" and "plan.txt" as "plan.txt.B26". An
            ' earlier file at that extended name is deleted first for the same reason as above.
            If System.IO.File.Exists(SaveFileDialog1.FileName & ".B26") Then
                System.IO.File.Delete(SaveFileDialog1.FileName & ".B26")
            End If
            FileOpen(FreeFile(), SaveFileDialog1.FileName & ".B26", OpenMode.Append)
        End If
        ' Rows 1 and 2 read controls on this form. Every member starting with a dot belongs to
        ' SMSlib1.
        With SMSlib1
            ' A CheckState joined with & is written as its number: 0 unchecked, 1 checked, 2
            ' indeterminate. Rows 1 and 2 put their text between two flags, unlike the input rows,
            ' which hold flag;number;message.
            PrintLine(1, 1 & ";" & CB02.CheckState & ";" & Txpw.Text & ";" & CB01.CheckState)
            ' With CB04 checked, TxMaster holding "123" and CB03 unchecked, this writes
            ' "2;1;123;0". An empty text box leaves two adjacent semicolons, as in "2;1;;0", so
            ' the line still has four fields.
            PrintLine(1, 2 & ";" & CB04.CheckState & ";" & TxMaster.Text & ";" & CB03.CheckState)
            ' Keys 11 to 70 are ten times the input number plus a slot from 1 to 10. Slots 1 to 5
            ' come from the controls ending in 1 (CI11S1 to CI11S5) and slots 6 to 10 from those
            ' ending in 0. So key 16 is CI10S1 with TI1NS10 and TI1TS10, and input 2 fills keys 21
            ' to 30.
            PrintLine(1, 11 & ";" & .CI11S1.CheckState & ";" & .TI1NS11.Text & ";" & .TI1TS11.Text)
            ' In the text box names, the digit before the last is the slot within its group of
            ' five and the last digit picks the group, so slot 2 of input 1 reads TI1NS21 and
            ' TI1TS21. A checked box with "123" and "TEST" gives "12;1;123;TEST".
            PrintLine(1, 12 & ";" & .CI11S2.CheckState & ";" & .TI1NS21.Text & ";" & .TI1TS21.Text)
            PrintLine(1, 13 & ";" & .CI11S3.CheckState & ";" & .TI1NS31.Text & ";" & .TI1TS31.Text)
            PrintLine(1, 14 & ";" & .CI11S4.CheckState & ";" & .TI1NS41.Text & ";" & .TI1TS41.Text)
            PrintLine(1, 15 & ";" & .CI11S5.CheckState & ";" & .TI1NS51.Text & ";" & .TI1TS51.Text)
            ' Key 16 starts the second group: the check box names switch from CI11 to CI10 and the
            ' text box names end in 0, while the slot digit inside the names restarts at 1.
            PrintLine(1, 16 & ";" & .CI10S1.CheckState & ";" & .TI1NS10.Text & ";" & .TI1TS10.Text)
            PrintLine(1, 17 & ";" & .CI10S2.CheckState & ";" & .TI1NS20.Text & ";" & .TI1TS20.Text)
            PrintLine(1, 18 & ";" & .CI10S3.CheckState & ";" & .TI1NS30.Text & ";" & .TI1TS30.Text)
            PrintLine(1, 19 & ";" & .CI10S4.CheckState & ";" & .TI1NS40.Text & ";" & .TI1TS40.Text)
            ' Key 20 closes input 1 with slot 10, the fifth control of the group ending in 0.
            PrintLine(1, 20 & ";" & .CI10S5.CheckState & ";" & .TI1NS50.Text & ";" & .TI1TS50.Text)
            ' Field text is written unchanged, so a semicolon or line break typed into a number or
            ' message cannot be told apart from the separators.
            PrintLine(1, 21 & ";" & .CI21S1.CheckState & ";" & .TI2NS11.Text & ";" & .TI2TS11.Text)
            PrintLine(1, 22 & ";" & .CI21S2.CheckState & ";" & .TI2NS21.Text & ";" & .TI2TS21.Text)
            PrintLine(1, 23 & ";" & .CI21S3.CheckState & ";" & .TI2NS31.Text & ";" & .TI2TS31.Text)
            PrintLine(1, 24 & ";" & .CI21S4.CheckState & ";" & .TI2NS41.Text & ";" & .TI2TS41.Text)
            PrintLine(1, 25 & ";" & .CI21S5.CheckState & ";" & .TI2NS51.Text & ";" & .TI2TS51.Text)
            PrintLine(1, 26 & ";" & .CI20S1.CheckState & ";" & .TI2NS10.Text & ";" & .TI2TS10.Text)
            PrintLine(1, 27 & ";" & .CI20S2.CheckState & ";" & .TI2NS20.Text & ";" & .TI2TS20.Text)
            PrintLine(1, 28 & ";" & .CI20S3.CheckState & ";" & .TI2NS30.Text & ";" & .TI2TS30.Text)
            PrintLine(1, 29 & ";" & .CI20S4.CheckState & ";" & .TI2NS40.Text & ";" & .TI2TS40.Text)
            PrintLine(1, 30 & ";" & .CI20S5.CheckState & ";" & .TI2NS50.Text & ";" & .TI2TS50.Text)
            ' Input 3 follows the same layout with the digit 3 in every name, so its keys run from
            ' 31 to 40.
            PrintLine(1, 31 & ";" & .CI31S1.CheckState & ";" & .TI3NS11.Text & ";" & .TI3TS11.Text)
            PrintLine(1, 32 & ";" & .CI31S2.CheckState & ";" & .TI3NS21.Text & ";" & .TI3TS21.Text)
            PrintLine(1, 33 & ";" & .CI31S3.CheckState & ";" & .TI3NS31.Text & ";" & .TI3TS31.Text)
            PrintLine(1, 34 & ";" & .CI31S4.CheckState & ";" & .TI3NS41.Text & ";" & .TI3TS41.Text)
            PrintLine(1, 35 & ";" & .CI31S5.CheckState & ";" & .TI3NS51.Text & ";" & .TI3TS51.Text)
            PrintLine(1, 36 & ";" & .CI30S1.CheckState & ";" & .TI3NS10.Text & ";" & .TI3TS10.Text)
            PrintLine(1, 37 & ";" & .CI30S2.CheckState & ";" & .TI3NS20.Text & ";" & .TI3TS20.Text)
            PrintLine(1, 38 & ";" & .CI30S3.CheckState & ";" & .TI3NS30.Text & ";" & .TI3TS30.Text)
            PrintLine(1, 39 & ";" & .CI30S4.CheckState & ";" & .TI3NS40.Text & ";" & .TI3TS40.Text)
            PrintLine(1, 40 & ";" & .CI30S5.CheckState & ";" & .TI3NS50.Text & ";" & .TI3TS50.Text)
            ' Key 41 = 4 × 10 + 1: input 4, slot 1, again taken from the group ending in 1.
            PrintLine(1, 41 & ";" & .CI41S1.CheckState & ";" & .TI4NS11.Text & ";" & .TI4TS11.Text)
            PrintLine(1, 42 & ";" & .CI41S2.CheckState & ";" & .TI4NS21.Text & ";" & .TI4TS21.Text)
            PrintLine(1, 43 & ";" & .CI41S3.CheckState & ";" & .TI4NS31.Text & ";" & .TI4TS31.Text)
            PrintLine(1, 44 & ";" & .CI41S4.CheckState & ";" & .TI4NS41.Text & ";" & .TI4TS41.Text)
            PrintLine(1, 45 & ";" & .CI41S5.CheckState & ";" & .TI4NS51.Text & ";" & .TI4TS51.Text)
            PrintLine(1, 46 & ";" & .CI40S1.CheckState & ";" & .TI4NS10.Text & ";" & .TI4TS10.Text)
            PrintLine(1, 47 & ";" & .CI40S2.CheckState & ";" & .TI4NS20.Text & ";" & .TI4TS20.Text)
            PrintLine(1, 48 & ";" & .CI40S3.CheckState & ";" & .TI4NS30.Text & ";" & .TI4TS30.Text)
            PrintLine(1, 49 & ";" & .CI40S4.CheckState & ";" & .TI4NS40.Text & ";" & .TI4TS40.Text)
            PrintLine(1, 50 & ";" & .CI40S5.CheckState & ";" & .TI4NS50.Text & ";" & .TI4TS50.Text)
            ' Input 5 fills keys 51 to 60 from the CI51 and CI50 check boxes and the TI5 text
            ' boxes.
            PrintLine(1, 51 & ";" & .CI51S1.CheckState & ";" & .TI5NS11.Text & ";" & .TI5TS11.Text)
            PrintLine(1, 52 & ";" & .CI51S2.CheckState & ";" & .TI5NS21.Text & ";" & .TI5TS21.Text)
            PrintLine(1, 53 & ";" & .CI51S3.CheckState & ";" & .TI5NS31.Text & ";" & .TI5TS31.Text)
            PrintLine(1, 54 & ";" & .CI51S4.CheckState & ";" & .TI5NS41.Text & ";" & .TI5TS41.Text)
            PrintLine(1, 55 & ";" & .CI51S5.CheckState & ";" & .TI5NS51.Text & ";" & .TI5TS51.Text)
            PrintLine(1, 56 & ";" & .CI50S1.CheckState & ";" & .TI5NS10.Text & ";" & .TI5TS10.Text)
            PrintLine(1, 57 & ";" & .CI50S2.CheckState & ";" & .TI5NS20.Text & ";" & .TI5TS20.Text)
            PrintLine(1, 58 & ";" & .CI50S3.CheckState & ";" & .TI5NS30.Text & ";" & .TI5TS30.Text)
            PrintLine(1, 59 & ";" & .CI50S4.CheckState & ";" & .TI5NS40.Text & ";" & .TI5TS40.Text)
            PrintLine(1, 60 & ";" & .CI50S5.CheckState & ";" & .TI5NS50.Text & ";" & .TI5TS50.Text)
            ' Input 6 is the last block; its rows use CI61 and CI60 with the TI6 text boxes.
            PrintLine(1, 61 & ";" & .CI61S1.CheckState & ";" & .TI6NS11.Text & ";" & .TI6TS11.Text)
            PrintLine(1, 62 & ";" & .CI61S2.CheckState & ";" & .TI6NS21.Text & ";" & .TI6TS21.Text)
            PrintLine(1, 63 & ";" & .CI61S3.CheckState & ";" & .TI6NS31.Text & ";" & .TI6TS31.Text)
            PrintLine(1, 64 & ";" & .CI61S4.CheckState & ";" & .TI6NS41.Text & ";" & .TI6TS41.Text)
            PrintLine(1, 65 & ";" & .CI61S5.CheckState & ";" & .TI6NS51.Text & ";" & .TI6TS51.Text)
            PrintLine(1, 66 & ";" & .CI60S1.CheckState & ";" & .TI6NS10.Text & ";" & .TI6TS10.Text)
            PrintLine(1, 67 & ";" & .CI60S2.CheckState & ";" & .TI6NS20.Text & ";" & .TI6TS20.Text)
            PrintLine(1, 68 & ";" & .CI60S3.CheckState & ";" & .TI6NS30.Text & ";" & .TI6TS30.Text)
            PrintLine(1, 69 & ";" & .CI60S4.CheckState & ";" & .TI6NS40.Text & ";" & .TI6TS40.Text)
            ' Key 70 = 6 × 10 + 10 is the final row, so a saved file ends with its sixty-second
            ' line.
            PrintLine(1, 70 & ";" & .CI60S5.CheckState & ";" & .TI6NS50.Text & ";" & .TI6TS50.Text)
        End With
        ' Closing file number 1 flushes the buffered rows to disk and releases the number, so the
        ' next FreeFile call can hand out 1 again.
        FileClose(1)
    End Sub
End Class
