' Holds the palette half of a colour-index picker dialog: a table of 255 colours and the handlers
' that let the user pick one and see it. InitColorIndex fills ColorIndex(1 to 255) with Win32
' colour values when the form loads. Every later lookup turns an entry back into a Color with
' ColorTranslator.FromOle to paint the Pict_Color preview. Txt_ColorIndex carries the choice as
' text, either a colour name for entries 1 to 7 or the index as digits. The three swatch handlers
' write that text, Activated reads it back to restore the preview, and szOrgColorIndex keeps the
' text seen at activation so Cancel can put it back.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Namespace XlsTable
Partial Friend Class Frm_Color
	Inherits System.Windows.Forms.Form

#Region "Fields"
#End Region

#Region "Controls"
#End Region

#Region "Methods"
	''' <summary>
	''' Fills entries 1 to 255 of ColorIndex with one fixed RGB colour per index, stored as Win32
	''' values from ColorTranslator.ToWin32. That call packs red into the low byte, green into the
	''' next and blue into the third, so RGB(255, 127, 127) at index 11 becomes 255 + 127 × 256 +
	''' 127 × 65536 = 8355839. Entry 0 is not set here, and the handlers below never reach it:
	''' Activated requires an index above 0, and the swatch formulas start at 1, 11 and 250. The
	''' method only writes constants, so calling it again leaves the table unchanged.
	''' </summary>
	Public Sub InitColorIndex()
		' An error in any assignment jumps to ErrorHandler and exits, so the entries after it keep
		' whatever they held before the call.
		On Error GoTo ErrorHandler
		' Entries 1 to 9 are the basic swatches: the six pure primaries and secondaries, then
		' white, then two grays at 128 and 192. The names "red" to "white" used by Activated and
		' Image_Color_Click map onto indexes 1 to 7 in this order.
		ColorIndex(1) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 0, 0))
		ColorIndex(2) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 255, 0))
		ColorIndex(3) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 255, 0))
		ColorIndex(4) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 255, 255))
		ColorIndex(5) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 0, 255))
		ColorIndex(6) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 0, 255))
		ColorIndex(7) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 255, 255))
		ColorIndex(8) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(128, 128, 128))
		ColorIndex(9) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(192, 192, 192))
		' From 10 to 249 the table runs in blocks of ten that share one hue, and the hue turns a
		' little further with each block. Inside a block, the even slot holds the hue with its
		' strongest channel at 255, 204, 153, 127 and 76 in turn, and the odd slot after it holds
		' a paler mix at the same strength. Here 10 is RGB(255, 0, 0) and 11 is RGB(255, 127,
		' 127). Entry 10 repeats entry 1, so the same red has two indexes.
		ColorIndex(10) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 0, 0))
		' The odd entries from 11 to 249 are the ones Image_Down_Click reaches with Index * 2 +
		' 11: position 0 gives 11 and position 119 gives 249.
		ColorIndex(11) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 127, 127))
		' Entry 12 is the same red at strength 204, and 13 is its paler companion RGB(204, 102,
		' 102). The pairs continue down to 18 and 19 at strength 76.
		ColorIndex(12) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 0, 0))
		ColorIndex(13) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 102, 102))
		ColorIndex(14) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 0, 0))
		ColorIndex(15) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 76, 76))
		ColorIndex(16) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 0, 0))
		ColorIndex(17) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 63, 63))
		ColorIndex(18) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 0, 0))
		ColorIndex(19) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 38, 38))
		' The block starting at 20 moves the hue from red toward orange: green rises to 63 while
		' blue stays at 0. The odd slots again lighten the same colour, so 21 is RGB(255, 159,
		' 127).
		ColorIndex(20) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 63, 0))
		ColorIndex(21) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 159, 127))
		ColorIndex(22) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 51, 0))
		ColorIndex(23) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 127, 102))
		ColorIndex(24) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 38, 0))
		ColorIndex(25) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 95, 76))
		ColorIndex(26) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 31, 0))
		ColorIndex(27) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 79, 63))
		ColorIndex(28) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 19, 0))
		ColorIndex(29) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 47, 38))
		ColorIndex(30) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 127, 0))
		ColorIndex(31) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 191, 127))
		ColorIndex(32) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 102, 0))
		ColorIndex(33) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 153, 102))
		ColorIndex(34) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 76, 0))
		ColorIndex(35) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 114, 76))
		ColorIndex(36) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 63, 0))
		ColorIndex(37) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 95, 63))
		ColorIndex(38) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 38, 0))
		ColorIndex(39) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 57, 38))
		ColorIndex(40) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 191, 0))
		ColorIndex(41) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 223, 127))
		ColorIndex(42) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 153, 0))
		ColorIndex(43) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 178, 102))
		ColorIndex(44) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 114, 0))
		ColorIndex(45) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 133, 76))
		ColorIndex(46) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 95, 0))
		ColorIndex(47) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 111, 63))
		ColorIndex(48) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 57, 0))
		ColorIndex(49) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 66, 38))
		' Entry 50 is pure yellow again, the same colour as entry 2. Likewise 90, 130, 170 and 210
		' repeat the green, cyan, blue and magenta of entries 3 to 6.
		ColorIndex(50) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 255, 0))
		ColorIndex(51) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 255, 127))
		ColorIndex(52) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 204, 0))
		ColorIndex(53) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 204, 102))
		ColorIndex(54) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 153, 0))
		ColorIndex(55) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 153, 76))
		ColorIndex(56) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 127, 0))
		ColorIndex(57) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 127, 63))
		ColorIndex(58) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 76, 0))
		ColorIndex(59) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 76, 38))
		ColorIndex(60) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(191, 255, 0))
		ColorIndex(61) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(223, 255, 127))
		ColorIndex(62) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 204, 0))
		ColorIndex(63) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(178, 204, 102))
		ColorIndex(64) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(114, 153, 0))
		ColorIndex(65) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(133, 153, 76))
		ColorIndex(66) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(95, 127, 0))
		ColorIndex(67) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(111, 127, 63))
		ColorIndex(68) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(57, 76, 0))
		ColorIndex(69) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(66, 76, 38))
		ColorIndex(70) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 255, 0))
		ColorIndex(71) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(191, 255, 127))
		ColorIndex(72) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 204, 0))
		ColorIndex(73) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 204, 102))
		ColorIndex(74) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 153, 0))
		ColorIndex(75) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(114, 153, 76))
		ColorIndex(76) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 127, 0))
		ColorIndex(77) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(95, 127, 63))
		ColorIndex(78) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 76, 0))
		ColorIndex(79) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(57, 76, 38))
		ColorIndex(80) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 255, 0))
		ColorIndex(81) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(159, 255, 127))
		ColorIndex(82) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(51, 204, 0))
		ColorIndex(83) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 204, 102))
		ColorIndex(84) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 153, 0))
		ColorIndex(85) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(95, 153, 76))
		ColorIndex(86) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(31, 127, 0))
		ColorIndex(87) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(79, 127, 63))
		ColorIndex(88) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(19, 76, 0))
		ColorIndex(89) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(47, 76, 38))
		ColorIndex(90) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 255, 0))
		ColorIndex(91) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 255, 127))
		ColorIndex(92) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 204, 0))
		ColorIndex(93) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 204, 102))
		ColorIndex(94) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 153, 0))
		ColorIndex(95) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 153, 76))
		ColorIndex(96) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 127, 0))
		ColorIndex(97) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 127, 63))
		ColorIndex(98) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 76, 0))
		ColorIndex(99) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 76, 38))
		ColorIndex(100) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 255, 63))
		ColorIndex(101) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 255, 159))
		ColorIndex(102) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 204, 51))
		ColorIndex(103) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 204, 127))
		ColorIndex(104) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 153, 38))
		ColorIndex(105) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 153, 95))
		ColorIndex(106) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 127, 31))
		ColorIndex(107) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 127, 79))
		ColorIndex(108) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 76, 19))
		ColorIndex(109) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 76, 47))
		ColorIndex(110) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 255, 127))
		ColorIndex(111) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 255, 191))
		ColorIndex(112) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 204, 102))
		ColorIndex(113) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 204, 153))
		ColorIndex(114) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 153, 76))
		ColorIndex(115) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 153, 114))
		ColorIndex(116) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 127, 63))
		ColorIndex(117) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 127, 95))
		ColorIndex(118) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 76, 38))
		ColorIndex(119) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 76, 57))
		ColorIndex(120) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 255, 191))
		ColorIndex(121) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 255, 223))
		ColorIndex(122) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 204, 153))
		ColorIndex(123) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 204, 178))
		ColorIndex(124) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 153, 114))
		ColorIndex(125) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 153, 133))
		ColorIndex(126) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 127, 95))
		ColorIndex(127) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 127, 111))
		ColorIndex(128) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 76, 57))
		ColorIndex(129) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 76, 66))
		ColorIndex(130) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 255, 255))
		ColorIndex(131) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 255, 255))
		ColorIndex(132) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 204, 204))
		ColorIndex(133) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 204, 204))
		ColorIndex(134) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 153, 153))
		ColorIndex(135) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 153, 153))
		ColorIndex(136) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 127, 127))
		ColorIndex(137) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 127, 127))
		ColorIndex(138) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 76, 76))
		ColorIndex(139) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 76, 76))
		ColorIndex(140) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 191, 255))
		ColorIndex(141) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 223, 255))
		ColorIndex(142) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 153, 204))
		ColorIndex(143) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 178, 204))
		ColorIndex(144) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 114, 153))
		ColorIndex(145) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 133, 153))
		ColorIndex(146) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 95, 127))
		ColorIndex(147) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 111, 127))
		ColorIndex(148) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 57, 76))
		ColorIndex(149) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 66, 76))
		ColorIndex(150) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 127, 255))
		ColorIndex(151) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 191, 255))
		ColorIndex(152) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 102, 204))
		ColorIndex(153) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 153, 204))
		ColorIndex(154) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 76, 153))
		ColorIndex(155) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 114, 153))
		ColorIndex(156) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 63, 127))
		ColorIndex(157) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 95, 127))
		ColorIndex(158) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 38, 76))
		ColorIndex(159) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 57, 76))
		ColorIndex(160) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 63, 255))
		ColorIndex(161) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 159, 255))
		ColorIndex(162) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 51, 204))
		ColorIndex(163) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 127, 204))
		ColorIndex(164) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 38, 153))
		ColorIndex(165) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 95, 153))
		ColorIndex(166) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 31, 127))
		ColorIndex(167) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 79, 127))
		ColorIndex(168) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 19, 76))
		ColorIndex(169) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 47, 76))
		ColorIndex(170) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 0, 255))
		ColorIndex(171) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 127, 255))
		ColorIndex(172) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 0, 204))
		ColorIndex(173) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 102, 204))
		ColorIndex(174) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 0, 153))
		ColorIndex(175) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 76, 153))
		ColorIndex(176) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 0, 127))
		ColorIndex(177) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 63, 127))
		ColorIndex(178) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(0, 0, 76))
		ColorIndex(179) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 38, 76))
		ColorIndex(180) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 0, 255))
		ColorIndex(181) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(159, 127, 255))
		ColorIndex(182) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(51, 0, 204))
		ColorIndex(183) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 102, 204))
		ColorIndex(184) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 0, 153))
		ColorIndex(185) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(95, 76, 153))
		ColorIndex(186) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(31, 0, 127))
		ColorIndex(187) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(79, 63, 127))
		ColorIndex(188) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(19, 0, 76))
		ColorIndex(189) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(47, 38, 76))
		ColorIndex(190) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 0, 255))
		ColorIndex(191) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(191, 127, 255))
		ColorIndex(192) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(102, 0, 204))
		ColorIndex(193) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 102, 204))
		ColorIndex(194) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 0, 153))
		ColorIndex(195) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(114, 76, 153))
		ColorIndex(196) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(63, 0, 127))
		ColorIndex(197) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(95, 63, 127))
		ColorIndex(198) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(38, 0, 76))
		ColorIndex(199) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(57, 38, 76))
		ColorIndex(200) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(191, 0, 255))
		ColorIndex(201) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(223, 127, 255))
		ColorIndex(202) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 0, 204))
		ColorIndex(203) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(178, 102, 204))
		ColorIndex(204) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(114, 0, 153))
		ColorIndex(205) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(133, 76, 153))
		ColorIndex(206) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(95, 0, 127))
		ColorIndex(207) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(111, 63, 127))
		ColorIndex(208) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(57, 0, 76))
		ColorIndex(209) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(66, 38, 76))
		ColorIndex(210) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 0, 255))
		ColorIndex(211) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 127, 255))
		ColorIndex(212) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 0, 204))
		ColorIndex(213) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 102, 204))
		ColorIndex(214) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 0, 153))
		ColorIndex(215) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 76, 153))
		ColorIndex(216) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 0, 127))
		ColorIndex(217) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 63, 127))
		ColorIndex(218) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 0, 76))
		ColorIndex(219) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 38, 76))
		ColorIndex(220) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 0, 191))
		ColorIndex(221) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 127, 223))
		ColorIndex(222) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 0, 153))
		ColorIndex(223) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 102, 178))
		ColorIndex(224) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 0, 114))
		ColorIndex(225) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 76, 133))
		ColorIndex(226) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 0, 95))
		ColorIndex(227) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 63, 111))
		ColorIndex(228) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 0, 57))
		ColorIndex(229) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 38, 66))
		ColorIndex(230) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 0, 127))
		ColorIndex(231) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 127, 191))
		ColorIndex(232) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 0, 102))
		ColorIndex(233) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 102, 153))
		ColorIndex(234) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 0, 76))
		ColorIndex(235) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 76, 114))
		ColorIndex(236) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 0, 63))
		ColorIndex(237) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 63, 95))
		ColorIndex(238) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 0, 38))
		ColorIndex(239) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 38, 57))
		ColorIndex(240) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 0, 63))
		ColorIndex(241) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 127, 159))
		ColorIndex(242) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 0, 51))
		ColorIndex(243) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(204, 102, 127))
		ColorIndex(244) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 0, 38))
		ColorIndex(245) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(153, 76, 95))
		ColorIndex(246) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 0, 31))
		ColorIndex(247) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(127, 63, 79))
		ColorIndex(248) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 0, 19))
		ColorIndex(249) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(76, 38, 47))
		' Entries 250 to 255 form a gray ramp that Image_Gray_Click reaches as Index + 250. All
		' three channels are equal and rise by about 41 per step, from 51 to 255.
		ColorIndex(250) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(51, 51, 51))
		ColorIndex(251) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(91, 91, 91))
		ColorIndex(252) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(132, 132, 132))
		ColorIndex(253) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(173, 173, 173))
		ColorIndex(254) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(214, 214, 214))
		' Entry 255 is pure white, the same colour as entry 7, so typing "white" and typing "255"
		' give the same preview but different text.
		ColorIndex(255) = System.Drawing.ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(255, 255, 255))
		' Exit Sub keeps the normal path from falling into the ErrorHandler label.
		Exit Sub
