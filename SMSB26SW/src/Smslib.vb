Namespace Smslib

    ''' <summary>
    ''' The inputs tab: TBC1 has a page for each input g = 1 to 6, and each page an ON->OFF (b = 1)
    ''' and an OFF->ON (b = 0) group of five SMS slots k, each an enable box CIgbSk, a number box
    ''' TIgNSkb and a text box TIgTSkb.
    ''' </summary>
    Public Class Smslib
        Inherits UserControl

        ''' <summary>
        ''' The members' order gives their values 0 to 3, and Lingua uses that value as an index
        ''' into its label arrays. Any member that is added or moved must be matched in those
        ''' arrays.
        ''' </summary>
        Public Enum language
            English
            Italiano
            Deutsch
            Français
        End Enum

        ''' <summary>
        ''' Holds one page per input, in input order, and Lingua finds each page by its index, 0 to
        ''' 5.
        ''' </summary>
        Public TBC1 As New TabControl
        ''' <summary>The longest SMS text the phonebook takes; AggiornaNumber applies it.</summary>
        Public MaxTex As Integer
        ''' <summary>
        ''' Italian until Lingua is set; the constructor applies this value once the pages and
        ''' groups exist.
        ''' </summary>
        Private _Lingua As language = language.Italiano
        ''' <summary>
        ''' Every group box in the order it was made. For input g, index 2*(g-1) is its ON-&gt;OFF
        ''' group and the next index its OFF-&gt;ON group, and Lingua relies on this order for the
        ''' captions.
        ''' </summary>
        Private ReadOnly Groups As New List(Of GroupBox)

        ''' <summary>
        ''' Only the constructor sets these, by reflection, so each name must match the one SetField
        ''' builds. For example, input 3, OFF-&gt;ON, slot 4 gives CI30S4, TI3NS40 and TI3TS40.
        ''' </summary>
        Public CI11S1, CI11S2, CI11S3, CI11S4, CI11S5, CI10S1, CI10S2, CI10S3, CI10S4, CI10S5 As CheckBox
        Public CI21S1, CI21S2, CI21S3, CI21S4, CI21S5, CI20S1, CI20S2, CI20S3, CI20S4, CI20S5 As CheckBox
        Public CI31S1, CI31S2, CI31S3, CI31S4, CI31S5, CI30S1, CI30S2, CI30S3, CI30S4, CI30S5 As CheckBox
        Public CI41S1, CI41S2, CI41S3, CI41S4, CI41S5, CI40S1, CI40S2, CI40S3, CI40S4, CI40S5 As CheckBox
        Public CI51S1, CI51S2, CI51S3, CI51S4, CI51S5, CI50S1, CI50S2, CI50S3, CI50S4, CI50S5 As CheckBox
        Public CI61S1, CI61S2, CI61S3, CI61S4, CI61S5, CI60S1, CI60S2, CI60S3, CI60S4, CI60S5 As CheckBox
        Public TI1NS11, TI1NS21, TI1NS31, TI1NS41, TI1NS51, TI1NS10, TI1NS20, TI1NS30, TI1NS40, TI1NS50 As TextBox
        Public TI2NS11, TI2NS21, TI2NS31, TI2NS41, TI2NS51, TI2NS10, TI2NS20, TI2NS30, TI2NS40, TI2NS50 As TextBox
        Public TI3NS11, TI3NS21, TI3NS31, TI3NS41, TI3NS51, TI3NS10, TI3NS20, TI3NS30, TI3NS40, TI3NS50 As TextBox
        Public TI4NS11, TI4NS21, TI4NS31, TI4NS41, TI4NS51, TI4NS10, TI4NS20, TI4NS30, TI4NS40, TI4NS50 As TextBox
        Public TI5NS11, TI5NS21, TI5NS31, TI5NS41, TI5NS51, TI5NS10, TI5NS20, TI5NS30, TI5NS40, TI5NS50 As TextBox
        Public TI6NS11, TI6NS21, TI6NS31, TI6NS41, TI6NS51, TI6NS10, TI6NS20, TI6NS30, TI6NS40, TI6NS50 As TextBox
        Public TI1TS11, TI1TS21, TI1TS31, TI1TS41, TI1TS51, TI1TS10, TI1TS20, TI1TS30, TI1TS40, TI1TS50 As TextBox
        Public TI2TS11, TI2TS21, TI2TS31, TI2TS41, TI2TS51, TI2TS10, TI2TS20, TI2TS30, TI2TS40, TI2TS50 As TextBox
        Public TI3TS11, TI3TS21, TI3TS31, TI3TS41, TI3TS51, TI3TS10, TI3TS20, TI3TS30, TI3TS40, TI3TS50 As TextBox
        Public TI4TS11, TI4TS21, TI4TS31, TI4TS41, TI4TS51, TI4TS10, TI4TS20, TI4TS30, TI4TS40, TI4TS50 As TextBox
        Public TI5TS11, TI5TS21, TI5TS31, TI5TS41, TI5TS51, TI5TS10, TI5TS20, TI5TS30, TI5TS40, TI5TS50 As TextBox
        Public TI6TS11, TI6TS21, TI6TS31, TI6TS41, TI6TS51, TI6TS10, TI6TS20, TI6TS30, TI6TS40, TI6TS50 As TextBox
        Public Sub New()
            TBC1.Dock = DockStyle.Fill
            Controls.Add(TBC1)
            For g As Integer = 1 To 6
                Dim page As New TabPage
                TBC1.TabPages.Add(page)
                For Each b As Integer In New Integer() {1, 0}
                    Dim group As New GroupBox
                    ' ON->OFF groups sit at y 6 and OFF->ON groups at y 184. With a height of 172
                    ' the first ends at 178, so the two are 6 pixels apart.
                    group.SetBounds(8, If(b = 1, 6, 184), 490, 172)
                    page.Controls.Add(group)
                    Groups.Add(group)
                    For k As Integer = 1 To 5
                        ' Rows start at 22 and are 29 pixels apart, so slot 5 starts at 138 and
                        ' ends at 160, inside the 172-pixel group.
                        Dim y As Integer = 22 + (k - 1) * 29
                        Dim enable As New CheckBox
                        enable.Text = "SMS n°" & k
                        enable.SetBounds(10, y, 80, 22)
                        Dim number As New TextBox
                        number.MaxLength = 20
                        number.SetBounds(95, y, 130, 22)
                        Dim text As New TextBox
                        text.SetBounds(232, y, 248, 22)
                        group.Controls.AddRange(New Control() {enable, number, text})
                        ' The digit b comes before S in the enable box's name but after the slot
                        ' number in the names of the two text boxes.
                        SetField("CI" & g & b & "S" & k, enable)
                        SetField("TI" & g & "NS" & k & b, number)
                        SetField("TI" & g & "TS" & k & b, text)
                    Next
                Next
            Next
            ' Runs last because the setter captions pages and groups by index, and these exist
            ' only from this point.
            Lingua = _Lingua
        End Sub

        ''' <summary>
        ''' The control's Name is set too, and TextBoxes matches on it. GetField finds only public
        ''' fields, and an unknown name gives Nothing, so SetValue then throws.
        ''' </summary>
        Private Sub SetField(ByVal Name As String, ByVal Value As Control)
            Value.Name = Name
            GetType(Smslib).GetField(Name).SetValue(Me, Value)
        End Sub

        Private Iterator Function TextBoxes(ByVal Kind As String) As IEnumerable(Of TextBox)
            For Each group As GroupBox In Groups
                For Each c As Control In group.Controls
                    ' Matches on part of the name, so "TS" yields the text boxes and "NS" the
                    ' number boxes. No enable box's name contains either, so the cast holds.
                    If c.Name.Contains(Kind) Then Yield CType(c, TextBox)
                Next
            Next
        End Function

        ''' <summary>Limits every SMS text to MaxTex characters, cutting longer ones.</summary>
        Public Sub AggiornaNumber()
            ' MaxTex must be set first: at its default of 0, every nonempty text is cut to an
            ' empty string, and a negative value makes MaxLength throw.
            For Each box As TextBox In TextBoxes("TS")
                box.MaxLength = MaxTex
                If box.TextLength > MaxTex Then box.Text = box.Text.Substring(0, MaxTex)
            Next
        End Sub

        ''' <summary>Empties every number and text and clears every enable box.</summary>
        Public Sub Cancella()
            For Each group As GroupBox In Groups
                For Each c As Control In group.Controls
                    ' Each group holds only enable, number and text boxes, so every control that
                    ' is not a CheckBox is a TextBox to empty.
                    If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = False Else c.Text = ""
                Next
            Next
        End Sub

        Public Property Lingua() As language
            Get
                Return _Lingua
            End Get
            Set(ByVal Value As language)
                _Lingua = Value
                ' The enum value indexes the array directly, so English gives Input and Français
                ' gives Entrée; a value outside 0 to 3 throws.
                Dim input As String = New String() {"Input", "Ingresso", "Eingang", "Entrée"}(Value)
                Dim columns As String = New String() {"number / text", "numero / testo", "Nummer / Text", "numéro / texte"}(Value)
                For g As Integer = 0 To 5
                    ' In English, for example, the tabs read Input 1 to Input 6.
                    TBC1.TabPages(g).Text = input & " " & (g + 1)
                    Groups(2 * g).Text = "ON->OFF: " & columns
                    Groups(2 * g + 1).Text = "OFF->ON: " & columns
                Next
            End Set
        End Property

    End Class

End Namespace
