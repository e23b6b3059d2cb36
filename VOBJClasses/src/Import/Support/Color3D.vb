' Maps a numeric colour code, given as a string, to a new four-element array of red, green, blue
' and alpha values. A caller gets a filled instance from GenNew, which creates a fresh object and
' has GenNew2 store the default colour and fill a 256-entry table of three-channel entries. The
' default indexer then reads that table. The stored default array is shared by both members: it
' supplies alpha for every successful lookup, and the whole result for codes outside the table or
' codes that fail to convert. An instance whose GenNew2 has not run answers every lookup with four
' zeros.
Imports System.ComponentModel

Namespace Import.Support
''' <summary>
''' Marked serializable, so the default colour and the filled table are carried with the object. The
''' EditorBrowsable attributes below only keep the fields out of editor listings.
''' </summary>
<Serializable()> _
Public Class Color3D

''' <summary>
''' Copies of the separate channel defaults given to GenNew2; lookups work from the combined
''' DefaultRGBA array instead.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Never)> _
Private DefaultR As Integer
<EditorBrowsable(EditorBrowsableState.Never)> _
Private DefaultG As Integer
<EditorBrowsable(EditorBrowsableState.Never)> _
Private DefaultB As Integer
<EditorBrowsable(EditorBrowsableState.Never)> _
Private DefaultA As Integer
''' <summary>
''' Red, green, blue and alpha of the fallback colour. It holds four zeros after New and is replaced
''' by GenNew2. Index 3 is the alpha given to every lookup result.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Never)> _
Private DefaultRGBA() As Integer
''' <summary>
''' Table of 256 three-channel entries, indices 0 to 255, each held as an Array and read back as
''' Integer() by the indexer. It is Nothing until GenNew2 runs.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Never)> _
Private Colors3D() As Array

''' <summary>
''' Default indexer, so an instance is read as palette("4"). The code goes through CInt, so a
''' decimal string is rounded to the nearest integer, with halves going to the even neighbour. With
''' defaults of 255, "4" yields {164, 0, 0, 255}, while "300" is outside 0 to 255 and yields {255,
''' 255, 255, 255}. Each call returns a new array, so a caller may change it without touching the
''' stored colours.
''' </summary>
Default Public ReadOnly Property RGBA(ByVal sCol As String) As Integer()
    Get
        Dim i As Integer
        Dim f As Integer
        Dim f2 As Exception
        ' Four slots for red, green, blue and alpha; the Catch replaces the whole array if any
        ' step fails part-way.
        Dim sRet(3) As Integer
        sRet(0) = 0
        sRet(1) = 0
        sRet(2) = 0
        sRet(3) = 0
        ' Starts as the default colour, so a code outside the table skips the lookup and still
        ' copies the default red, green and blue below. This array is only read here, never
        ' written.
        Dim sColor() As Integer = DefaultRGBA
        Try
            ' A string CInt cannot convert throws and drops to the Catch. UBound on a table that
            ' is still Nothing does the same.
            i = CInt(sCol)
            ' And evaluates both comparisons. A negative code such as "-1" fails the first test
            ' and keeps the default.
            If i >= 0 And i <= UBound(Colors3D) Then
                ' Narrowing conversion from the stored Array back to Integer(); it compiles only
                ' with Option Strict Off.
                sColor = Colors3D(i)
            End If
            ' Only the first three channels come from the chosen entry, since table entries hold
            ' no alpha.
            For f = 0 To 2
                sRet(f) = sColor(f)
            Next f
            ' Alpha comes from the default whatever the code is, so with GenNew2's default every
            ' result carries 255.
            sRet(3) = DefaultRGBA(3)
        Catch f2
            ' Cloned so that the returned array is separate from the stored default, and editing
            ' it cannot change later fallbacks.
            sRet = CType(DefaultRGBA.Clone(), Integer())
        End Try
        RGBA = sRet
    End Get
End Property
''' <summary>
''' Builds, fills and returns a new instance, leaving the instance it is called on unchanged. Each
''' channel default is 255 unless given.
''' </summary>
Public Function GenNew(ByVal sSourceFileName As String, ByVal sOBJData As String, Optional ByVal defR As Integer = 255, Optional ByVal defG As Integer = 255, Optional ByVal defB As Integer = 255, Optional ByVal defA As Integer = 255) As Color3D
    Dim m_BFS3D As New Color3D
    m_BFS3D.GenNew2(sSourceFileName, sOBJData, defR, defG, defB, defA)
    GenNew = m_BFS3D