' Errors end the method quietly, and the caller gets no sign of which entry failed.
ErrorHandler: 
		Exit Sub
	End Sub
#End Region

#Region "Events"
	''' <summary>
	''' Restores the text that Activated saved, so Txt_ColorIndex holds the value it showed at that
	''' activation instead of any swatch picked since.
	''' </summary>
	Private Sub Cmd_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Cancel.Click
		On Error GoTo ErrorHandler
		' szOrgColorIndex is rewritten at the end of every Activated run, so this is the text seen
		' at the latest activation, not necessarily the text when the dialog first opened. Only
		' the text is restored here. Pict_Color keeps the last swatch colour until the next
		' Activated repaints it from the text.
		Txt_ColorIndex.Text = szOrgColorIndex
		' Ending the dialog with its result hides it rather than closing it, which keeps the
		' instance alive: Load and InitColorIndex do not rerun on the next show, and
		' Txt_ColorIndex stays readable after the dialog is dismissed. (Mono re-enables the
		' calling form only when a dialog ends this way, not when it is merely hidden.)
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Exit Sub
ErrorHandler: 
		Exit Sub
	End Sub

	''' <summary>
	''' When the dialog ends this way, the swatch handlers below leave the text as one of the seven
	''' names or as an index written in digits between 8 and 255.
	''' </summary>
	Private Sub Cmd_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_OK.Click
		On Error GoTo ErrorHandler
		' The choice is already in Txt_ColorIndex from the swatch clicks, so OK only ends the
		' dialog and leaves the text as it is.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Exit Sub
