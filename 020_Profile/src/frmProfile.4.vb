' Builds the in-memory tables that hold profile segment data, prepares an empty drawing with its
' layers and linetypes, sets up the form and the Lcad library, and turns a packed colour integer
' into text. CreateSegTables and LoadSegPolesTable0 each create new unnamed DataTables, keep them
' in form-level fields and add them to the shared ds_Prof, so callers reach the data either
' through the fields or through ds_Prof. Both methods assign dt_seg_attpt, so that field refers to
' whichever table was built last, while ds_Prof keeps every table added. The constructor must run
' Lcad.Initialize before ResetDwg uses the drawing and window handles. ResetDwg then refills the
' layer and linetype handle fields from the new drawing.
Option Compare Text
Option Explicit On
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Math
Imports System.Data.OleDb
Imports PNWCommon.MText
Imports OptionsWpf
Imports PNWOptMgr

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared container for every segment table built below; each call to CreateSegTables or
    ''' LoadSegPolesTable0 adds new tables to it rather than replacing earlier ones.
    ''' </summary>
    Public ds_Prof As New DataSet
    ''' <summary>
    ''' Declared with upper bound 2, so it has three slots, indices 0 to 1 to 2.
    ''' </summary>
    Private LastSelected(2) As SelItem


    ''' <summary>
    ''' Creates two unnamed tables, one keyed by section with a chain and attachment height per id
    ''' and one holding per-section temperature rows, and adds both to ds_Prof in that order. A
    ''' second call builds and adds two more tables, and the fields then point at the newer pair.
    ''' </summary>
    Private Sub CreateSegTables()
        ' On any exception the message is shown under the title "Create SegTables" and the method
        ' returns, so tables added before the failure stay in ds_Prof while later ones are never
        ' created.
        Try
            ' Segment Table
            Dim fld_segtable(6) As DataColumn

            ' Seven columns, indices 0 to 6. Their ordinal positions in the table follow this
            ' array order, so code that reads by index, such as row(3) for chain, depends on this
            ' order.
            fld_segtable(0) = New DataColumn("strsection", GetType(System.String))
            ' No DefaultValue is set on any column here, so a new row holds DBNull in this Boolean
            ' until it is assigned, and reading it as Boolean without a null check fails.
            fld_segtable(1) = New DataColumn("include", GetType(System.Boolean))
            fld_segtable(2) = New DataColumn("id", GetType(System.String))
            ' Single keeps about seven significant digits, so a chain of 12345.67 is stored with
            ' only the last digit or so uncertain, and larger chains lose their fractional part
            ' progressively.
            fld_segtable(3) = New DataColumn("chain", GetType(System.Single))
            fld_segtable(4) = New DataColumn("attht", GetType(System.Single))
            fld_segtable(5) = New DataColumn("constr", GetType(System.String))
            ' Paired with the "constr" string column before it; the table stores both
            ' independently and enforces no link between them.
            fld_segtable(6) = New DataColumn("useconstr", GetType(System.Boolean))


            ' A new table replaces the field each call, so earlier references to a previous
            ' dt_seg_attpt no longer see rows added to this one.
            dt_seg_attpt = New DataTable

            ' Columns are added in array order, which fixes their ordinals; each DataColumn here
            ' is newly created, so none already belongs to another table.
            For Each col As DataColumn In fld_segtable
                dt_seg_attpt.Columns.Add(col)
            Next
            ' The table has no TableName, so the DataSet gives it a default name when it is added;
            ' code that looks it up by name depends on how many tables were added before it.
            ds_Prof.Tables.Add(dt_seg_attpt)

            ' Segment Temp Definition
            Dim fld_segtemp(5) As DataColumn
            ' Six columns, indices 0 to 5, sharing "strsection" and "include" with the segment
            ' table so rows of both can be matched by section.
            fld_segtemp(0) = New DataColumn("strsection", GetType(System.String))
            fld_segtemp(1) = New DataColumn("include", GetType(System.Boolean))
            fld_segtemp(2) = New DataColumn("label", GetType(System.String))
            fld_segtemp(3) = New DataColumn("temp", GetType(System.Single))
            ' Stored as Int32, the same type RGB returns and RGBString below accepts after
            ' widening, so a value such as RGB(255, 128, 0) = 33023 fits directly.
            fld_segtemp(4) = New DataColumn("colour", GetType(System.Int32))
            ' Single like "temp"; nothing in this table computes with it, so any weighting rule
            ' lives in the code that reads the rows.
            fld_segtemp(5) = New DataColumn("wt", GetType(System.Single))

            ' Only this method assigns dt_seg_temps, so it keeps referring to this table even
            ' after LoadSegPolesTable0 replaces dt_seg_attpt.
            dt_seg_temps = New DataTable

            For Each col As DataColumn In fld_segtemp
                dt_seg_temps.Columns.Add(col)
            Next
            ' Added after the segment table, so if both adds succeed the temperature table comes
            ' second among the tables this call adds.
            ds_Prof.Tables.Add(dt_seg_temps)
        Catch ex As Exception
            ' MsgBox with an empty second argument uses the default button style, so the user only
            ' gets an OK box and the caller is not told about the failure.
            MsgBox(ex.Message, , "Create SegTables")
        End Try

    End Sub
    ''' <summary>
    ''' Builds a wider segment table of 303 columns (indices 0 to 302) and assigns it to
    ''' dt_seg_attpt, replacing the field value that CreateSegTables set if that ran first. Layout:
    ''' 0 strsection, 1 firstpole, 2 lastpole, 3 number, then three blocks of per-pole columns for
    ''' poles 2 to 100 (name, height, include flag). For pole N the name column sits at index N+2,
    ''' its height at N+103 and its flag at N+202; for example pole 50 is at 52, 153 and 252.
    ''' </summary>
    Private Sub LoadSegPolesTable0()
        Try
            '      Segment Attachment Pt
            Dim fld_segattpt(302) As DataColumn
            ' The first four columns describe the whole segment; the per-pole blocks that follow
            ' start at index 4.
            fld_segattpt(0) = New DataColumn("strsection", GetType(System.String))
            fld_segattpt(1) = New DataColumn("firstpole", GetType(System.String))
            fld_segattpt(2) = New DataColumn("lastpole", GetType(System.String))
            ' Int16 caps the stored count at 32767; assigning a larger number raises an error when
            ' the row value is set.
            fld_segattpt(3) = New DataColumn("number", GetType(System.Int16))
            ' First of 99 name columns, pole2 through pole100 at indices 4 to 102; there is no
            ' pole1 column, as the first pole is held in "firstpole".
            fld_segattpt(4) = New DataColumn("pole2", GetType(System.String))
            fld_segattpt(5) = New DataColumn("pole3", GetType(System.String))
            fld_segattpt(6) = New DataColumn("pole4", GetType(System.String))
            fld_segattpt(7) = New DataColumn("pole5", GetType(System.String))
            fld_segattpt(8) = New DataColumn("pole6", GetType(System.String))
            fld_segattpt(9) = New DataColumn("pole7", GetType(System.String))
            fld_segattpt(10) = New DataColumn("pole8", GetType(System.String))
            fld_segattpt(11) = New DataColumn("pole9", GetType(System.String))
            fld_segattpt(12) = New DataColumn("pole10", GetType(System.String))
            fld_segattpt(13) = New DataColumn("pole11", GetType(System.String))
            fld_segattpt(14) = New DataColumn("pole12", GetType(System.String))
            fld_segattpt(15) = New DataColumn("pole13", GetType(System.String))
            fld_segattpt(16) = New DataColumn("pole14", GetType(System.String))
            fld_segattpt(17) = New DataColumn("pole15", GetType(System.String))
            fld_segattpt(18) = New DataColumn("pole16", GetType(System.String))
            fld_segattpt(19) = New DataColumn("pole17", GetType(System.String))
            fld_segattpt(20) = New DataColumn("pole18", GetType(System.String))
            fld_segattpt(21) = New DataColumn("pole19", GetType(System.String))
            fld_segattpt(22) = New DataColumn("pole20", GetType(System.String))
            fld_segattpt(23) = New DataColumn("pole21", GetType(System.String))
            fld_segattpt(24) = New DataColumn("pole22", GetType(System.String))
            fld_segattpt(25) = New DataColumn("pole23", GetType(System.String))
            fld_segattpt(26) = New DataColumn("pole24", GetType(System.String))
            fld_segattpt(27) = New DataColumn("pole25", GetType(System.String))
            fld_segattpt(28) = New DataColumn("pole26", GetType(System.String))
            fld_segattpt(29) = New DataColumn("pole27", GetType(System.String))
            fld_segattpt(30) = New DataColumn("pole28", GetType(System.String))
            fld_segattpt(31) = New DataColumn("pole29", GetType(System.String))
            fld_segattpt(32) = New DataColumn("pole30", GetType(System.String))
            fld_segattpt(33) = New DataColumn("pole31", GetType(System.String))
            fld_segattpt(34) = New DataColumn("pole32", GetType(System.String))
            fld_segattpt(35) = New DataColumn("pole33", GetType(System.String))
            fld_segattpt(36) = New DataColumn("pole34", GetType(System.String))
            fld_segattpt(37) = New DataColumn("pole35", GetType(System.String))
            fld_segattpt(38) = New DataColumn("pole36", GetType(System.String))
            fld_segattpt(39) = New DataColumn("pole37", GetType(System.String))
            fld_segattpt(40) = New DataColumn("pole38", GetType(System.String))
            fld_segattpt(41) = New DataColumn("pole39", GetType(System.String))
            fld_segattpt(42) = New DataColumn("pole40", GetType(System.String))
            fld_segattpt(43) = New DataColumn("pole41", GetType(System.String))
            fld_segattpt(44) = New DataColumn("pole42", GetType(System.String))
            fld_segattpt(45) = New DataColumn("pole43", GetType(System.String))
            fld_segattpt(46) = New DataColumn("pole44", GetType(System.String))
            fld_segattpt(47) = New DataColumn("pole45", GetType(System.String))
            fld_segattpt(48) = New DataColumn("pole46", GetType(System.String))
            fld_segattpt(49) = New DataColumn("pole47", GetType(System.String))
            fld_segattpt(50) = New DataColumn("pole48", GetType(System.String))
            fld_segattpt(51) = New DataColumn("pole49", GetType(System.String))
            fld_segattpt(52) = New DataColumn("pole50", GetType(System.String))
            fld_segattpt(53) = New DataColumn("pole51", GetType(System.String))
            fld_segattpt(54) = New DataColumn("pole52", GetType(System.String))
            fld_segattpt(55) = New DataColumn("pole53", GetType(System.String))
            fld_segattpt(56) = New DataColumn("pole54", GetType(System.String))
            fld_segattpt(57) = New DataColumn("pole55", GetType(System.String))
            fld_segattpt(58) = New DataColumn("pole56", GetType(System.String))
            fld_segattpt(59) = New DataColumn("pole57", GetType(System.String))
            fld_segattpt(60) = New DataColumn("pole58", GetType(System.String))
            fld_segattpt(61) = New DataColumn("pole59", GetType(System.String))
            fld_segattpt(62) = New DataColumn("pole60", GetType(System.String))
            fld_segattpt(63) = New DataColumn("pole61", GetType(System.String))
            fld_segattpt(64) = New DataColumn("pole62", GetType(System.String))
            fld_segattpt(65) = New DataColumn("pole63", GetType(System.String))
            fld_segattpt(66) = New DataColumn("pole64", GetType(System.String))
            fld_segattpt(67) = New DataColumn("pole65", GetType(System.String))
            fld_segattpt(68) = New DataColumn("pole66", GetType(System.String))
            fld_segattpt(69) = New DataColumn("pole67", GetType(System.String))
            fld_segattpt(70) = New DataColumn("pole68", GetType(System.String))
            fld_segattpt(71) = New DataColumn("pole69", GetType(System.String))
            fld_segattpt(72) = New DataColumn("pole70", GetType(System.String))
            fld_segattpt(73) = New DataColumn("pole71", GetType(System.String))
            fld_segattpt(74) = New DataColumn("pole72", GetType(System.String))
            fld_segattpt(75) = New DataColumn("pole73", GetType(System.String))
            fld_segattpt(76) = New DataColumn("pole74", GetType(System.String))
            fld_segattpt(77) = New DataColumn("pole75", GetType(System.String))
            fld_segattpt(78) = New DataColumn("pole76", GetType(System.String))
            fld_segattpt(79) = New DataColumn("pole77", GetType(System.String))
            fld_segattpt(80) = New DataColumn("pole78", GetType(System.String))
            fld_segattpt(81) = New DataColumn("pole79", GetType(System.String))
            fld_segattpt(82) = New DataColumn("pole80", GetType(System.String))
            fld_segattpt(83) = New DataColumn("pole81", GetType(System.String))
            fld_segattpt(84) = New DataColumn("pole82", GetType(System.String))
            fld_segattpt(85) = New DataColumn("pole83", GetType(System.String))
            fld_segattpt(86) = New DataColumn("pole84", GetType(System.String))
            fld_segattpt(87) = New DataColumn("pole85", GetType(System.String))
            fld_segattpt(88) = New DataColumn("pole86", GetType(System.String))
            fld_segattpt(89) = New DataColumn("pole87", GetType(System.String))
            fld_segattpt(90) = New DataColumn("pole88", GetType(System.String))
            fld_segattpt(91) = New DataColumn("pole89", GetType(System.String))
            fld_segattpt(92) = New DataColumn("pole90", GetType(System.String))
            fld_segattpt(93) = New DataColumn("pole91", GetType(System.String))
            fld_segattpt(94) = New DataColumn("pole92", GetType(System.String))
            fld_segattpt(95) = New DataColumn("pole93", GetType(System.String))
            fld_segattpt(96) = New DataColumn("pole94", GetType(System.String))
            fld_segattpt(97) = New DataColumn("pole95", GetType(System.String))
            fld_segattpt(98) = New DataColumn("pole96", GetType(System.String))
            fld_segattpt(99) = New DataColumn("pole97", GetType(System.String))
            fld_segattpt(100) = New DataColumn("pole98", GetType(System.String))
            fld_segattpt(101) = New DataColumn("pole99", GetType(System.String))
            fld_segattpt(102) = New DataColumn("pole100", GetType(System.String))
            ' The height block starts with the two end poles at 103 and 104, then poles 2 to 100
            ' at 105 to 203, so the end-pole heights sit before pole2 here while the end-pole
            ' names sit before "number" above.
            fld_segattpt(103) = New DataColumn("firstpole_attht", GetType(System.Single))
            fld_segattpt(104) = New DataColumn("lastpole_attht", GetType(System.Single))
            ' Index 105 is 2 plus 103, the offset used for every middle pole's height;
            ' pole100_attht at 203 follows the same rule.
            fld_segattpt(105) = New DataColumn("pole2_attht", GetType(System.Single))
            fld_segattpt(106) = New DataColumn("pole3_attht", GetType(System.Single))
            fld_segattpt(107) = New DataColumn("pole4_attht", GetType(System.Single))
            fld_segattpt(108) = New DataColumn("pole5_attht", GetType(System.Single))
            fld_segattpt(109) = New DataColumn("pole6_attht", GetType(System.Single))
            fld_segattpt(110) = New DataColumn("pole7_attht", GetType(System.Single))
            fld_segattpt(111) = New DataColumn("pole8_attht", GetType(System.Single))
            fld_segattpt(112) = New DataColumn("pole9_attht", GetType(System.Single))
            fld_segattpt(113) = New DataColumn("pole10_attht", GetType(System.Single))
            fld_segattpt(114) = New DataColumn("pole11_attht", GetType(System.Single))
            fld_segattpt(115) = New DataColumn("pole12_attht", GetType(System.Single))
            fld_segattpt(116) = New DataColumn("pole13_attht", GetType(System.Single))
            fld_segattpt(117) = New DataColumn("pole14_attht", GetType(System.Single))
            fld_segattpt(118) = New DataColumn("pole15_attht", GetType(System.Single))
            fld_segattpt(119) = New DataColumn("pole16_attht", GetType(System.Single))
            fld_segattpt(120) = New DataColumn("pole17_attht", GetType(System.Single))
            fld_segattpt(121) = New DataColumn("pole18_attht", GetType(System.Single))
            fld_segattpt(122) = New DataColumn("pole19_attht", GetType(System.Single))
            fld_segattpt(123) = New DataColumn("pole20_attht", GetType(System.Single))
            fld_segattpt(124) = New DataColumn("pole21_attht", GetType(System.Single))
            fld_segattpt(125) = New DataColumn("pole22_attht", GetType(System.Single))
            fld_segattpt(126) = New DataColumn("pole23_attht", GetType(System.Single))
            fld_segattpt(127) = New DataColumn("pole24_attht", GetType(System.Single))
            fld_segattpt(128) = New DataColumn("pole25_attht", GetType(System.Single))
            fld_segattpt(129) = New DataColumn("pole26_attht", GetType(System.Single))
            fld_segattpt(130) = New DataColumn("pole27_attht", GetType(System.Single))
            fld_segattpt(131) = New DataColumn("pole28_attht", GetType(System.Single))
            fld_segattpt(132) = New DataColumn("pole29_attht", GetType(System.Single))
            fld_segattpt(133) = New DataColumn("pole30_attht", GetType(System.Single))
            fld_segattpt(134) = New DataColumn("pole31_attht", GetType(System.Single))
            fld_segattpt(135) = New DataColumn("pole32_attht", GetType(System.Single))
            fld_segattpt(136) = New DataColumn("pole33_attht", GetType(System.Single))
            fld_segattpt(137) = New DataColumn("pole34_attht", GetType(System.Single))
            fld_segattpt(138) = New DataColumn("pole35_attht", GetType(System.Single))
            ' The include block covers only poles 2 to 100 at indices 204 to 302 (N plus 202); the
            ' first and last poles have no include column.
            fld_segattpt(139) = New DataColumn("pole36_attht", GetType(System.Single))
            fld_segattpt(140) = New DataColumn("pole37_attht", GetType(System.Single))
            fld_segattpt(141) = New DataColumn("pole38_attht", GetType(System.Single))
            fld_segattpt(142) = New DataColumn("pole39_attht", GetType(System.Single))
            fld_segattpt(143) = New DataColumn("pole40_attht", GetType(System.Single))
            fld_segattpt(144) = New DataColumn("pole41_attht", GetType(System.Single))
            fld_segattpt(145) = New DataColumn("pole42_attht", GetType(System.Single))
            fld_segattpt(146) = New DataColumn("pole43_attht", GetType(System.Single))
            fld_segattpt(147) = New DataColumn("pole44_attht", GetType(System.Single))
            fld_segattpt(148) = New DataColumn("pole45_attht", GetType(System.Single))
            fld_segattpt(149) = New DataColumn("pole46_attht", GetType(System.Single))
            fld_segattpt(150) = New DataColumn("pole47_attht", GetType(System.Single))
            fld_segattpt(151) = New DataColumn("pole48_attht", GetType(System.Single))
            fld_segattpt(152) = New DataColumn("pole49_attht", GetType(System.Single))
            fld_segattpt(153) = New DataColumn("pole50_attht", GetType(System.Single))
            fld_segattpt(154) = New DataColumn("pole51_attht", GetType(System.Single))
            fld_segattpt(155) = New DataColumn("pole52_attht", GetType(System.Single))
            fld_segattpt(156) = New DataColumn("pole53_attht", GetType(System.Single))
            fld_segattpt(157) = New DataColumn("pole54_attht", GetType(System.Single))
            fld_segattpt(158) = New DataColumn("pole55_attht", GetType(System.Single))
            fld_segattpt(159) = New DataColumn("pole56_attht", GetType(System.Single))
            fld_segattpt(160) = New DataColumn("pole57_attht", GetType(System.Single))
            fld_segattpt(161) = New DataColumn("pole58_attht", GetType(System.Single))
            fld_segattpt(162) = New DataColumn("pole59_attht", GetType(System.Single))
            fld_segattpt(163) = New DataColumn("pole60_attht", GetType(System.Single))
            fld_segattpt(164) = New DataColumn("pole61_attht", GetType(System.Single))
            fld_segattpt(165) = New DataColumn("pole62_attht", GetType(System.Single))
            fld_segattpt(166) = New DataColumn("pole63_attht", GetType(System.Single))
            fld_segattpt(167) = New DataColumn("pole64_attht", GetType(System.Single))
            fld_segattpt(168) = New DataColumn("pole65_attht", GetType(System.Single))
            fld_segattpt(169) = New DataColumn("pole66_attht", GetType(System.Single))
            fld_segattpt(170) = New DataColumn("pole67_attht", GetType(System.Single))
            fld_segattpt(171) = New DataColumn("pole68_attht", GetType(System.Single))
            fld_segattpt(172) = New DataColumn("pole69_attht", GetType(System.Single))
            fld_segattpt(173) = New DataColumn("pole70_attht", GetType(System.Single))
            fld_segattpt(174) = New DataColumn("pole71_attht", GetType(System.Single))
            fld_segattpt(175) = New DataColumn("pole72_attht", GetType(System.Single))
            fld_segattpt(176) = New DataColumn("pole73_attht", GetType(System.Single))
            fld_segattpt(177) = New DataColumn("pole74_attht", GetType(System.Single))
            fld_segattpt(178) = New DataColumn("pole75_attht", GetType(System.Single))
            fld_segattpt(179) = New DataColumn("pole76_attht", GetType(System.Single))
            fld_segattpt(180) = New DataColumn("pole77_attht", GetType(System.Single))
            fld_segattpt(181) = New DataColumn("pole78_attht", GetType(System.Single))
            fld_segattpt(182) = New DataColumn("pole79_attht", GetType(System.Single))
            fld_segattpt(183) = New DataColumn("pole80_attht", GetType(System.Single))
            fld_segattpt(184) = New DataColumn("pole81_attht", GetType(System.Single))
            fld_segattpt(185) = New DataColumn("pole82_attht", GetType(System.Single))
            fld_segattpt(186) = New DataColumn("pole83_attht", GetType(System.Single))
            fld_segattpt(187) = New DataColumn("pole84_attht", GetType(System.Single))
            fld_segattpt(188) = New DataColumn("pole85_attht", GetType(System.Single))
            fld_segattpt(189) = New DataColumn("pole86_attht", GetType(System.Single))
            fld_segattpt(190) = New DataColumn("pole87_attht", GetType(System.Single))
            fld_segattpt(191) = New DataColumn("pole88_attht", GetType(System.Single))
            fld_segattpt(192) = New DataColumn("pole89_attht", GetType(System.Single))
            fld_segattpt(193) = New DataColumn("pole90_attht", GetType(System.Single))
            fld_segattpt(194) = New DataColumn("pole91_attht", GetType(System.Single))
            fld_segattpt(195) = New DataColumn("pole92_attht", GetType(System.Single))
            fld_segattpt(196) = New DataColumn("pole93_attht", GetType(System.Single))
            fld_segattpt(197) = New DataColumn("pole94_attht", GetType(System.Single))
            fld_segattpt(198) = New DataColumn("pole95_attht", GetType(System.Single))
            fld_segattpt(199) = New DataColumn("pole96_attht", GetType(System.Single))
            fld_segattpt(200) = New DataColumn("pole97_attht", GetType(System.Single))
            fld_segattpt(201) = New DataColumn("pole98_attht", GetType(System.Single))
            fld_segattpt(202) = New DataColumn("pole99_attht", GetType(System.Single))
            fld_segattpt(203) = New DataColumn("pole100_attht", GetType(System.Single))
            fld_segattpt(204) = New DataColumn("pole2_incl", GetType(System.Boolean))
            fld_segattpt(205) = New DataColumn("pole3_incl", GetType(System.Boolean))
            fld_segattpt(206) = New DataColumn("pole4_incl", GetType(System.Boolean))
            fld_segattpt(207) = New DataColumn("pole5_incl", GetType(System.Boolean))
            fld_segattpt(208) = New DataColumn("pole6_incl", GetType(System.Boolean))
            fld_segattpt(209) = New DataColumn("pole7_incl", GetType(System.Boolean))
            fld_segattpt(210) = New DataColumn("pole8_incl", GetType(System.Boolean))
            fld_segattpt(211) = New DataColumn("pole9_incl", GetType(System.Boolean))
            fld_segattpt(212) = New DataColumn("pole10_incl", GetType(System.Boolean))
            fld_segattpt(213) = New DataColumn("pole11_incl", GetType(System.Boolean))
            fld_segattpt(214) = New DataColumn("pole12_incl", GetType(System.Boolean))
            fld_segattpt(215) = New DataColumn("pole13_incl", GetType(System.Boolean))
            fld_segattpt(216) = New DataColumn("pole14_incl", GetType(System.Boolean))
            fld_segattpt(217) = New DataColumn("pole15_incl", GetType(System.Boolean))
            fld_segattpt(218) = New DataColumn("pole16_incl", GetType(System.Boolean))
            fld_segattpt(219) = New DataColumn("pole17_incl", GetType(System.Boolean))
            fld_segattpt(220) = New DataColumn("pole18_incl", GetType(System.Boolean))
            fld_segattpt(221) = New DataColumn("pole19_incl", GetType(System.Boolean))
            fld_segattpt(222) = New DataColumn("pole20_incl", GetType(System.Boolean))
            fld_segattpt(223) = New DataColumn("pole21_incl", GetType(System.Boolean))
            fld_segattpt(224) = New DataColumn("pole22_incl", GetType(System.Boolean))
            fld_segattpt(225) = New DataColumn("pole23_incl", GetType(System.Boolean))
            fld_segattpt(226) = New DataColumn("pole24_incl", GetType(System.Boolean))
            fld_segattpt(227) = New DataColumn("pole25_incl", GetType(System.Boolean))
            fld_segattpt(228) = New DataColumn("pole26_incl", GetType(System.Boolean))
            fld_segattpt(229) = New DataColumn("pole27_incl", GetType(System.Boolean))
            fld_segattpt(230) = New DataColumn("pole28_incl", GetType(System.Boolean))
            fld_segattpt(231) = New DataColumn("pole29_incl", GetType(System.Boolean))
            fld_segattpt(232) = New DataColumn("pole30_incl", GetType(System.Boolean))
            fld_segattpt(233) = New DataColumn("pole31_incl", GetType(System.Boolean))
            fld_segattpt(234) = New DataColumn("pole32_incl", GetType(System.Boolean))
            fld_segattpt(235) = New DataColumn("pole33_incl", GetType(System.Boolean))
            fld_segattpt(236) = New DataColumn("pole34_incl", GetType(System.Boolean))
            ' Last slot of the array; its upper bound of 302 gives exactly 4 + 99 + 101 + 99 = 303
            ' columns, so adding a pole would need the bound and every later index shifted.
            fld_segattpt(237) = New DataColumn("pole35_incl", GetType(System.Boolean))
            fld_segattpt(238) = New DataColumn("pole36_incl", GetType(System.Boolean))
            fld_segattpt(239) = New DataColumn("pole37_incl", GetType(System.Boolean))
            fld_segattpt(240) = New DataColumn("pole38_incl", GetType(System.Boolean))
            fld_segattpt(241) = New DataColumn("pole39_incl", GetType(System.Boolean))
            fld_segattpt(242) = New DataColumn("pole40_incl", GetType(System.Boolean))
            fld_segattpt(243) = New DataColumn("pole41_incl", GetType(System.Boolean))
            fld_segattpt(244) = New DataColumn("pole42_incl", GetType(System.Boolean))
            fld_segattpt(245) = New DataColumn("pole43_incl", GetType(System.Boolean))
            fld_segattpt(246) = New DataColumn("pole44_incl", GetType(System.Boolean))
            fld_segattpt(247) = New DataColumn("pole45_incl", GetType(System.Boolean))
            fld_segattpt(248) = New DataColumn("pole46_incl", GetType(System.Boolean))
            fld_segattpt(249) = New DataColumn("pole47_incl", GetType(System.Boolean))
            fld_segattpt(250) = New DataColumn("pole48_incl", GetType(System.Boolean))
            fld_segattpt(251) = New DataColumn("pole49_incl", GetType(System.Boolean))
            fld_segattpt(252) = New DataColumn("pole50_incl", GetType(System.Boolean))
            fld_segattpt(253) = New DataColumn("pole51_incl", GetType(System.Boolean))
            fld_segattpt(254) = New DataColumn("pole52_incl", GetType(System.Boolean))
            fld_segattpt(255) = New DataColumn("pole53_incl", GetType(System.Boolean))
            fld_segattpt(256) = New DataColumn("pole54_incl", GetType(System.Boolean))
            fld_segattpt(257) = New DataColumn("pole55_incl", GetType(System.Boolean))
            fld_segattpt(258) = New DataColumn("pole56_incl", GetType(System.Boolean))
            fld_segattpt(259) = New DataColumn("pole57_incl", GetType(System.Boolean))
            fld_segattpt(260) = New DataColumn("pole58_incl", GetType(System.Boolean))
            fld_segattpt(261) = New DataColumn("pole59_incl", GetType(System.Boolean))
            fld_segattpt(262) = New DataColumn("pole60_incl", GetType(System.Boolean))
            fld_segattpt(263) = New DataColumn("pole61_incl", GetType(System.Boolean))
            fld_segattpt(264) = New DataColumn("pole62_incl", GetType(System.Boolean))
            fld_segattpt(265) = New DataColumn("pole63_incl", GetType(System.Boolean))
            fld_segattpt(266) = New DataColumn("pole64_incl", GetType(System.Boolean))
            fld_segattpt(267) = New DataColumn("pole65_incl", GetType(System.Boolean))
            fld_segattpt(268) = New DataColumn("pole66_incl", GetType(System.Boolean))
            fld_segattpt(269) = New DataColumn("pole67_incl", GetType(System.Boolean))
            fld_segattpt(270) = New DataColumn("pole68_incl", GetType(System.Boolean))
            fld_segattpt(271) = New DataColumn("pole69_incl", GetType(System.Boolean))
            fld_segattpt(272) = New DataColumn("pole70_incl", GetType(System.Boolean))
            fld_segattpt(273) = New DataColumn("pole71_incl", GetType(System.Boolean))
            fld_segattpt(274) = New DataColumn("pole72_incl", GetType(System.Boolean))
            fld_segattpt(275) = New DataColumn("pole73_incl", GetType(System.Boolean))
            fld_segattpt(276) = New DataColumn("pole74_incl", GetType(System.Boolean))
            fld_segattpt(277) = New DataColumn("pole75_incl", GetType(System.Boolean))
            fld_segattpt(278) = New DataColumn("pole76_incl", GetType(System.Boolean))
            fld_segattpt(279) = New DataColumn("pole77_incl", GetType(System.Boolean))
            fld_segattpt(280) = New DataColumn("pole78_incl", GetType(System.Boolean))
            fld_segattpt(281) = New DataColumn("pole79_incl", GetType(System.Boolean))
            fld_segattpt(282) = New DataColumn("pole80_incl", GetType(System.Boolean))
            fld_segattpt(283) = New DataColumn("pole81_incl", GetType(System.Boolean))
            fld_segattpt(284) = New DataColumn("pole82_incl", GetType(System.Boolean))
            fld_segattpt(285) = New DataColumn("pole83_incl", GetType(System.Boolean))
            fld_segattpt(286) = New DataColumn("pole84_incl", GetType(System.Boolean))
            fld_segattpt(287) = New DataColumn("pole85_incl", GetType(System.Boolean))
            fld_segattpt(288) = New DataColumn("pole86_incl", GetType(System.Boolean))
            fld_segattpt(289) = New DataColumn("pole87_incl", GetType(System.Boolean))
            fld_segattpt(290) = New DataColumn("pole88_incl", GetType(System.Boolean))
            fld_segattpt(291) = New DataColumn("pole89_incl", GetType(System.Boolean))
            fld_segattpt(292) = New DataColumn("pole90_incl", GetType(System.Boolean))
            fld_segattpt(293) = New DataColumn("pole91_incl", GetType(System.Boolean))
            fld_segattpt(294) = New DataColumn("pole92_incl", GetType(System.Boolean))
            fld_segattpt(295) = New DataColumn("pole93_incl", GetType(System.Boolean))
            fld_segattpt(296) = New DataColumn("pole94_incl", GetType(System.Boolean))
            fld_segattpt(297) = New DataColumn("pole95_incl", GetType(System.Boolean))
            fld_segattpt(298) = New DataColumn("pole96_incl", GetType(System.Boolean))
            fld_segattpt(299) = New DataColumn("pole97_incl", GetType(System.Boolean))
            fld_segattpt(300) = New DataColumn("pole98_incl", GetType(System.Boolean))
            fld_segattpt(301) = New DataColumn("pole99_incl", GetType(System.Boolean))
            fld_segattpt(302) = New DataColumn("pole100_incl", GetType(System.Boolean))

            ' Replaces whatever dt_seg_attpt held, including a table from CreateSegTables; that
            ' earlier table stays in ds_Prof under its default name.
            dt_seg_attpt = New DataTable

            ' Adding in array order keeps each column's ordinal equal to its array index, which is
            ' what makes the N+2, N+103 and N+202 offsets valid against the table.
            For Each col As DataColumn In fld_segattpt
                dt_seg_attpt.Columns.Add(col)
            Next
            ' Added unnamed like the others, so it receives the next default table name in
            ' ds_Prof.
            ds_Prof.Tables.Add(dt_seg_attpt)
        Catch ex As Exception
            ' The title lacks the trailing 0 of the method name; the message box is the only sign
            ' of failure and the method returns normally.
            MsgBox(ex.Message, , "LoadSegPolesTable")
        End Try
    End Sub

    ''' <summary>
    ''' Starts a fresh drawing on the existing drawing and window handles, reads view and block
    ''' handles from it, and recreates layers and linetypes, storing each returned handle in a form
    ''' field. Steps are ordered because every later call needs the handles produced by DrwNew and
    ''' PropGetHandle. The "background" profiler option, default "1", picks the notes layer colour
    ''' and whether three drawing colours are overridden.
    ''' </summary>
    Private Sub ResetDwg()
        ' Must run first: the view and block handles read below come from the drawing this call
        ' creates, and handles from a previous drawing are not reused.
        Lcad.DrwNew(hLcDrw, "", hLcWnd)

        ' The handle read here is the one the next line changes; ResetDwg must run again after any
        ' later DrwNew for the view setting to apply.
        hView = Lcad.PropGetHandle(hLcDrw, 538)
        Lcad.PropPutBool((hView), 1381, 0) ' Panning mode off

        ' Sent to the window after the drawing is recreated so the command acts on the new
        ' drawing; the numeric command id is passed as is.
        Lcad.WndExeCommand(hLcWnd, 403, 0)

        ' Stored in a form field for other code; this method does not use it again.
        hBLock = Lcad.PropGetHandle(hLcDrw, 539)
        Dim white_color As Integer = RGB(255, 255, 255)
        ' Each DrwAddLayer returns a handle kept in its own field, and later drawing code must use
        ' these fields, since the layers are recreated with new handles on every reset.
        lgnd = Lcad.DrwAddLayer(hLcDrw, "ground", "red", 0, 5)
        Lpole = Lcad.DrwAddLayer(hLcDrw, "poles", "blue", 0, 30)
        lPts = Lcad.DrwAddLayer(hLcDrw, "pts", "blue", 0, 30)
        LGrid = Lcad.DrwAddLayer(hLcDrw, "grid", "green", 0, 5)

        ' The option is read with default "1", so with no stored setting the notes layer is white;
        ' any other value, including "2", gives blue.
        If api.GetPnWOpt("profiler", "background", "1") = "1" Then
            lNotes = Lcad.DrwAddLayer(hLcDrw, "notes", "white", 0, 5)
        Else
            lNotes = Lcad.DrwAddLayer(hLcDrw, "notes", "blue", 0, 5)
        End If

        ' Unlike notes, the circuit label layer is white regardless of the background option.
        lCCTLabels = Lcad.DrwAddLayer(hLcDrw, "cctlabels", "white", 0, 5)
        lObjects = Lcad.DrwAddLayer(hLcDrw, "objects", "blue", 0, 30)
        Lccts = Lcad.DrwAddLayer(hLcDrw, "circuits", "green", 0, 5)

        ' Set before the linetypes are added, after all layers exist.
        Lcad.PropPutStr(hLcDrw, 501, "ByLayer")
        ' Pattern "5,-3" follows the same sign rule as the longer one below: positive lengths
        ' draw, negative lengths skip, so 5 drawn and 3 skipped.
        ltDash = Lcad.DrwAddLinetype(hLcDrw, "dashed", "5,-3")
        ' Longer dashes, 15 on and 10 off. It is added under a name of its own, and each is
        ' kept only through its own handle field.
        ltDash2 = Lcad.DrwAddLinetype(hLcDrw, "dashed2", "15,-10")

        ' Read again rather than reused from the check above; with value "2" the notes layer is
        ' already blue and three drawing colours are set to white, black and red in that order.
        If api.GetPnWOpt("profiler", "background", "1") = "2" Then
            Lcad.PropPutInt(hLcDrw, 414, RGB(255, 255, 255))
            Lcad.PropPutInt(hLcDrw, 416, RGB(0, 0, 0))
            Lcad.PropPutInt(hLcDrw, 418, RGB(255, 0, 0))

        End If

    End Sub
    ''' <summary>
    ''' Runs the designer setup, then initializes the Lcad library and publishes the form in
    ''' TheProfForm; Lcad must be initialized here before ResetDwg or any other Lcad call on this
    ''' form.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Called once per form instance, before the property write on the next line, which targets
        ' handle 0 rather than a drawing.
        Lcad.Initialize()
        Lcad.PropPutStr(0, 1, "LCAD-REGISTRATION-CODE")
        ' Stores this instance in a shared reference; creating a second form overwrites it, so
        ' code using TheProfForm reaches the most recently constructed form.
        TheProfForm = Me
    End Sub
    ''' <summary>
    ''' Splits a packed colour in the layout RGB produces (red in the low byte, green in the next,
    ''' blue in the third) into a "red;green;blue" string. Example: RGB(255, 128, 0) is 33023; red
    ''' is 33023 Mod 256 = 255, green is (33023 And 65280) / 256 = 128, blue is 0, giving
    ''' "255;128;0".
    ''' </summary>
    Private Function RGBString(ByVal lColor As Long) As String
        Dim lRed As Long
        Dim lBlue As Long
        Dim lGreen As Long

        ' Mod keeps the sign of its left operand, so a negative colour gives a negative red part;
        ' for colours from RGB the result is 0 to 255.
        lRed = lColor Mod 256
        ' The mask leaves a multiple of 256, so the floating division is exact and Option Strict
        ' Off lets the Double go back into the Long without loss.
        lGreen = ((lColor And &HFF00&) / 256) Mod 256
        ' Masking with &HFF0000 drops any bits above the third byte, so only 0 to 255 can reach
        ' the blue part.
        lBlue = (lColor And &HFF0000) / (256 * 256)
        ' Option Strict Off lets the three Long values become strings inside the String array;
        ' Join places ";" between them with no spaces.
        RGBString = Join(New String() {lRed, lGreen, lBlue}, ";")
    End Function

End Class
