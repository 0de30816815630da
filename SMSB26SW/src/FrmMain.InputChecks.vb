Imports System.IO
Imports System.Threading
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form
#Region "Controlli"
    ''' <summary>
    ''' Returns False on the first checked slot with an empty box and reports only that box, so the
    ''' user fixes one box per call. Order is group 1 to 6, and inside each group the CIx1S1..S5
    ''' slots before the CIx0S1..S5 slots. The most work it does is 6 groups x 10 slots x 2 boxes =
    ''' 120 length tests.
    ''' </summary>
    Private Function ControlloIngressi() As Boolean
        ' All members below are read through SMSlib1.
        With SMSlib1
            '1° Cancello dal gruppo ingressi 1° Giorno=PRI
            If .CI11S1.Checked = True Then
                ' Only TextLength is tested, so a box holding only spaces counts as filled. The NS
                ' box is tested before the TS box, so when both are empty the NS box is the one
                ' reported.
                If .TI1NS11.TextLength = 0 Then
                    ' The page index is the group number minus one (group 1 -> 0 ... group 6 ->
                    ' 5). It is set before NotificaIngressi so the page holding the empty box is
                    ' showing when the user is told.
                    .TBC1.SelectedIndex = 0
                    ' The box passed to NotificaIngressi is the same box whose length was just
                    ' tested. When a slot is added or renamed, the tested box, the reported box
                    ' and the page index must all be changed together.
                    NotificaIngressi(.TI1NS11)
                    ' Returning here stops the whole scan, so no later slot or group is looked at.
                    ' If TI1NS11 and TI6TS50 are both empty and their slots are checked, this call
                    ' reports only TI1NS11. TI6TS50 is reported only after TI1NS11 has text.
                    Return False
                End If
                ' This test is reached only when TI1NS11 has text. A slot's TS box is therefore
                ' named only once its NS box is filled, and a slot is reported at most once per
                ' call.
                If .TI1TS11.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS11)
                    Return False
                End If
            End If
            ' Each slot checkbox is tested on its own. An unchecked CI11S1 does not stop CI11S2
            ' from being checked, and every checked slot needs both of its boxes filled.
            If .CI11S2.Checked = True Then
                ' Box names put the slot number before the set digit. Slot S2 of set 1 pairs with
                ' TI1NS21 and TI1TS21, and slot S2 of set 0 (CI10S2) pairs with TI1NS20 and
                ' TI1TS20.
                If .TI1NS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS21)
                    Return False
                End If
                If .TI1TS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS21)
                    Return False
                End If
            End If
            ' Example: CI11S3 is checked, TI1NS31 holds "12" and TI1TS31 is empty. The NS test
            ' passes and the TS test fails, so page index 0 is selected and TI1TS31 is reported.
            ' False is returned without reaching CI11S4.
            If .CI11S3.Checked = True Then
                If .TI1NS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS31)
                    Return False
                End If
                If .TI1TS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS31)
                    Return False
                End If
            End If
            ' This block can run only if every checked slot from CI11S1 to CI11S3 already has both
            ' boxes filled, since any empty box returns earlier.
            If .CI11S4.Checked = True Then
                If .TI1NS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS41)
                    Return False
                End If
                If .TI1TS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS41)
                    Return False
                End If
            End If
            ' CI11S5 closes the first set of group 1. Its boxes end in 51, the highest slot number
            ' used in each set.
            If .CI11S5.Checked = True Then
                If .TI1NS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS51)
                    Return False
                End If
                If .TI1TS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS51)
                    Return False
                End If
            End If
            ' From here on, the second set of five slots in group 1 uses the same page index 0 as
            ' the first set.
            If .CI10S1.Checked = True Then
                ' CI10S1 pairs with TI1NS10 and TI1TS10. The trailing 0 in both box names matches
                ' the 0 that follows the group digit in the checkbox name.
                If .TI1NS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS10)
                    Return False
                End If
                If .TI1TS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS10)
                    Return False
                End If

            End If
            ' Example: CI10S2 is checked and both TI1NS20 and TI1TS20 are filled. Both tests pass,
            ' nothing is reported and the scan moves on to CI10S3.
            If .CI10S2.Checked = True Then
                If .TI1NS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS20)
                    Return False
                End If
                If .TI1TS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS20)
                    Return False
                End If

            End If
            If .CI10S3.Checked = True Then
                If .TI1NS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS30)
                    Return False
                End If
                If .TI1TS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS30)
                    Return False
                End If

            End If
            If .CI10S4.Checked = True Then
                If .TI1NS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS40)
                    Return False
                End If
                If .TI1TS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS40)
                    Return False
                End If

            End If
            If .CI10S5.Checked = True Then
                If .TI1NS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1NS50)
                    Return False
                End If
                If .TI1TS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 0
                    NotificaIngressi(.TI1TS50)
                    Return False
                End If

            End If
            '2° Cancello dal gruppo ingressi 2° Giorno=SAB
            If .CI21S1.Checked = True Then
                ' Group 2 uses page index 1. The same slot order and NS-before-TS order repeat in
                ' every later group.
                If .TI2NS11.TextLength = 0 Then
                    ' Example: CI21S1 is checked and TI2NS11 is empty, so page index 1 is selected
                    ' and TI2NS11 is reported. Group 1 had to pass completely first, so a checked
                    ' slot with an empty box on page 0 is always reported ahead of this one.
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS11)
                    Return False
                End If
                If .TI2TS11.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS11)
                    Return False
                End If

            End If
            ' CI21S2 to CI21S5 follow the same pattern as group 1, with the group digit 2 in both
            ' the checkbox names and the box names.
            If .CI21S2.Checked = True Then
                If .TI2NS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS21)
                    Return False
                End If
                If .TI2TS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS21)
                    Return False
                End If

            End If
            If .CI21S3.Checked = True Then
                If .TI2NS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS31)
                    Return False
                End If
                If .TI2TS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS31)
                    Return False
                End If

            End If
            ' A slot's two boxes are always in the same group as its checkbox. CI21S4 reads
            ' TI2NS41 and TI2TS41, never a box from another group's page.
            If .CI21S4.Checked = True Then
                If .TI2NS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS41)
                    Return False
                End If
                If .TI2TS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS41)
                    Return False
                End If

            End If
            If .CI21S5.Checked = True Then
                If .TI2NS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS51)
                    Return False
                End If
                If .TI2TS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS51)
                    Return False
                End If

            End If
            ' The second set of group 2 starts here. Like group 1's second set, it still selects
            ' page index 1, so both sets of a group share one page.
            If .CI20S1.Checked = True Then
                If .TI2NS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS10)
                    Return False
                End If
                If .TI2TS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS10)
                    Return False
                End If

            End If
            If .CI20S2.Checked = True Then
                If .TI2NS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS20)
                    Return False
                End If
                If .TI2TS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS20)
                    Return False
                End If

            End If
            ' Example: CI20S3 is checked and both TI2NS30 and TI2TS30 are empty. TI2NS30 is
            ' reported with page index 1. Once the user fills it, the next call passes the NS test
            ' and reports TI2TS30 instead.
            If .CI20S3.Checked = True Then
                If .TI2NS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS30)
                    Return False
                End If

                If .TI2TS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS30)
                    Return False
                End If
            End If
            If .CI20S4.Checked = True Then
                If .TI2NS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS40)
                    Return False
                End If

                If .TI2TS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS40)
                    Return False
                End If
            End If
            If .CI20S5.Checked = True Then
                If .TI2NS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2NS50)
                    Return False
                End If

                If .TI2TS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 1
                    NotificaIngressi(.TI2TS50)
                    Return False
                End If
            End If
            '3° Cancello dal gruppo ingressi 3° Giorno=DOM
            If .CI31S1.Checked = True Then
                ' Group 3 uses page index 2.
                If .TI3NS11.TextLength = 0 Then
                    ' Reaching group 3 means every checked slot in groups 1 and 2 has both boxes
                    ' filled.
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS11)
                    Return False
                End If

                If .TI3TS11.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS11)
                    Return False
                End If
            End If
            ' Group 3's first set runs from CI31S1 to CI31S5, with boxes ending in 11 through 51,
            ' just as in groups 1 and 2.
            If .CI31S2.Checked = True Then
                If .TI3NS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS21)
                    Return False
                End If

                If .TI3TS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS21)
                    Return False
                End If
            End If
            If .CI31S3.Checked = True Then
                If .TI3NS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS31)
                    Return False
                End If

                If .TI3TS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS31)
                    Return False
                End If
            End If
            If .CI31S4.Checked = True Then
                If .TI3NS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS41)
                    Return False
                End If

                If .TI3TS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS41)
                    Return False
                End If
            End If
            If .CI31S5.Checked = True Then
                If .TI3NS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS51)
                    Return False
                End If

                If .TI3TS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS51)
                    Return False
                End If
            End If
            ' Example: CI30S1 is the only checked slot on the form and both its boxes are empty.
            ' Every earlier checkbox test is False and skips its box tests, so the first length
            ' test run is on TI3NS10, and page index 2 is selected.
            If .CI30S1.Checked = True Then
                If .TI3NS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS10)
                    Return False
                End If

                If .TI3TS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS10)
                    Return False
                End If
            End If
            If .CI30S2.Checked = True Then
                If .TI3NS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS20)
                    Return False
                End If

                If .TI3TS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS20)
                    Return False
                End If
            End If
            If .CI30S3.Checked = True Then
                If .TI3NS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS30)
                    Return False
                End If

                If .TI3TS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS30)
                    Return False
                End If
            End If
            If .CI30S4.Checked = True Then
                If .TI3NS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS40)
                    Return False
                End If

                If .TI3TS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS40)
                    Return False
                End If
            End If
            If .CI30S5.Checked = True Then
                If .TI3NS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3NS50)
                    Return False
                End If

                If .TI3TS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 2
                    NotificaIngressi(.TI3TS50)
                    Return False
                End If
            End If
            '4° Cancello dal gruppo ingressi 4° Giorno=LUN
            If .CI41S1.Checked = True Then
                ' Group 4 uses page index 3.
                If .TI4NS11.TextLength = 0 Then
                    ' Page index 3 is used for both sets of group 4. The value is the group digit
                    ' 4 minus one.
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS11)
                    Return False
                End If

                If .TI4TS11.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS11)
                    Return False
                End If
            End If
            If .CI41S2.Checked = True Then
                If .TI4NS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS21)
                    Return False
                End If

                If .TI4TS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS21)
                    Return False
                End If
            End If
            If .CI41S3.Checked = True Then
                If .TI4NS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS31)
                    Return False
                End If

                If .TI4TS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS31)
                    Return False
                End If
            End If
            ' Example: CI41S4 is checked and TI4NS41 is empty. Page index 3 is selected, TI4NS41
            ' is reported and False is returned. TI4TS41 is not tested on this call, even if it is
            ' empty too.
            If .CI41S4.Checked = True Then
                If .TI4NS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS41)
                    Return False
                End If

                If .TI4TS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS41)
                    Return False
                End If
            End If
            If .CI41S5.Checked = True Then
                If .TI4NS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS51)
                    Return False
                End If

                If .TI4TS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS51)
                    Return False
                End If
            End If
            ' The boxes of an unchecked slot are never read. With CI40S1 unchecked, TI4NS10 and
            ' TI4TS10 may stay empty and the call can still return True.
            If .CI40S1.Checked = True Then
                If .TI4NS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS10)
                    Return False
                End If

                If .TI4TS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS10)
                    Return False
                End If
            End If
            If .CI40S2.Checked = True Then
                If .TI4NS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS20)
                    Return False
                End If

                If .TI4TS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS20)
                    Return False
                End If
            End If
            If .CI40S3.Checked = True Then
                If .TI4NS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS30)
                    Return False
                End If

                If .TI4TS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS30)
                    Return False
                End If
            End If
            If .CI40S4.Checked = True Then
                If .TI4NS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS40)
                    Return False
                End If

                If .TI4TS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS40)
                    Return False
                End If
            End If
            If .CI40S5.Checked = True Then
                If .TI4NS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4NS50)
                    Return False
                End If

                If .TI4TS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 3
                    NotificaIngressi(.TI4TS50)
                    Return False
                End If
            End If
            '5° Cancello dal gruppo ingressi 5° Giorno=MAR
            If .CI51S1.Checked = True Then
                ' Group 5 uses page index 4.
                If .TI5NS11.TextLength = 0 Then
                    ' Page index 4 selects group 5's page, and every box name in this group starts
                    ' with TI5.
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS11)
                    Return False
                End If

                If .TI5TS11.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS11)
                    Return False
                End If
            End If
            If .CI51S2.Checked = True Then
                If .TI5NS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS21)
                    Return False
                End If

                If .TI5TS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS21)
                    Return False
                End If
            End If
            If .CI51S3.Checked = True Then
                If .TI5NS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS31)
                    Return False
                End If

                If .TI5TS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS31)
                    Return False
                End If
            End If
            ' At most two length tests run for each checked slot and none for an unchecked one. A
            ' call with only five checked slots therefore runs at most ten tests.
            If .CI51S4.Checked = True Then
                If .TI5NS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS41)
                    Return False
                End If

                If .TI5TS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS41)
                    Return False
                End If
            End If
            If .CI51S5.Checked = True Then
                If .TI5NS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS51)
                    Return False
                End If

                If .TI5TS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS51)
                    Return False
                End If
            End If
            ' Example: CI50S1 is checked, TI5NS10 is filled and TI5TS10 is empty. Page index 4 is
            ' selected and TI5TS10 is reported.
            If .CI50S1.Checked = True Then
                If .TI5NS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS10)
                    Return False
                End If

                If .TI5TS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS10)
                    Return False
                End If
            End If
            If .CI50S2.Checked = True Then
                If .TI5NS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS20)
                    Return False
                End If

                If .TI5TS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS20)
                    Return False
                End If
            End If
            If .CI50S3.Checked = True Then
                If .TI5NS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS30)
                    Return False
                End If

                If .TI5TS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS30)
                    Return False
                End If
            End If
            If .CI50S4.Checked = True Then
                If .TI5NS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS40)
                    Return False
                End If

                If .TI5TS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS40)
                    Return False
                End If
            End If
            If .CI50S5.Checked = True Then
                If .TI5NS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5NS50)
                    Return False
                End If

                If .TI5TS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 4
                    NotificaIngressi(.TI5TS50)
                    Return False
                End If
            End If
            '6° Cancello dal gruppo ingressi 6° Giorno
            If .CI61S1.Checked = True Then
                ' Group 6 uses page index 5. A new group needs its own block with the matching
                ' index, or its empty boxes would be reported on the wrong page.
                If .TI6NS11.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS11)
                    Return False
                End If

                If .TI6TS11.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS11)
                    Return False
                End If
            End If
            If .CI61S2.Checked = True Then
                If .TI6NS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS21)
                    Return False
                End If

                If .TI6TS21.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS21)
                    Return False
                End If
            End If
            If .CI61S3.Checked = True Then
                If .TI6NS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS31)
                    Return False
                End If

                If .TI6TS31.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS31)
                    Return False
                End If
            End If
            ' Example: CI61S4 is checked, TI6NS41 is filled and TI6TS41 is empty. Page index 5 is
            ' selected, TI6TS41 is reported and False is returned.
            If .CI61S4.Checked = True Then
                If .TI6NS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS41)
                    Return False
                End If

                If .TI6TS41.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS41)
                    Return False
                End If
            End If
            If .CI61S5.Checked = True Then
                If .TI6NS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS51)
                    Return False
                End If

                If .TI6TS51.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS51)
                    Return False
                End If
            End If
            ' Group 6's second set, CI60S1 to CI60S5, is the last stretch of checks. No page index
            ' above 5 is ever selected.
            If .CI60S1.Checked = True Then
                If .TI6NS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS10)
                    Return False
                End If

                If .TI6TS10.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS10)
                    Return False
                End If
            End If
            If .CI60S2.Checked = True Then
                If .TI6NS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS20)
                    Return False
                End If

                If .TI6TS20.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS20)
                    Return False
                End If
            End If
            If .CI60S3.Checked = True Then
                If .TI6NS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS30)
                    Return False
                End If

                If .TI6TS30.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS30)
                    Return False
                End If
            End If
            If .CI60S4.Checked = True Then
                If .TI6NS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS40)
                    Return False
                End If

                If .TI6TS40.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS40)
                    Return False
                End If
            End If
            ' CI60S5 is the last slot checked. Six groups of ten slots give 60 checkboxes in all,
            ' and this is the sixtieth.
            If .CI60S5.Checked = True Then
                If .TI6NS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6NS50)
                    Return False
                End If

                ' TBC1 is written only on the paths that return False. When every checked slot is
                ' complete, the selected page stays where the user left it.
                If .TI6TS50.TextLength = 0 Then
                    .TBC1.SelectedIndex = 5
                    NotificaIngressi(.TI6TS50)
                    Return False
                End If
            End If
        End With
        ' Reached only when no checked slot had an empty box. Unchecked slots are never looked at,
        ' so their boxes may stay empty.
        Return True
    End Function
    ''' <summary>
    ''' MaxTex is only ever raised here, never lowered, and a text of exactly MaxTex characters
    ''' changes nothing.
    ''' </summary>
    Private Sub CaricaFile(ByVal Testo As TextBox)
        'imposto il massimo di caratteri assegnabili
        With SMSlib1
            ' While the port is open MaxTex stays as it is, and only AggiornaNumber is called for
            ' a longer text.
            If RS232.IsOpen = True Then
                ' Example: with the port open, MaxTex 160 and a 200-character text, AggiornaNumber
                ' still runs but MaxTex stays at 160.
                If Testo.TextLength > .MaxTex Then
                    ' AggiornaNumber takes no arguments, so Testo itself is not passed on. Only
                    ' the length test above depends on it.
                    .AggiornaNumber()
                Else
                End If
            Else
                ' The length test is the same in both branches. The port state decides only
                ' whether MaxTex is raised, not whether AggiornaNumber runs.
                If Testo.TextLength > .MaxTex Then
                    ' With the port closed, MaxTex grows to the text length before AggiornaNumber
                    ' runs. For example, MaxTex 160 and a 200-character text leave MaxTex at 200.
                    .MaxTex = Testo.TextLength
                    ' MaxTex already holds the new length when AggiornaNumber runs. If these two
                    ' lines were swapped, it would be called while MaxTex still held the old,
                    ' smaller value.
                    .AggiornaNumber()
                End If
            End If
        End With
    End Sub