ErrorHandler: 
		Exit Sub
	End Sub

	''' <summary>
	''' Runs each time the form becomes the active window, not only on first show, and Load has
	''' already filled ColorIndex by then. It turns the text in Txt_ColorIndex back into an index to
	''' paint the preview, then saves the text for Cancel. For example, "Blue" lowercases to "blue"
	''' and gives 5, and "130" gives 130. "300" gives 300, which fails the range test and leaves the
	''' preview alone.
	''' </summary>
	Private Sub Frm_Color_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		' Text that is no colour name and no Short number leaves idx at 0, so the preview stays
		' as it was and the text is still recorded below.
		On Error Resume Next
		' Starts at 0, the value that the range test below treats as no usable index.
		Dim idx As Short
		Dim strFmt As String
		' Empty text skips the lookup, so the preview keeps its current colour, but the empty text
		' is still saved for Cancel.
		If Txt_ColorIndex.Text <> "" Then
			' The "<" format lowercases the text, so "Red" and "RED" both match "red". Any other
			' text is taken as a number.
			strFmt = VB6.Format(Txt_ColorIndex.Text, "<")
			' Only the seven names map to indexes 1 to 7. A word such as "gray" falls to Case Else
			' and fails the conversion.
			Select Case strFmt
				Case "red"
					idx = 1
				Case "yellow"
					idx = 2
				Case "green"
					idx = 3
				Case "cyan"
					idx = 4
				Case "blue"
					idx = 5
				Case "magenta"
					idx = 6
				Case "white"
					idx = 7
				' Under On Error Resume Next, a failing CShort skips the assignment, so idx keeps
				' 0. Text such as "12.6" becomes 13, and "-5" becomes -5, which the range test
				' then rejects.
				Case Else
					' Numeric text goes through CShort, so the result is a whole number within the
					' Short range; other text fails here.
					idx = CShort(strFmt)
			End Select

			' InitColorIndex fills only 1 to 255, so this test keeps the lookup inside the filled
			' table. An index of 0, a negative number or anything from 256 up leaves the preview
			' unchanged.
			If idx > 0 And idx < 256 Then
				' FromOle turns the stored Win32 value back into a Color. For these plain RGB
				' values it gives the same red, green and blue that InitColorIndex packed.
				Pict_Color.BackColor = System.Drawing.ColorTranslator.FromOle(ColorIndex(idx))
			End If
		End If

		' The text is saved even when it did not parse, so Cancel restores exactly what was
		' showing, valid or not.
		szOrgColorIndex = Txt_ColorIndex.Text

	End Sub

	''' <summary>
	''' Load runs before the first Activated, so the table is filled by the time Activated first
	''' looks up the index in the text.
	''' </summary>
	Private Sub Frm_Color_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo ErrorHandler
		InitColorIndex()
		Exit Sub
ErrorHandler: 
		Exit Sub
	End Sub

	''' <summary>
	''' Handles the nine basic swatches at control-array positions 0 to 8, which map to table
	''' entries 1 to 9. Positions 0 to 6 write the colour name, matching what Activated recognises.
	''' Positions 7 and 8 write "8" and "9", since those grays have no name.
	''' </summary>
	Private Sub Image_Color_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image_Color.Click
		Dim Index As Short = Image_Color.GetIndex(eventSender)
		' VB 中的数组索引从 0 开始
		' 用索引 + 1 得出真正的色系
		On Error GoTo ErrorHandler
		' Positions 9 and above have no basic entry and are ignored, so the text and preview stay
		' as they were.
		If Index >= 9 Then
			Exit Sub
		End If
		' Index + 1 turns the zero-based position into the table index. Position 4, for instance,
		' gives 5 and the text "blue".
		Select Case Index + 1
			Case 1
				Txt_ColorIndex.Text = "red"
			Case 2
				Txt_ColorIndex.Text = "yellow"
			Case 3
				Txt_ColorIndex.Text = "green"
			Case 4
				Txt_ColorIndex.Text = "cyan"
			Case 5
				Txt_ColorIndex.Text = "blue"
			Case 6
				Txt_ColorIndex.Text = "magenta"
			Case 7
				Txt_ColorIndex.Text = "white"
			Case Else
				Txt_ColorIndex.Text = CStr(Index + 1)
		End Select
		' Paints the entry that the text now names, so a later Activated that reads this text
		' shows the same colour.
		Pict_Color.BackColor = System.Drawing.ColorTranslator.FromOle(ColorIndex(Index + 1))
		Exit Sub
