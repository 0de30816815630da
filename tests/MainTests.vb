Imports System.Drawing.Printing
Imports SMSB26SW

''' <summary>FrmMain's own jobs without the modem: files, report, languages, checks, About.</summary>
<Collection("Program")>
Public Class MainTests

    ''' <summary>
    ''' Each test gets the main window from Window. Its controls are read and set through OnUi.
    ''' </summary>
    Private ReadOnly W As FrmMain = Window()

    <Fact>
    Public Sub SaveWritesAFileThatOpenReadsBack()
        ' Fill and AssertFilled work as a pair: the file written after Fill must, once opened into
        ' a cleared form, give back what AssertFilled expects.
        Fill("2468", "+39347123456")
        ' A name without the extension gets it, and replaces the file of that name.
        Dim name As String = Path.Combine(Path.GetTempPath, "saved " & Guid.NewGuid.ToString("N"))
        Dim file As String = name & ".B26"
        IO.File.WriteAllText(file, "an older file" & vbCrLf)
        Click("mnuSalva")
        ChooseFile(Control(Of FileDialog)("SaveFileDialog1"), name)
        Dim lines() As String = IO.File.ReadAllLines(file)
        Assert.Equal(62, lines.Length)
        Assert.Equal("1;0;2468;1", lines(0))
        Assert.Equal("21;1;+39333444555;Door open", lines(12))

        ' The form is cleared first, so the password returning proves that Open read the file. The
        ' wait allows up to 10 seconds for the open to finish.
        Fill("", "")
        Click("mnuApri")
        ChooseFile(Control(Of FileDialog)("OpenFileDialog1"), file)
        WaitUntil(Function() Text("Txpw") = "2468", 10)
        AssertFilled()
    End Sub

    ''' <summary>Pages the report as the print preview and the printer get it: the text of each page and where the next begins.</summary>
    Private Function Report(ByVal Item As String, ByVal Confirm As Func(Of Form)) As List(Of Integer)
        ' For each PrintPage raised, the handler records the text length of TxPRINT, read on the
        ' UI thread.
        Dim starts As New List(Of Integer)
        Dim document As PrintDocument = Control(Of PrintDocument)("PrintDocument1")
        Dim box As RichTextBoxEx = Control(Of RichTextBoxEx)("TxPRINT")
        Dim count As PrintPageEventHandler = Sub(s, e) starts.Add(OnUi(W, Function() box.TextLength))
        AddHandler document.PrintPage, count
        ' The handler is removed in Finally, so that a later Report on the same PrintDocument
        ' counts only its own pages, even when a wait times out.
        Try
            Click(Item)
            Dim dialog As Form = Confirm()
            ' The first page may take up to 30 seconds. The following second of sleep lets the
            ' remaining pages be raised before they are counted.
            WaitUntil(Function() starts.Count > 0, 30)
            Thread.Sleep(1000)
            If dialog IsNot Nothing Then
                ' The preview is closed as its Close button does, so that the next one lays the pages out anew.
                OnUi(dialog, Sub() dialog.Close())
                WaitUntil(Function() Not dialog.Visible, 20)
            End If
        Finally
            RemoveHandler document.PrintPage, count
        End Try
        Return starts
    End Function

    <Fact>
    Public Sub PrintPreviewAndPrintLayTheReportOutPageByPage()
        Fill("1357", "+39347123456")
        OnUi(W, Sub()
                    ' The controls are flattened from each input tab page to its group boxes to
                    ' their children. Every CheckBox is checked, and every other control gets a
                    ' number ending in the length of its name, so that the report fills more than
                    ' one page.
                    For Each c As Control In Inputs.TBC1.TabPages.Cast(Of TabPage).SelectMany(Function(p) p.Controls.Cast(Of Control)).SelectMany(Function(g) g.Controls.Cast(Of Control))
                        If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = True Else c.Text = "+3933300011" & c.Name.Length
                    Next
                End Sub)
        ' The list of print jobs is taken now, so that only jobs added by this test are counted at
        ' the end.
        Dim before() As String = Printed()
        Dim pages As List(Of Integer) = Report("mnuAnteprima", Function() WaitForm(Function(f) TypeOf f Is PrintPreviewDialog))
        Assert.True(pages.Count >= 2, "the full report takes more than one page")
        Dim box As RichTextBoxEx = Control(Of RichTextBoxEx)("TxPRINT")
        ' Once the preview has closed, TxPRINT must be empty again.
        Assert.Equal(0, OnUi(W, Function() box.TextLength))

        ' Printed after a preview, the report goes to the printer with every line.
        pages = Report("mnuStampa", Function()
                                         Dim dialog As Form = WaitForm(Function(f) f.GetType.Name = "DialogForm" AndAlso f.Text = "Print")
                                         OnUi(dialog, Sub() dialog.AcceptButton.PerformClick())
                                         Return Nothing
                                     End Function)
        Assert.True(pages.Count >= 2)
        Dim text As String = PrintedText(before)
        Assert.Contains("+39347123456", text)
        ' Splitting on the marker gives one piece more than it has occurrences, so 60 means 60 SMS
        ' entries in the printed text.
        Assert.Equal(60, Split(text, "SMS n°").Length - 1)

        ' A preview after printing shows the pages again and sends nothing to the printer.
        Assert.True(Report("mnuAnteprima", Function() WaitForm(Function(f) TypeOf f Is PrintPreviewDialog)).Count >= 2)
        ' The wait gives any job from the second preview time to appear. Only the job from
        ' mnuStampa may be new.
        Thread.Sleep(5000)
        Assert.Equal(1, Printed().Except(before).Count)
    End Sub

    <Fact>
    Public Sub FormatRangeFillsAPageAndReturnsTheFirstCharacterLeftOver()
        Dim box As RichTextBoxEx = Control(Of RichTextBoxEx)("TxPRINT")
        Using page As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(page)
            ' The layout area is 750 by 200 hundredths of an inch from a 50,50 margin, on a page
            ' of 850 by 1100.
            Dim e As New PrintPageEventArgs(g, New Rectangle(50, 50, 750, 200), New Rectangle(0, 0, 850, 1100), New PageSettings)
            Dim result() As Integer = OnUi(W, Function()
                                                  box.Text = String.Join(vbLf, Enumerable.Range(1, 40).Select(Function(i) "line " & i))
                                                  box.SelectAll()
                                                  box.SelectionFont = New Font("Courier New", 10)
                                                  Dim first As Integer = box.FormatRange(True, e, 0, box.TextLength)
                                                  Dim last As Integer = box.FormatRange(False, e, first, box.TextLength)
                                                  ' FormatRangeDone is called before the box is
                                                  ' cleared, once both layouts are done.
                                                  box.FormatRangeDone()
                                                  box.Clear()
                                                  Return New Integer() {first, last}
                                              End Function)
            ' The margins, in 1/100 inch, are laid out in points.
            g.PageUnit = GraphicsUnit.Point
            Dim perPage As Integer = CInt(Math.Floor(200 * 0.72 / New Font("Courier New", 10).GetHeight(g)))
            Assert.Equal(String.Join(vbLf, Enumerable.Range(1, perPage).Select(Function(i) "line " & i)).Length + 1, result(0))
            ' The second call starts at the first one's result and must return a position further
            ' on.
            Assert.True(result(1) > result(0))
        End Using
    End Sub

    <Fact>
    Public Sub LanguageMenuChangesEveryCaptionAndMovesTheCheck()
        ' The form's Engine component must follow the menu's language, as well as the captions do.
        Dim engine As DorbeTia.Engine = Control(Of DorbeTia.Engine)("RS232")
        For Each l In {New With {.Item = "mnuEnglish", .Open = "Open", .Tab = "Configuration", .Input = "Input 1", .Lib = DorbeTia.Engine.language.UK},
                       New With {.Item = "mnuItaliano", .Open = "Apri", .Tab = "Configurazione", .Input = "Ingresso 1", .Lib = DorbeTia.Engine.language.IT},
                       New With {.Item = "mnuFrançais", .Open = "Ouvrir", .Tab = "Configuration", .Input = "Entrée 1", .Lib = DorbeTia.Engine.language.FR},
                       New With {.Item = "mnuDeutsch", .Open = "Öffnen", .Tab = "Konfiguration", .Input = "Eingang 1", .Lib = DorbeTia.Engine.language.DE}}
            Click(l.Item)
            ' The captions change after the click, so the test waits up to 10 seconds for both the
            ' menu and the tab to show the new language.
            WaitUntil(Function() Text("mnuApri") = l.Open AndAlso Text("TBP1") = l.Tab, 10)
            Assert.Equal(l.Input, OnUi(W, Function() Inputs.TBC1.TabPages(0).Text))
            Assert.Equal(l.Lib, engine.Lingua)
            For Each item As String In {"mnuEnglish", "mnuItaliano", "mnuDeutsch", "mnuFrançais"}
                ' Exactly one language item is checked after each switch: the one just clicked.
                Assert.Equal(item = l.Item, OnUi(W, Function() Control(Of MenuItem)(item).Checked))
            Next
        Next
    End Sub

    <Fact>
    Public Sub PasswordTakesFourDigitsAndEnablesSaveAndPrint()
        Fill("", "")
        Dim box As TextBox = Control(Of TextBox)("Txpw")
        Dim message As String = Nothing
        ' A letter brings a message that mentions 4. The first three digits are taken silently,
        ' and Save stays disabled until the fourth digit enables both Save and Print.
        Assert.True(TypeKey(box, "x"c, message))
        Assert.Contains("4", message)
        For Each digit As Char In "123"
            Assert.False(TypeKey(box, digit))
        Next
        Assert.False(OnUi(W, Function() Control(Of MenuItem)("mnuSalva").Enabled))
        Assert.False(TypeKey(box, "4"c))
        Assert.True(OnUi(W, Function() Control(Of MenuItem)("mnuSalva").Enabled AndAlso Control(Of MenuItem)("mnuStampa").Enabled))
        ' Text set directly that contains a non-digit is cleared rather than kept.
        OnUi(W, Sub() box.Text = "12a4")
        Assert.Equal("", Text("Txpw"))
    End Sub

    <Fact>
    Public Sub MasterNumberIsAPlusAndDigits()
        Fill("1234", "")
        OnUi(W, Sub() Control(Of CheckBox)("CB01").Checked = True)
        Dim box As TextBox = Control(Of TextBox)("TxMaster")
        Dim message As String = Nothing
        ' After CB01 is checked, a digit is refused as the first character with a message that
        ' mentions "+". The plus is then taken, a letter is refused with the same hint and a digit
        ' is taken, which leaves "+3".
        Assert.True(TypeKey(box, "3"c, message))
        Assert.Contains("+", message)
        Assert.False(TypeKey(box, "+"c))
        Assert.True(TypeKey(box, "a"c, message))
        Assert.Contains("+", message)
        Assert.False(TypeKey(box, "3"c))
        Assert.Equal("+3", Text("TxMaster"))
        ' Text set directly without a leading plus is cleared.
        OnUi(W, Sub() box.Text = "39")
        Assert.Equal("", Text("TxMaster"))
    End Sub

    <Fact>
    Public Sub TheFirstCheckedSlotWithAnEmptyBoxIsShownAndWarned()
        Fill("1234", "")
        OnUi(W, Sub()
                    ' The first checked slot has a number. The second is checked but left empty.
                    Input(Of CheckBox)("CI41S2").Checked = True
                    Input(Of TextBox)("TI4NS21").Text = "+39333"
                    Input(Of CheckBox)("CI50S4").Checked = True
                End Sub)
        Click("mnuSalva")
        ' Saving with that empty slot gives message M060 and shows where the slot is: the second
        ' main tab and the fourth input tab.
        Assert.Equal(OnUi(W, Function() W.lng.GetString("M060")), AnswerMessage())
        Assert.Equal(1, OnUi(W, Function() Control(Of TabControl)("TBC1").SelectedIndex))
        Assert.Equal(3, OnUi(W, Function() Inputs.TBC1.SelectedIndex))
    End Sub

    <Fact>
    Public Sub AboutOpens()
        Click("mnuAbout")
        ' The About window must appear and close with OK.
        Close(WaitForm(Of FrmAbout)(), DialogResult.OK)
    End Sub

    <Fact>
    Public Sub TypingABarRevealsTheTerminalMenu()
        Dim message As String = Nothing
        ' Hidden until then, also after the language that the window starts in has set the captions.
        Assert.False(OnUi(W, Function() Control(Of MenuItem)("mnuElettro").Visible OrElse Control(Of MenuItem)("mnuSeparator03").Visible))
        ' Typing a bar on the main tab control gives a message and shows the terminal item.
        Assert.False(TypeKey(Control(Of TabControl)("TBC1"), "|"c, message))
        Assert.Equal("Terminal is been activated!", message)
        Assert.True(OnUi(W, Function() Control(Of MenuItem)("mnuElettro").Visible))
    End Sub

End Class