#End Region
#Region "Connessione Modem"
    ''' <summary>
    ''' The file test runs on every click, so a Settings.ini that appears after an earlier click
    ''' lets the next click connect. The full path is Application.StartupPath with "\Settings.ini"
    ''' appended.
    ''' </summary>
    Private Sub mnuConnetti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConnetti.Click
        ' Connecting needs Settings.ini in the startup folder. Without it the port dialog opens
        ' instead, and the menu states stay unchanged.
        If File.Exists(Application.StartupPath & "\Settings.ini") Then
            ' Menus are switched before the thread starts, so a second Connetti click cannot start
            ' another connect while the first one runs.
            mnuConnetti.Enabled = False
            ' Disconnetti is enabled at once, so it can be clicked while the connect thread is
            ' still running.
            mnuDisconnetti.Enabled = True
            ' The field is about to be replaced, so a still-running connect is aborted first.
            ' Otherwise it would keep running with no reference left to it.
            If _Connetti.IsAlive = True Then _Connetti.Abort()
            ' Port settings stay locked while a connection is being made or is open.
            mnuCOM.Enabled = False
            ' Connetti runs on its own thread, so this handler does not wait for the connection.
            ' IsBackground is left at its default of False, so this thread can keep the process
            ' alive until it ends.
            _Connetti = New System.Threading.Thread(AddressOf Connetti)
            ' The name only labels the thread, for example in a debugger's thread list. Nothing in
            ' this code looks it up.
            _Connetti.Name = "Connetti"
            ' Start returns at once. This handler does not wait for Connetti, does not read its
            ' result and does not change the menus again after starting it.
            _Connetti.Start()
        Else
            ' The dialog gets the engine's language before it is shown. ShowDialog is modal, so it
            ' blocks this handler until it closes.
            RS232.ImpostaCOM.Lingua = RS232.Lingua
            ' Closing the dialog does not start a connection. The user has to click Connetti
            ' again, which tests for Settings.ini again.
            RS232.ImpostaCOM.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' _Disconnetti must already hold a thread object, since IsAlive is read on it directly. Unlike
    ''' the connect handler, this one changes no menu states and does not test RS232.IsOpen before
    ''' starting the thread.
    ''' </summary>
    Private Sub mnuDisconnetti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisconnetti.Click
        ' Same replace rule as for connecting: a still-running disconnect is aborted before its
        ' field is reassigned.
        If _Disconnetti.IsAlive = True Then _Disconnetti.Abort()
        ' A connect thread that is still running is not touched here, so Connetti and Disconnetti
        ' can run at the same time.
        _Disconnetti = New System.Threading.Thread(AddressOf Disconnetti)
        _Disconnetti.Name = "Disconnetti"
        ' As with connecting, the handler returns at once and Disconnetti runs on its own thread,
        ' with IsBackground left at False.
        _Disconnetti.Start()
    End Sub