ErrorHandler: 
		Exit Sub
	End Sub

	''' <summary>
	''' Handles the grid of lighter shades: 120 swatches at positions 0 to 119, each mapped to an
	''' odd table entry. Position n gives 2n + 11, so 0 gives 11, 1 gives 13 and 119 gives 249. The
	''' even entries in that range are never reached from this handler.
	''' </summary>
	Private Sub Image_Down_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image_Down.Click
		Dim Index As Short = Image_Down.GetIndex(eventSender)
		' VB 中的数组索引从 0 开始
		' 用 (索引 * 2) + 11 得出真正的色系
		On Error GoTo ErrorHandler
		' Position 120 would map to 251, a gray entry, and from 123 on the result passes 255, so
		' every position from 120 up is ignored.
		If Index >= 120 Then
			Exit Sub
		End If
		' The preview is painted before the text is written. Index is a Short, and the largest
		' allowed result, 119 * 2 + 11 = 249, stays well inside its range.
		Pict_Color.BackColor = System.Drawing.ColorTranslator.FromOle(ColorIndex(Index * 2 + 11))
		' Written as plain digits, which Activated reads back through CShort to get the same
		' index.
		Txt_ColorIndex.Text = CStr(Index * 2 + 11)
		Exit Sub
ErrorHandler: 
		Exit Sub
	End Sub

	''' <summary>
	''' Handles the six gray swatches at positions 0 to 5, mapped to entries 250 to 255. Position 2,
	''' for example, gives 252, which is RGB(132, 132, 132).
	''' </summary>
	Private Sub Image_Gray_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image_Gray.Click
		Dim Index As Short = Image_Gray.GetIndex(eventSender)
		' VB 中的数组索引从 0 开始
		' 用 索引 + 250 得出真正的色系
		On Error GoTo ErrorHandler
		' Position 6 and above would reach 256 or more, past the last filled entry, so they are
		' ignored.
		If Index >= 6 Then
			Exit Sub
		End If
		Pict_Color.BackColor = System.Drawing.ColorTranslator.FromOle(ColorIndex(Index + 250))
		' Position 5 writes "255" rather than "white", although entries 255 and 7 hold the same
		' colour.
		Txt_ColorIndex.Text = CStr(Index + 250)
		Exit Sub
ErrorHandler: 
		Exit Sub
	End Sub
#End Region

End Class
End Namespace