End Function
''' <summary>
''' Sizes the default array to four zero elements, so lookups on an unfilled instance return {0, 0,
''' 0, 0} rather than failing when they clone Nothing.
''' </summary>
Public Sub New()
    ReDim DefaultRGBA(0 To 3)
End Sub

''' <summary>
''' Fills this instance in place. Calling it again replaces both the default colour and the whole
''' table with fresh arrays. The table contents are fixed; only the default colour depends on the
''' arguments.
''' </summary>
Public Sub GenNew2(ByVal sSourceFileName As String, ByVal sOBJData As String, Optional ByVal defR As Integer = 255, Optional ByVal defG As Integer = 255, Optional ByVal defB As Integer = 255, Optional ByVal defA As Integer = 255)
    DefaultR = defR
    DefaultG = defG
    DefaultB = defB
    DefaultA = defA
    DefaultRGBA = New Integer() {defR, defG, defB, defA}
    ' 256 slots, indices 0 to 255, which fixes the range of codes the indexer accepts.
    ReDim Colors3D(0 To 255)

    ' Entries 0 to 7 use channel levels 0 and 164, plus 80 for green in entry 6. Entries 8 to 15
    ' use levels 80 and 248.
    Colors3D(0) = New Integer() {0, 0, 0}
    Colors3D(1) = New Integer() {0, 0, 164}
    Colors3D(2) = New Integer() {0, 164, 0}
    Colors3D(3) = New Integer() {0, 164, 164}
    Colors3D(4) = New Integer() {164, 0, 0}
    Colors3D(5) = New Integer() {164, 0, 164}
    Colors3D(6) = New Integer() {164, 80, 0}
    Colors3D(7) = New Integer() {164, 164, 164}
    Colors3D(8) = New Integer() {80, 80, 80}
    Colors3D(9) = New Integer() {80, 80, 248}
    Colors3D(10) = New Integer() {80, 248, 80}
    Colors3D(11) = New Integer() {80, 248, 248}
    Colors3D(12) = New Integer() {248, 80, 80}
    Colors3D(13) = New Integer() {248, 80, 248}
    Colors3D(14) = New Integer() {248, 248, 80}
    Colors3D(15) = New Integer() {248, 248, 248}

    ' Entries 16 to 30 are greys whose equal channels fall from 232 to 40, and entry 31 is a grey
    ' at 252. Entries 21 and 27 repeat entries 7 and 8.
    Colors3D(16) = New Integer() {232, 232, 232}
    Colors3D(17) = New Integer() {216, 216, 216}
    Colors3D(18) = New Integer() {204, 204, 204}
    Colors3D(19) = New Integer() {188, 188, 188}
    Colors3D(20) = New Integer() {176, 176, 176}
    Colors3D(21) = New Integer() {164, 164, 164}
    Colors3D(22) = New Integer() {148, 148, 148}
    Colors3D(23) = New Integer() {136, 136, 136}
    Colors3D(24) = New Integer() {120, 120, 120}
    Colors3D(25) = New Integer() {108, 108, 108}
    Colors3D(26) = New Integer() {96, 96, 96}
    Colors3D(27) = New Integer() {80, 80, 80}
    Colors3D(28) = New Integer() {68, 68, 68}
    Colors3D(29) = New Integer() {52, 52, 52}
    Colors3D(30) = New Integer() {40, 40, 40}
    Colors3D(31) = New Integer() {252, 252, 252}

    ' Entries 32 to 47 are red only, with red falling from 248 to 60.
    Colors3D(32) = New Integer() {248, 0, 0}
    Colors3D(33) = New Integer() {232, 0, 0}
    Colors3D(34) = New Integer() {220, 0, 0}
    Colors3D(35) = New Integer() {208, 0, 0}
    Colors3D(36) = New Integer() {196, 0, 0}
    Colors3D(37) = New Integer() {184, 0, 0}
    Colors3D(38) = New Integer() {172, 0, 0}
    Colors3D(39) = New Integer() {160, 0, 0}
    Colors3D(40) = New Integer() {148, 0, 0}
    Colors3D(41) = New Integer() {132, 0, 0}
    Colors3D(42) = New Integer() {120, 0, 0}
    Colors3D(43) = New Integer() {108, 0, 0}
    Colors3D(44) = New Integer() {96, 0, 0}
    Colors3D(45) = New Integer() {84, 0, 0}
    Colors3D(46) = New Integer() {72, 0, 0}
    Colors3D(47) = New Integer() {60, 0, 0}

    ' Entries 48 to 55 fade from {248, 212, 212} to pure red, which repeats entry 32. Entries 56
    ' to 63 keep green below red, with blue dropping to 0.
    Colors3D(48) = New Integer() {248, 212, 212}
    Colors3D(49) = New Integer() {248, 180, 180}
    Colors3D(50) = New Integer() {248, 152, 152}
    Colors3D(51) = New Integer() {248, 120, 120}
    Colors3D(52) = New Integer() {248, 88, 88}
    Colors3D(53) = New Integer() {248, 60, 60}
    Colors3D(54) = New Integer() {248, 28, 28}
    Colors3D(55) = New Integer() {248, 0, 0}
    Colors3D(56) = New Integer() {248, 164, 88}
    Colors3D(57) = New Integer() {248, 148, 60}
    Colors3D(58) = New Integer() {248, 132, 28}
    Colors3D(59) = New Integer() {248, 116, 0}
    Colors3D(60) = New Integer() {224, 104, 0}
    Colors3D(61) = New Integer() {200, 92, 0}
    Colors3D(62) = New Integer() {176, 80, 0}
    Colors3D(63) = New Integer() {152, 72, 0}

    ' In entries 64 to 95, red is above green and green above blue in every entry, and values
    ' mostly fall as the index rises.
    Colors3D(64) = New Integer() {248, 228, 216}
    Colors3D(65) = New Integer() {248, 220, 204}
    Colors3D(66) = New Integer() {248, 212, 192}
    Colors3D(67) = New Integer() {248, 208, 184}
    Colors3D(68) = New Integer() {248, 200, 172}
    Colors3D(69) = New Integer() {248, 192, 160}
    Colors3D(70) = New Integer() {248, 184, 152}
    Colors3D(71) = New Integer() {248, 180, 140}
    Colors3D(72) = New Integer() {248, 172, 124}
    Colors3D(73) = New Integer() {248, 160, 108}
    Colors3D(74) = New Integer() {248, 152, 92}
    Colors3D(75) = New Integer() {236, 144, 88}
    Colors3D(76) = New Integer() {228, 136, 84}
    Colors3D(77) = New Integer() {216, 132, 80}
    Colors3D(78) = New Integer() {204, 124, 76}
    Colors3D(79) = New Integer() {196, 120, 72}
    Colors3D(80) = New Integer() {184, 116, 68}
    Colors3D(81) = New Integer() {176, 108, 64}
    Colors3D(82) = New Integer() {164, 100, 60}
    Colors3D(83) = New Integer() {156, 96, 56}
    Colors3D(84) = New Integer() {152, 92, 52}
    Colors3D(85) = New Integer() {140, 88, 48}
    Colors3D(86) = New Integer() {132, 84, 44}
    Colors3D(87) = New Integer() {124, 76, 40}
    Colors3D(88) = New Integer() {112, 72, 36}
    Colors3D(89) = New Integer() {104, 68, 32}
    Colors3D(90) = New Integer() {88, 60, 28}
    Colors3D(91) = New Integer() {80, 56, 24}
    Colors3D(92) = New Integer() {68, 52, 20}
    Colors3D(93) = New Integer() {60, 44, 20}
    Colors3D(94) = New Integer() {52, 40, 16}
    Colors3D(95) = New Integer() {36, 28, 8}

    ' Entries 96 to 103 are near-black greys with all three channels equal to 1 through 8 in turn,
    ' so none of them matches entry 0.
    Colors3D(96) = New Integer() {1, 1, 1}
    Colors3D(97) = New Integer() {2, 2, 2}
    Colors3D(98) = New Integer() {3, 3, 3}
    Colors3D(99) = New Integer() {4, 4, 4}
    Colors3D(100) = New Integer() {5, 5, 5}
    Colors3D(101) = New Integer() {6, 6, 6}
    Colors3D(102) = New Integer() {7, 7, 7}
    Colors3D(103) = New Integer() {8, 8, 8}

    ' In entries 104 to 126, one channel sits at 36 or near it, one at 192, and the third steps
    ' between them. Entry 126 repeats entry 104.
    Colors3D(104) = New Integer() {192, 36, 36}
    Colors3D(105) = New Integer() {192, 72, 36}
    Colors3D(106) = New Integer() {192, 112, 36}
    Colors3D(107) = New Integer() {192, 152, 36}
    Colors3D(108) = New Integer() {192, 192, 36}
    Colors3D(109) = New Integer() {152, 192, 36}
    Colors3D(110) = New Integer() {112, 192, 36}
    Colors3D(111) = New Integer() {72, 192, 36}
    Colors3D(112) = New Integer() {36, 192, 44}
    Colors3D(113) = New Integer() {36, 192, 88}
    Colors3D(114) = New Integer() {36, 192, 132}
    Colors3D(115) = New Integer() {36, 192, 176}
    Colors3D(116) = New Integer() {36, 164, 192}
    Colors3D(117) = New Integer() {36, 120, 192}
    Colors3D(118) = New Integer() {36, 76, 192}
    Colors3D(119) = New Integer() {40, 36, 192}
    Colors3D(120) = New Integer() {84, 36, 192}
    Colors3D(121) = New Integer() {128, 36, 192}
    Colors3D(122) = New Integer() {172, 36, 192}
    Colors3D(123) = New Integer() {192, 36, 168}
    Colors3D(124) = New Integer() {192, 36, 124}
    Colors3D(125) = New Integer() {192, 36, 80}
    Colors3D(126) = New Integer() {192, 36, 36}

    Colors3D(127) = New Integer() {0, 64, 152}
    ' Entries 128 and 192 are both 255 in every channel; no other entry goes above 252.
    Colors3D(128) = New Integer() {255, 255, 255}
    Colors3D(129) = New Integer() {248, 248, 212}
    Colors3D(130) = New Integer() {248, 248, 180}
    Colors3D(131) = New Integer() {248, 248, 152}
    Colors3D(132) = New Integer() {248, 248, 120}
    Colors3D(133) = New Integer() {248, 244, 88}
    Colors3D(134) = New Integer() {248, 240, 60}
    Colors3D(135) = New Integer() {248, 240, 28}
    Colors3D(136) = New Integer() {248, 240, 0}
    Colors3D(137) = New Integer() {224, 212, 0}
    Colors3D(138) = New Integer() {200, 192, 0}
    Colors3D(139) = New Integer() {176, 168, 0}
    Colors3D(140) = New Integer() {152, 152, 0}
    Colors3D(141) = New Integer() {128, 128, 0}
    Colors3D(142) = New Integer() {108, 104, 0}
    Colors3D(143) = New Integer() {84, 80, 0}
    Colors3D(144) = New Integer() {60, 60, 0}
    Colors3D(145) = New Integer() {204, 248, 88}
    Colors3D(146) = New Integer() {192, 248, 60}
    Colors3D(147) = New Integer() {176, 248, 28}
    Colors3D(148) = New Integer() {156, 248, 0}
    Colors3D(149) = New Integer() {140, 224, 0}
    Colors3D(150) = New Integer() {124, 200, 0}
    Colors3D(151) = New Integer() {112, 176, 0}
    Colors3D(152) = New Integer() {92, 152, 0}
    Colors3D(153) = New Integer() {212, 248, 212}
    Colors3D(154) = New Integer() {184, 248, 180}
    Colors3D(155) = New Integer() {152, 248, 152}
    Colors3D(156) = New Integer() {124, 248, 120}
    Colors3D(157) = New Integer() {92, 248, 88}
    Colors3D(158) = New Integer() {60, 248, 60}
    Colors3D(159) = New Integer() {28, 248, 28}
    Colors3D(160) = New Integer() {0, 248, 0}
    Colors3D(161) = New Integer() {0, 232, 0}
    Colors3D(162) = New Integer() {0, 220, 0}
    Colors3D(163) = New Integer() {0, 208, 0}
    Colors3D(164) = New Integer() {0, 196, 0}
    Colors3D(165) = New Integer() {0, 184, 0}
    Colors3D(166) = New Integer() {0, 172, 0}
    Colors3D(167) = New Integer() {0, 160, 0}
    Colors3D(168) = New Integer() {0, 148, 0}
    Colors3D(169) = New Integer() {0, 132, 0}
    Colors3D(170) = New Integer() {0, 120, 0}
    Colors3D(171) = New Integer() {0, 108, 0}
    Colors3D(172) = New Integer() {0, 96, 0}
    Colors3D(173) = New Integer() {0, 84, 0}
    Colors3D(174) = New Integer() {0, 72, 0}
    Colors3D(175) = New Integer() {0, 60, 0}
    Colors3D(176) = New Integer() {212, 248, 248}
    Colors3D(177) = New Integer() {180, 248, 248}
    Colors3D(178) = New Integer() {152, 248, 248}
    Colors3D(179) = New Integer() {120, 248, 244}
    Colors3D(180) = New Integer() {88, 248, 248}
    Colors3D(181) = New Integer() {60, 248, 248}
    Colors3D(182) = New Integer() {28, 248, 248}
    Colors3D(183) = New Integer() {0, 248, 248}
    Colors3D(184) = New Integer() {0, 224, 224}
    Colors3D(185) = New Integer() {0, 200, 200}
    Colors3D(186) = New Integer() {0, 176, 176}
    Colors3D(187) = New Integer() {0, 152, 152}
    Colors3D(188) = New Integer() {0, 128, 128}
    Colors3D(189) = New Integer() {0, 108, 108}
    Colors3D(190) = New Integer() {0, 84, 84}
    Colors3D(191) = New Integer() {0, 60, 60}
    Colors3D(192) = New Integer() {255, 255, 255}
    Colors3D(193) = New Integer() {88, 184, 248}
    Colors3D(194) = New Integer() {60, 172, 248}
    Colors3D(195) = New Integer() {28, 164, 248}
    Colors3D(196) = New Integer() {0, 152, 248}
    Colors3D(197) = New Integer() {0, 136, 224}
    Colors3D(198) = New Integer() {0, 120, 200}
    Colors3D(199) = New Integer() {0, 104, 176}
    Colors3D(200) = New Integer() {0, 88, 152}
    Colors3D(201) = New Integer() {212, 212, 248}
    Colors3D(202) = New Integer() {180, 184, 248}
    Colors3D(203) = New Integer() {152, 152, 248}
    Colors3D(204) = New Integer() {120, 124, 248}
    Colors3D(205) = New Integer() {88, 92, 248}
    Colors3D(206) = New Integer() {60, 60, 248}
    Colors3D(207) = New Integer() {28, 32, 248}
    Colors3D(208) = New Integer() {0, 0, 248}
    Colors3D(209) = New Integer() {0, 0, 232}
    Colors3D(210) = New Integer() {0, 0, 220}
    Colors3D(211) = New Integer() {0, 0, 208}
    Colors3D(212) = New Integer() {0, 0, 196}
    Colors3D(213) = New Integer() {0, 0, 184}
    Colors3D(214) = New Integer() {0, 0, 172}
    Colors3D(215) = New Integer() {0, 0, 160}
    Colors3D(216) = New Integer() {0, 0, 148}
    Colors3D(217) = New Integer() {0, 0, 132}
    Colors3D(218) = New Integer() {0, 0, 120}
    Colors3D(219) = New Integer() {0, 0, 108}
    Colors3D(220) = New Integer() {0, 0, 96}
    Colors3D(221) = New Integer() {0, 0, 84}
    Colors3D(222) = New Integer() {0, 0, 72}
    Colors3D(223) = New Integer() {0, 0, 60}
    Colors3D(224) = New Integer() {236, 212, 248}
    Colors3D(225) = New Integer() {224, 180, 248}
    Colors3D(226) = New Integer() {212, 152, 248}
    Colors3D(227) = New Integer() {204, 120, 248}
    Colors3D(228) = New Integer() {196, 88, 248}
    Colors3D(229) = New Integer() {184, 60, 248}
    Colors3D(230) = New Integer() {176, 28, 248}
    Colors3D(231) = New Integer() {164, 0, 248}
    Colors3D(232) = New Integer() {148, 0, 224}
    Colors3D(233) = New Integer() {124, 0, 200}
    Colors3D(234) = New Integer() {112, 0, 176}
    Colors3D(235) = New Integer() {92, 0, 152}
    Colors3D(236) = New Integer() {76, 0, 128}
    Colors3D(237) = New Integer() {64, 0, 108}
    Colors3D(238) = New Integer() {48, 0, 84}
    Colors3D(239) = New Integer() {36, 0, 60}
    Colors3D(240) = New Integer() {248, 212, 248}
    Colors3D(241) = New Integer() {248, 180, 248}
    Colors3D(242) = New Integer() {248, 152, 248}
    Colors3D(243) = New Integer() {248, 120, 248}
    Colors3D(244) = New Integer() {248, 88, 248}
    Colors3D(245) = New Integer() {248, 60, 248}
    Colors3D(246) = New Integer() {248, 28, 248}
    Colors3D(247) = New Integer() {248, 0, 248}
    Colors3D(248) = New Integer() {220, 0, 224}
    Colors3D(249) = New Integer() {196, 0, 200}
    Colors3D(250) = New Integer() {176, 0, 176}
    Colors3D(251) = New Integer() {152, 0, 152}
    Colors3D(252) = New Integer() {128, 0, 128}
    Colors3D(253) = New Integer() {104, 0, 108}
    Colors3D(254) = New Integer() {84, 0, 84}
    ' Last slot of the table. A code above 255 gets the default colour from the indexer instead.
    Colors3D(255) = New Integer() {60, 0, 60}


End Sub

End Class
End Namespace
