Option Strict Off
Option Explicit On

Partial Public Class FrmMain
	Inherits System.Windows.Forms.Form


#Region "File Sorgente"
    ''' <summary>
    ''' Restores settings from an array of 248 strings (indexes 0 to 247), read as 62 records of
    ''' four fields each. A shorter or missing array throws at the first index it lacks and lands in
    ''' the Catch. Every record before that point stays applied.
    ''' </summary>
    Private Sub Aprifile(ByVal OFile() As String)

        ' The restore runs in index order. The two password-style records at indexes 0 to 7 are
        ' applied to the form's own controls, and then the 60 caller records are applied through
        ' SMSlib1. A failure part way through leaves restored values and earlier values side by
        ' side on screen.
        Try
#Region "  Ripristino Programmatori "
            ' Option Strict Off makes this compare the string as a number. Text that is not
            ' numeric throws instead of just skipping the record. If the tag does not match, the
            ' controls keep the values they already had.
            If OFile(0) = 1 Then
                ' Password records differ from caller records: the text is at +2, the flag at +3,
                ' and +1 is not read.
                Txpw.Text = OFile(2)
                ' CBool on a string accepts True, False or a numeric string. Any other text throws
                ' and ends the restore.
                CB01.Checked = CBool(OFile(3))
            End If

            ' The second password-style record has the same layout as the first, shifted by 4: tag
            ' 2 at index 4, text at 6 and flag at 7. Index 5 is never read. Its fields go to
            ' TxMaster and CB03 instead of Txpw and CB01.
            If OFile(4) = 2 Then
                TxMaster.Text = OFile(6)
                CB03.Checked = CBool(OFile(7))
            End If
#End Region

            ' If SMSlib1 is Nothing, the first member access throws after the two password fields
            ' are already set.
            With Me.SMSlib1

#Region "  Ripristino Telecaller 1 Serva "

            ' Each caller record starts at 8 + 40*(caller-1) + 4*(slot-1) and holds the tag
            ' 10*caller + slot, the flag, the name and the text in that order. For example, caller
            ' 2 slot 3 starts at 56, with tag 23, flag at 57, name at 58 and text at 59.
            If OFile(8) = 11 Then
                ' Inside the With block a leading dot refers to a member of SMSlib1, not of the
                ' form. The fields are read out of index order: the name from tag+2, the text from
                ' tag+3, then the flag from tag+1.
                .TI1NS11.Text = OFile(10)
                .TI1TS11.Text = OFile(11)
                .CI11S1.Checked = CBool(OFile(9))
                ' CaricaFile receives the text box control itself rather than a string, so it
                ' works with whatever text the line above has just stored. If it throws, the Catch
                ' ends the restore, and every record after this one keeps its old values.
                CaricaFile(.TI1TS11)
            End If

            ' The text box is set before CaricaFile is given it. Moving the call above the
            ' assignment would pass the previous text.
            If OFile(12) = 12 Then
                ' Worked example of the index formula: caller 1 slot 2 starts at 8 + 0 + 4 = 12.
                ' That gives tag 12, flag at 13, name at 14 and text at 15, the indexes read here.
                .TI1NS21.Text = OFile(14)
                .TI1TS21.Text = OFile(15)
                .CI11S2.Checked = CBool(OFile(13))
                CaricaFile(.TI1TS21)
            End If

            ' A record whose tag does not match, for example one holding 0 or a tag meant for
            ' another slot, is skipped as a whole. Its name, text, flag and CaricaFile call are
            ' all left out.
            If OFile(16) = 13 Then
                .TI1NS31.Text = OFile(18)
                .TI1TS31.Text = OFile(19)
                .CI11S3.Checked = CBool(OFile(17))
                CaricaFile(.TI1TS31)
            End If

            ' Slot 4 of caller 1 starts at 8 + 12 = 20, with tag 10 + 4 = 14.
            If OFile(20) = 14 Then
                .TI1NS41.Text = OFile(22)
                .TI1TS41.Text = OFile(23)
                .CI11S4.Checked = CBool(OFile(21))
                CaricaFile(.TI1TS41)
            End If

            ' Slot 5 closes the group of controls ending in 1. Its record covers indexes 24 to 27,
            ' the last four before the controls ending in 0 take over.
            If OFile(24) = 15 Then
                .TI1NS51.Text = OFile(26)
                .TI1TS51.Text = OFile(27)
                .CI11S5.Checked = CBool(OFile(25))
                CaricaFile(.TI1TS51)
            End If

            ' Records 1 to 5 of a caller fill the controls ending in 1 (NS11 to NS51, CIx1S1 to
            ' S5). Records 6 to 10 fill the controls ending in 0. Keep this pairing if controls
            ' are renamed or reordered.
            If OFile(28) = 16 Then
                ' Slot 6 is the first record for the controls ending in 0, yet its tag still
                ' follows 10*caller+slot: 10 + 6 = 16, at index 8 + 20 = 28. The control number
                ' restarts at 1 (NS10, CI10S1), while the slot number in the tag keeps counting.
                .TI1NS10.Text = OFile(30)
                .TI1TS10.Text = OFile(31)
                .CI10S1.Checked = CBool(OFile(29))
                CaricaFile(.TI1TS10)
            End If

            ' Slot 7 starts at 8 + 24 = 32, with tag 17, flag at 33, name at 34 and text at 35.
            If OFile(32) = 17 Then
                .TI1NS20.Text = OFile(34)
                .TI1TS20.Text = OFile(35)
                .CI10S2.Checked = CBool(OFile(33))
                CaricaFile(.TI1TS20)
            End If

            ' Slot 8 starts at 8 + 28 = 36 and carries tag 18.
            If OFile(36) = 18 Then
                .TI1NS30.Text = OFile(38)
                .TI1TS30.Text = OFile(39)
                .CI10S3.Checked = CBool(OFile(37))
                CaricaFile(.TI1TS30)
            End If

            If OFile(40) = 19 Then
                .TI1NS40.Text = OFile(42)
                .TI1TS40.Text = OFile(43)
                .CI10S4.Checked = CBool(OFile(41))
                CaricaFile(.TI1TS40)
            End If

            ' Slot 10 is the last record for caller 1: tag 10 + 10 = 20 at index 8 + 36 = 44.
            ' Caller 1's block therefore ends with its text at index 47, just before caller 2
            ' begins.
            If OFile(44) = 20 Then
                .TI1NS50.Text = OFile(46)
                .TI1TS50.Text = OFile(47)
                .CI10S5.Checked = CBool(OFile(45))
                CaricaFile(.TI1TS50)
            End If
#End Region

#Region "  Ripristino Telecaller 2 Serva "

            ' Caller 2 starts at index 48, which is 8 + 40. Each caller block spans exactly 40
            ' entries, so the tag and index formula above must stay in step for every block.
            If OFile(48) = 21 Then
                ' Caller 2 repeats caller 1's control pattern with 2 in place of 1. TI2NS and
                ' TI2TS take the name and text, CI21 takes the flags for slots 1 to 5 and CI20
                ' those for slots 6 to 10.
                .TI2NS11.Text = OFile(50)
                .TI2TS11.Text = OFile(51)
                .CI21S1.Checked = CBool(OFile(49))
                CaricaFile(.TI2TS11)
            End If

            If OFile(52) = 22 Then
                .TI2NS21.Text = OFile(54)
                .TI2TS21.Text = OFile(55)
                .CI21S2.Checked = CBool(OFile(53))
                CaricaFile(.TI2TS21)
            End If

            If OFile(56) = 23 Then
                .TI2NS31.Text = OFile(58)
                .TI2TS31.Text = OFile(59)
                .CI21S3.Checked = CBool(OFile(57))
                CaricaFile(.TI2TS31)
            End If

            If OFile(60) = 24 Then
                .TI2NS41.Text = OFile(62)
                .TI2TS41.Text = OFile(63)
                .CI21S4.Checked = CBool(OFile(61))
                CaricaFile(.TI2TS41)
            End If

            If OFile(64) = 25 Then
                .TI2NS51.Text = OFile(66)
                .TI2TS51.Text = OFile(67)
                .CI21S5.Checked = CBool(OFile(65))
                CaricaFile(.TI2TS51)
            End If

            ' Slot 6 of caller 2 starts at 8 + 40 + 20 = 68, with tag 20 + 6 = 26. The controls
            ' switch to the set ending in 0 here, as they do for caller 1.
            If OFile(68) = 26 Then
                .TI2NS10.Text = OFile(70)
                .TI2TS10.Text = OFile(71)
                .CI20S1.Checked = CBool(OFile(69))
                CaricaFile(.TI2TS10)
            End If

            If OFile(72) = 27 Then
                .TI2NS20.Text = OFile(74)
                .TI2TS20.Text = OFile(75)
                .CI20S2.Checked = CBool(OFile(73))
                CaricaFile(.TI2TS20)
            End If

            If OFile(76) = 28 Then
                .TI2NS30.Text = OFile(78)
                .TI2TS30.Text = OFile(79)
                .CI20S3.Checked = CBool(OFile(77))
                CaricaFile(.TI2TS30)
            End If

            If OFile(80) = 29 Then
                .TI2NS40.Text = OFile(82)
                .TI2TS40.Text = OFile(83)
                .CI20S4.Checked = CBool(OFile(81))
                CaricaFile(.TI2TS40)
            End If

            ' The tags run without gaps from 11 to 70 across the six callers. Slot 10 of caller n
            ' has tag 10n+10 and slot 1 of caller n+1 has tag 10n+11, so no two records expect the
            ' same tag.
            If OFile(84) = 30 Then
                .TI2NS50.Text = OFile(86)
                .TI2TS50.Text = OFile(87)
                .CI20S5.Checked = CBool(OFile(85))
                CaricaFile(.TI2TS50)
            End If
#End Region

#Region "  Ripristino Telecaller 3 Serva "

            ' Caller 3: indexes 88 to 127, tags 31 to 40.
            If OFile(88) = 31 Then
                ' Caller 3 uses the prefix TI3 and the flag controls CI31 and CI30. Its first
                ' record starts at 8 + 80 = 88 with tag 31.
                .TI3NS11.Text = OFile(90)
                .TI3TS11.Text = OFile(91)
                .CI31S1.Checked = CBool(OFile(89))
                CaricaFile(.TI3TS11)
            End If

            If OFile(92) = 32 Then
                .TI3NS21.Text = OFile(94)
                .TI3TS21.Text = OFile(95)
                .CI31S2.Checked = CBool(OFile(93))
                CaricaFile(.TI3TS21)
            End If

            If OFile(96) = 33 Then
                .TI3NS31.Text = OFile(98)
                .TI3TS31.Text = OFile(99)
                .CI31S3.Checked = CBool(OFile(97))
                CaricaFile(.TI3TS31)
            End If

            If OFile(100) = 34 Then
                .TI3NS41.Text = OFile(102)
                .TI3TS41.Text = OFile(103)
                .CI31S4.Checked = CBool(OFile(101))
                CaricaFile(.TI3TS41)
            End If

            If OFile(104) = 35 Then
                .TI3NS51.Text = OFile(106)
                .TI3TS51.Text = OFile(107)
                .CI31S5.Checked = CBool(OFile(105))
                CaricaFile(.TI3TS51)
            End If

            ' Slot 6 of caller 3 starts at 8 + 80 + 20 = 108, with tag 30 + 6 = 36, and fills the
            ' controls ending in 0.
            If OFile(108) = 36 Then
                .TI3NS10.Text = OFile(110)
                .TI3TS10.Text = OFile(111)
                .CI30S1.Checked = CBool(OFile(109))
                CaricaFile(.TI3TS10)
            End If

            If OFile(112) = 37 Then
                .TI3NS20.Text = OFile(114)
                .TI3TS20.Text = OFile(115)
                .CI30S2.Checked = CBool(OFile(113))
                CaricaFile(.TI3TS20)
            End If

            If OFile(116) = 38 Then
                .TI3NS30.Text = OFile(118)
                .TI3TS30.Text = OFile(119)
                .CI30S3.Checked = CBool(OFile(117))
                CaricaFile(.TI3TS30)
            End If

            If OFile(120) = 39 Then
                .TI3NS40.Text = OFile(122)
                .TI3TS40.Text = OFile(123)
                .CI30S4.Checked = CBool(OFile(121))
                CaricaFile(.TI3TS40)
            End If

            ' The last record of caller 3 starts at 124 with tag 40. Its text at index 127 ends
            ' the block.
            If OFile(124) = 40 Then
                .TI3NS50.Text = OFile(126)
                .TI3TS50.Text = OFile(127)
                .CI30S5.Checked = CBool(OFile(125))
                CaricaFile(.TI3TS50)
            End If
#End Region

#Region "  Ripristino Telecaller 4 Serva "

            ' Caller 4: indexes 128 to 167, tags 41 to 50.
            If OFile(128) = 41 Then
                ' Caller 4 starts at 8 + 120 = 128 with tag 41. It fills TI4 name and text boxes
                ' and the CI41 and CI40 flags.
                .TI4NS11.Text = OFile(130)
                .TI4TS11.Text = OFile(131)
                .CI41S1.Checked = CBool(OFile(129))
                CaricaFile(.TI4TS11)
            End If

            If OFile(132) = 42 Then
                .TI4NS21.Text = OFile(134)
                .TI4TS21.Text = OFile(135)
                .CI41S2.Checked = CBool(OFile(133))
                CaricaFile(.TI4TS21)
            End If

            If OFile(136) = 43 Then
                .TI4NS31.Text = OFile(138)
                .TI4TS31.Text = OFile(139)
                .CI41S3.Checked = CBool(OFile(137))
                CaricaFile(.TI4TS31)
            End If

            If OFile(140) = 44 Then
                .TI4NS41.Text = OFile(142)
                .TI4TS41.Text = OFile(143)
                .CI41S4.Checked = CBool(OFile(141))
                CaricaFile(.TI4TS41)
            End If

            If OFile(144) = 45 Then
                .TI4NS51.Text = OFile(146)
                .TI4TS51.Text = OFile(147)
                .CI41S5.Checked = CBool(OFile(145))
                CaricaFile(.TI4TS51)
            End If

            ' Slot 6 of caller 4 starts at 128 + 20 = 148, with tag 46. The flag here goes to
            ' CI40S1, the first of the controls ending in 0.
            If OFile(148) = 46 Then
                .TI4NS10.Text = OFile(150)
                .TI4TS10.Text = OFile(151)
                .CI40S1.Checked = CBool(OFile(149))
                CaricaFile(.TI4TS10)
            End If

            If OFile(152) = 47 Then
                .TI4NS20.Text = OFile(154)
                .TI4TS20.Text = OFile(155)
                .CI40S2.Checked = CBool(OFile(153))
                CaricaFile(.TI4TS20)
            End If

            If OFile(156) = 48 Then
                .TI4NS30.Text = OFile(158)
                .TI4TS30.Text = OFile(159)
                .CI40S3.Checked = CBool(OFile(157))
                CaricaFile(.TI4TS30)
            End If

            If OFile(160) = 49 Then
                .TI4NS40.Text = OFile(162)
                .TI4TS40.Text = OFile(163)
                .CI40S4.Checked = CBool(OFile(161))
                CaricaFile(.TI4TS40)
            End If

            ' Caller 4 ends with the record at indexes 164 to 167, tag 50.
            If OFile(164) = 50 Then
                .TI4NS50.Text = OFile(166)
                .TI4TS50.Text = OFile(167)
                .CI40S5.Checked = CBool(OFile(165))
                CaricaFile(.TI4TS50)
            End If
#End Region

#Region "  Ripristino Telecaller 5 Serva "

            ' Caller 5: indexes 168 to 207, tags 51 to 60.
            If OFile(168) = 51 Then
                ' Caller 5 starts at 8 + 160 = 168 with tag 51. It fills TI5 boxes and the CI51
                ' and CI50 flags.
                .TI5NS11.Text = OFile(170)
                .TI5TS11.Text = OFile(171)
                .CI51S1.Checked = CBool(OFile(169))
                CaricaFile(.TI5TS11)
            End If

            If OFile(172) = 52 Then
                .TI5NS21.Text = OFile(174)
                .TI5TS21.Text = OFile(175)
                .CI51S2.Checked = CBool(OFile(173))
                CaricaFile(.TI5TS21)
            End If

            If OFile(176) = 53 Then
                .TI5NS31.Text = OFile(178)
                .TI5TS31.Text = OFile(179)
                .CI51S3.Checked = CBool(OFile(177))
                CaricaFile(.TI5TS31)
            End If

            If OFile(180) = 54 Then
                .TI5NS41.Text = OFile(182)
                .TI5TS41.Text = OFile(183)
                .CI51S4.Checked = CBool(OFile(181))
                CaricaFile(.TI5TS41)
            End If

            If OFile(184) = 55 Then
                .TI5NS51.Text = OFile(186)
                .TI5TS51.Text = OFile(187)
                .CI51S5.Checked = CBool(OFile(185))
                CaricaFile(.TI5TS51)
            End If

            ' Slot 6 of caller 5 starts at 168 + 20 = 188, with tag 56.
            If OFile(188) = 56 Then
                .TI5NS10.Text = OFile(190)
                .TI5TS10.Text = OFile(191)
                .CI50S1.Checked = CBool(OFile(189))
                CaricaFile(.TI5TS10)
            End If

            If OFile(192) = 57 Then
                .TI5NS20.Text = OFile(194)
                .TI5TS20.Text = OFile(195)
                .CI50S2.Checked = CBool(OFile(193))
                CaricaFile(.TI5TS20)
            End If

            If OFile(196) = 58 Then
                .TI5NS30.Text = OFile(198)
                .TI5TS30.Text = OFile(199)
                .CI50S3.Checked = CBool(OFile(197))
                CaricaFile(.TI5TS30)
            End If

            If OFile(200) = 59 Then
                .TI5NS40.Text = OFile(202)
                .TI5TS40.Text = OFile(203)
                .CI50S4.Checked = CBool(OFile(201))
                CaricaFile(.TI5TS40)
            End If

            ' Caller 5 ends with indexes 204 to 207, tag 60, so caller 6 starts at 208.
            If OFile(204) = 60 Then
                .TI5NS50.Text = OFile(206)
                .TI5TS50.Text = OFile(207)
                .CI50S5.Checked = CBool(OFile(205))
                CaricaFile(.TI5TS50)
            End If
#End Region

#Region "  Ripristino Telecaller 6 Serva "

            ' Caller 6: indexes 208 to 247, tags 61 to 70. Index 247 is the last one read.
            If OFile(208) = 61 Then
                ' Caller 6 starts at 8 + 200 = 208 with tag 61. It fills TI6 boxes and the CI61
                ' and CI60 flags.
                .TI6NS11.Text = OFile(210)
                .TI6TS11.Text = OFile(211)
                .CI61S1.Checked = CBool(OFile(209))
                CaricaFile(.TI6TS11)
            End If

            If OFile(212) = 62 Then
                .TI6NS21.Text = OFile(214)
                .TI6TS21.Text = OFile(215)
                .CI61S2.Checked = CBool(OFile(213))
                CaricaFile(.TI6TS21)
            End If

            If OFile(216) = 63 Then
                .TI6NS31.Text = OFile(218)
                .TI6TS31.Text = OFile(219)
                .CI61S3.Checked = CBool(OFile(217))
                CaricaFile(.TI6TS31)
            End If

            If OFile(220) = 64 Then
                .TI6NS41.Text = OFile(222)
                .TI6TS41.Text = OFile(223)
                .CI61S4.Checked = CBool(OFile(221))
                CaricaFile(.TI6TS41)
            End If

            If OFile(224) = 65 Then
                .TI6NS51.Text = OFile(226)
                .TI6TS51.Text = OFile(227)
                .CI61S5.Checked = CBool(OFile(225))
                CaricaFile(.TI6TS51)
            End If

            ' Slot 6 of caller 6 starts at 208 + 20 = 228, with tag 66.
            If OFile(228) = 66 Then
                .TI6NS10.Text = OFile(230)
                .TI6TS10.Text = OFile(231)
                .CI60S1.Checked = CBool(OFile(229))
                CaricaFile(.TI6TS10)
            End If

            If OFile(232) = 67 Then
                .TI6NS20.Text = OFile(234)
                .TI6TS20.Text = OFile(235)
                .CI60S2.Checked = CBool(OFile(233))
                CaricaFile(.TI6TS20)
            End If

            If OFile(236) = 68 Then
                .TI6NS30.Text = OFile(238)
                .TI6TS30.Text = OFile(239)
                .CI60S3.Checked = CBool(OFile(237))
                CaricaFile(.TI6TS30)
            End If

            If OFile(240) = 69 Then
                .TI6NS40.Text = OFile(242)
                .TI6TS40.Text = OFile(243)
                .CI60S4.Checked = CBool(OFile(241))
                CaricaFile(.TI6TS40)
            End If

            ' The final record spans indexes 244 to 247 with tag 70 = 10*6 + 10. A seventh caller
            ' block would need indexes from 248 onward, past the 248 entries this method reads.
            If OFile(244) = 70 Then
                .TI6NS50.Text = OFile(246)
                .TI6TS50.Text = OFile(247)
                .CI60S5.Checked = CBool(OFile(245))
                CaricaFile(.TI6TS50)
            End If
#End Region

            End With

        Catch ex As Exception
            ' A single handler covers the whole restore. The first failure, whether a bad index,
            ' number, flag or load, stops every later record and only shows its message, with
            ' nothing rolled back.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub
#End Region


End Class