#End Region
    ''' <summary>
    ''' mnuCOM is disabled when a connect starts. This IsOpen test guards separately, so the dialog
    ''' stays closed while the port is open even if the menu item is enabled.
    ''' </summary>
    Private Sub mnuCOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCOM.Click
        ' Port settings are not opened while the port is open.
        If RS232.IsOpen = True Then Exit Sub
        ' The dialog gets the engine's language before it is shown.
        RS232.ImpostaCOM.Lingua = RS232.Lingua
        ' This is the same call pair as the no-Settings.ini branch of mnuConnetti_Click.
        ' ShowDialog blocks until the dialog is closed.
        RS232.ImpostaCOM.ShowDialog()
    End Sub
    ''' <summary>
    ''' IsAlive is read directly on _Campo, so _Campo must already hold a thread object when this
    ''' handler runs.
    ''' </summary>
    Private Sub mnuElettro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuElettro.Click
        ' The terminal stays closed while _Campo is alive.
        If _Campo.IsAlive = True Then Exit Sub
        ' The buffer is emptied first, so the terminal does not start with data received before it
        ' was opened.
        RS232.Buffer.Clear()
        ' The terminal is shown modally, so this handler waits here until it closes. The buffer is
        ' not cleared again afterwards.
        RS232.Terminal.ShowDialog()
    End Sub
End Class
