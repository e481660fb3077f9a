Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
''' <summary>
''' Unbound ActiveReports layout for the per-store allocation list. FetchData takes rows one at
''' a time from gdtbMain. The group header shows the chosen search ranges and radio options, and
''' each detail line adds a bookmark.
''' </summary>
Public Class RptSK5009_Out

    Inherits DataDynamics.ActiveReports.ActiveReport

    '項目位置定数
    ''' <summary>
    ''' C_店舗 through C_年月日 are item numbers into gFrmプリント範囲.gudt項目Data. Sub検索条件格納 loops from 1
    ''' to C_年月日, so a new item needs a number in that range and a matching Case there.
    ''' </summary>
    Private Const C_店舗 As Integer = 1
    ''' <summary>
    ''' Each constant does two jobs in Sub検索条件格納. It is the Case label, and it is also the index
    ''' into gudt項目Data. Changing a value therefore moves the item to another Case and another data
    ''' entry at the same time. The values run from 1 to 20 with no gaps, so the loop there visits
    ''' every item exactly once per print.
    ''' </summary>
    Private Const C_年月 As Integer = 2
    Private Const C_日付 As Integer = 3
    Private Const C_大分 As Integer = 4
    Private Const C_分類 As Integer = 5
    Private Const C_部門 As Integer = 6
    Private Const C_仕入先 As Integer = 7
    Private Const C_メーカー As Integer = 8
    Private Const C_商品 As Integer = 9
    Private Const C_得意先 As Integer = 10
    Private Const C_担当者 As Integer = 11
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15
    Private Const C_品番 As Integer = 16
    Private Const C_カラー As Integer = 17
    Private Const C_サイズ As Integer = 18
    Private Const C_季節 As Integer = 19
    Private Const C_年月日 As Integer = 20
    ''' <summary>
    ''' mintDetailMax is read from gdtbMain.Rows.Count when the instance is created, not when
    ''' the report runs. gdtbMain must therefore hold every row before New is called. Rows added
    ''' after construction are never fetched, and a gdtbMain that is Nothing at that point makes
    ''' the constructor throw.
    ''' </summary>
    Private mintI As Integer = 0, i As Integer = 1, mintGyo As Integer, mintDataMax As Integer, mintDetailMax As Integer = gdtbMain.Rows.Count
    ''' <summary>
    ''' mintPage, mintGyo and mbln1LinePrint get fresh values in DataInitialize. Their state starts
    ''' over on each data initialization and does not carry over from construction.
    ''' </summary>
    Private mintMaxPage As Integer, mintPage As Integer, mbln1LinePrint As Boolean
    ''' <summary>
    ''' mRow_Main holds the gdtbMain row being copied. FetchData points it at a new row on every
    ''' call before it reads any column, so its contents describe the current row only while that
    ''' handler is running.
    ''' </summary>
    Private mRow_Main As DataRow

    ''' <summary>
    ''' Visual Basic runs field initializers after MyBase.New and before the rest of the constructor
    ''' body. mintDetailMax is therefore read from gdtbMain before InitializeReport loads the
    ''' layout, and before any report event can run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' InitializeReport must finish before the report runs. Every event handler in this class
        ' reads the section and control fields it fills, and those fields are Nothing until then.
        InitializeReport()
    End Sub

#Region "ActiveReports Designer generated code"
    ''' <summary>
    ''' The section fields are declared WithEvents, so a handler declared with Handles on one of
    ''' them is attached only when InitializeReport assigns that section. Detail_Format on Detail is
    ''' one such handler. Until the assignment, no event from that section reaches this class.
    ''' </summary>
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader = Nothing
    ''' <summary>
    ''' Detail_Format depends on this field. Its Handles clause binds to whatever section is stored
    ''' here, so the Detail lookup in InitializeReport is what makes the per-line bookmarks appear
    ''' at all.
    ''' </summary>
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing
    ''' <summary>
    ''' subヘッダー項目設定処理 gives lblH1 to lblH30 their captions, matching each label to the field with
    ''' the same number. A label's position inside GrpHead does not follow that number.
    ''' </summary>
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private lblH20 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblF_NM As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Detail_Format reads the current Text of lblH_TENPO_NM into the store level of every
    ''' bookmark. Whatever this label holds when a detail line is formatted therefore becomes part
    ''' of that line's bookmark path.
    ''' </summary>
    Private lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH22 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH24 As DataDynamics.ActiveReports.Label
    Private lblH25 As DataDynamics.ActiveReports.Label
    Private lblH26 As DataDynamics.ActiveReports.Label
    Private lblH27 As DataDynamics.ActiveReports.Label
    Private lblH28 As DataDynamics.ActiveReports.Label
    Private lblH29 As DataDynamics.ActiveReports.Label
    Private lblH30 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lbl1 to lbl10 show the names of the active search ranges in POSY order, one per slot.
    ''' Sub検索条件設定 makes a slot's name and From labels visible only when a row exists for that slot
    ''' index.
    ''' </summary>
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' The Kara labels sit between each From and To label. They are made visible only for rows
    ''' whose TOFLAG is 1, together with the matching To label.
    ''' </summary>
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' The From labels always receive the row's FROM text when their slot is used. For a
    ''' free-selection row that text is the fixed word 自由選択, not a form value.
    ''' </summary>
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lbl12 and lbl11 carry the two radio-option lines. sub検索条件設定処理 makes each one visible only
    ''' when its own option group's mintFlag is 1, and otherwise leaves it as the layout defines it.
    ''' </summary>
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
    Private Line8 As DataDynamics.ActiveReports.Line
    Private Line9 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line22 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' Detail_Format reads the Text of txtMAKER, txtHINBAN, txtBUMON_NM and txtJAN_NM into the
    ''' brand, item number, category and detail levels of each bookmark. It also reads txtTENPO_KEY
    ''' for the list type and store levels.
    ''' </summary>
    Private txtMAKER As DataDynamics.ActiveReports.TextBox
    Private txtHINBAN As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' txtTENPO_KEY is the control whose Text Detail_Format splits by character position. Its
    ''' contents must keep the one-digit-plus-five-digit shape built in FetchData, or the Mid calls
    ''' there pick the wrong characters.
    ''' </summary>
    Private txtTENPO_KEY As DataDynamics.ActiveReports.TextBox
    Private txtBUMON_NM As DataDynamics.ActiveReports.TextBox
    Private txtJAN_NM As DataDynamics.ActiveReports.TextBox
    Private txtCOLONO_NM As DataDynamics.ActiveReports.TextBox
    Private txtSIZENO_NM As DataDynamics.ActiveReports.TextBox
    Private txtKOSU As DataDynamics.ActiveReports.TextBox
    Private txtOUTTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private Line12 As DataDynamics.ActiveReports.Line
    Private Line13 As DataDynamics.ActiveReports.Line
    Private Line14 As DataDynamics.ActiveReports.Line
    Private Line15 As DataDynamics.ActiveReports.Line
    Private Line16 As DataDynamics.ActiveReports.Line
    Private Line17 As DataDynamics.ActiveReports.Line
    Private Line18 As DataDynamics.ActiveReports.Line
    Private Line19 As DataDynamics.ActiveReports.Line
    Private Line20 As DataDynamics.ActiveReports.Line
    Private Line21 As DataDynamics.ActiveReports.Line
    Private Line23 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' These four text boxes and Line2 belong to GrpFTENPO, which DataInitialize shrinks to zero
    ''' height on every run.
    ''' </summary>
    Private txtTENPO_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_CD As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private txtF_NM_KEI As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' The nine total text boxes, Label7 and Line4 belong to the report footer, which
    ''' DataInitialize hides before the first fetch.
    ''' </summary>
    Private txtTOTAL_M_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_M_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_M_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_KOSU As DataDynamics.ActiveReports.TextBox
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Line4 As DataDynamics.ActiveReports.Line

    ''' <summary>
    ''' Every control is taken from its section by position, so the order of controls inside the
    ''' rpx layout is part of this code. Inserting, deleting or reordering a control in the
    ''' designer shifts every later index. If a position then holds a different control type,
    ''' CType throws InvalidCastException.
    ''' </summary>
    Public Sub InitializeReport()
        ' The layout is loaded from the embedded resource named by namespace and file, so a
        ' rename of either must be matched here.
        Me.LoadLayout(Me.GetType, "SK5009.RptSK5009_Out.rpx")

        ' Sections are looked up by the names given in the layout file, so renaming a section
        ' in the designer must be matched here.
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        ' Each CType expects the section stored under that name in the layout to be of the stated
        ' kind. If a section of another kind is stored under one of these names, the cast throws
        ' during construction.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' GrpHead controls occupy positions 0 to 98. The names do not follow the positions: lblH19
        ' is at 0 and lblH1 is at 19. When mapping a control, go by its index here, not by the
        ' number in its name.
        Me.lblH19 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.txtHead = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Line)
        Me.lblF_NM = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_NM = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblH26 = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblH27 = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblH28 = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblH29 = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lblH30 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        ' Here too the positions break name order. lbl4Kara is at 54 and lbl3Kara at 55, and
        ' lbl4From at 61 sits between lbl3From and lbl3To. Changing any of these lookups needs the
        ' layout's actual order, not the name sequence.
        Me.lbl1Kara = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(84), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(85), DataDynamics.ActiveReports.Label)
        ' LineHead and the ruling lines after it are the last entries of GrpHead. A control added
        ' after them in the layout would take index 99 and would need its own lookup to be
        ' reachable from code.
        Me.LineHead = CType(Me.GrpHead.Controls(86), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(87), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(88), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GrpHead.Controls(89), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GrpHead.Controls(90), DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.GrpHead.Controls(91), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.GrpHead.Controls(92), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.GrpHead.Controls(93), DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.GrpHead.Controls(94), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GrpHead.Controls(95), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GrpHead.Controls(96), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GrpHead.Controls(97), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.GrpHead.Controls(98), DataDynamics.ActiveReports.Line)
        ' Detail positions 0 to 8 are the printed text boxes; positions 9 to 19 are the ruling
        ' lines.
        Me.txtMAKER = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtHINBAN = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KEY = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtBUMON_NM = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN_NM = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLONO_NM = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSIZENO_NM = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtOUTTENPO_NM = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.Line12 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.Line)
        Me.Line23 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.Line)
        ' Group footer and report footer controls are also taken by position and follow the
        ' same rule as the header.
        Me.txtTENPO_KOSU = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_CD = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_NM = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtF_NM_KEI = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.Line)
        ' The report footer holds positions 0 to 10: nine text boxes first, then Label7 at 9 and
        ' Line4 at 10.
        Me.txtTOTAL_M_ZENNEN = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_M_KINGAKU = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_M_KOSU = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_ZENNEN = CType(Me.ReportFooter.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_KINGAKU = CType(Me.ReportFooter.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_W_KOSU = CType(Me.ReportFooter.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_ZENNEN = CType(Me.ReportFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_KINGAKU = CType(Me.ReportFooter.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_D_KOSU = CType(Me.ReportFooter.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.Label7 = CType(Me.ReportFooter.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Line4 = CType(Me.ReportFooter.Controls(10), DataDynamics.ActiveReports.Line)
    End Sub
#End Region

    ''' <summary>
    ''' Runs once before the first fetch. The search-condition and caption labels are filled
    ''' first because they depend only on the print-range form and the globals, not on row data.
    ''' </summary>
    Private Sub RptSK5009_Out_DataInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DataInitialize

        ' sub検索条件設定処理 reads gFrmプリント範囲 and the radio globals. It sets the visibility and text of
        ' the slot labels lbl1 to lbl12, together with their Kara, From and To labels.
        Call sub検索条件設定処理()
        ' subヘッダー項目設定処理 writes only lblH1 to lblH30. It touches no label that the previous call
        ' sets, so the two calls do not depend on each other's order.
        Call subヘッダー項目設定処理()

        ' GrpFTENPO stays visible but with zero height, so it takes no space on the page. The
        ' report footer is hidden entirely.
        Me.GrpFTENPO.Visible = True
        Me.ReportFooter.Visible = False
        Me.GrpFTENPO.Height = 0

        ' The report is unbound, so every field that FetchData fills is registered here before
        ' the first fetch.
        Fields.Add("PGMID")
        ' The names registered here must match the names FetchData and this method use with
        ' Fields(). Assigning a value to a field name that was never added here fails at run time.
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")

        ' TITLE, the store fields and the detail fields are set again on every fetch. PGMID, VER,
        ' SEQ and DATE are set only once, below.
        Fields.Add("TITLE")

        Fields.Add("H_TENPO_CD")
        Fields.Add("H_TENPO_NM")

        ' TENPO_KEY carries the six-character key that Detail_Format later takes apart to build
        ' the list-type and store levels of the bookmark.
        Fields.Add("TENPO_KEY")

        Fields.Add("MAKER")
        Fields.Add("HINBAN")
        Fields.Add("BUMON_NM")
        Fields.Add("JAN_NM")
        Fields.Add("COLONO_NM")
        Fields.Add("SIZENO_NM")
        Fields.Add("KOSU")
        Fields.Add("OUTTENPO_NM")
        Fields.Add("SUBTITLE")
        Fields.Add("F_NM")
        Fields.Add("F_NM_KEI")
        Fields.Add("TENPO_CD")
        Fields.Add("TENPO_NM")

        ' Counters and flags reset on each data initialization.
        i = 0
        ' Resetting mintI to 0 makes FetchData start again at the first row of gdtbMain each time
        ' the data is initialized. mintDetailMax is not reset and keeps the count taken at
        ' construction.
        mintI = 0
        mintPage = 0 : mintGyo = 0
        mbln1LinePrint = True


        ' These values are the same for every row, so they are set once here instead of in
        ' FetchData.
        Fields("PGMID").Value = gstrPGMID
        ' VER is copied from gstrVER as it is, with no formatting, unlike SEQ on the next line.
        Fields("VER").Value = gstrVER
        ' "#######0" prints the sequence number with at least one digit and no padding or
        ' separators: 0 gives "0", 42 gives "42".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Formatted once at initialization, so every page shows the same print time rather
        ' than the time each page was laid out.
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' Element 0 of the progress array takes the total row count; FetchData writes the rows
        ' done into element 1.
        gcntFP.mcntFPintPbar(0) = mintDetailMax             '表示内容初期化

    End Sub

    ''' <summary>
    ''' Called once per detail row. Copies gdtbMain row mintI into the unbound fields, and sets
    ''' EOF once the rows run out.
    ''' </summary>
    Private Sub RptSK5009_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' mintI is the index of the next row to read. Once it passes the last row the report
        ' ends. With an empty gdtbMain (mintDetailMax 0), the first fetch already ends the
        ' report and no detail line prints.
        If mintI > mintDetailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' The check above keeps mintI between 0 and mintDetailMax - 1. That index stays valid only
        ' while gdtbMain still holds at least as many rows as it did when the report was
        ' constructed.
        mRow_Main = gdtbMain.Rows(mintI)

        ' CInt throws on a null BFLAG. For values other than 1 to 4, TITLE is not assigned for
        ' this row.
        Select Case CInt(mRow_Main.Item("BFLAG"))
            ' The Case labels compare the converted integer. A stored BFLAG of 2 and one of "2"
            ' therefore both select the second title.
            Case 1
                ' TITLE follows each row's BFLAG, so it can change from one row to the next.
                Fields("TITLE").Value = "発注配分ﾘｽﾄ"
            Case 2
                Fields("TITLE").Value = "仕入配分ﾘｽﾄ"
            Case 3
                Fields("TITLE").Value = "ﾌｫﾛｰﾘｽﾄ"
            Case 4
                Fields("TITLE").Value = "在庫ﾘｽﾄ"
        End Select

        ' Builds a six-character key from one digit of BFLAG and the store number padded to
        ' five digits. For example, BFLAG 2 and TENPO 123 give "200123". Detail_Format splits
        ' this back by character position, so it relies on BFLAG being a single digit and
        ' TENPO fitting in five digits.
        Fields("TENPO_KEY").Value = Format(mRow_Main.Item("BFLAG"), "0") + _
                        Format(mRow_Main.Item("TENPO"), "00000")

        ' Unlike the key, the shown store code is not padded: 123 prints as "123".
        Fields("H_TENPO_CD").Value = Format(mRow_Main.Item("TENPO"), "####0")

        ' gFnc店舗名称取得 is called once per fetched row with the store number as an Integer, and its
        ' result is stored unchanged. Three rows from the same store call it three times.
        Fields("H_TENPO_NM").Value = gFnc店舗名称取得(CInt(mRow_Main.Item("TENPO")))

        ' "########0" prints at least one digit and no separators: 0 gives "0", 1234 gives
        ' "1234".
        Fields("MAKER").Value = Format(mRow_Main.Item("MAKER"), "########0")
        ' HINBAN, BUMON_NM, JAN_NM, COLONO_NM, SIZENO_NM and OUTTENPO_NM are copied without
        ' formatting. The parentheses around them change nothing.
        Fields("HINBAN").Value = (mRow_Main.Item("HINBAN"))
        Fields("BUMON_NM").Value = (mRow_Main.Item("BUMON_NM"))

        Fields("JAN_NM").Value = (mRow_Main.Item("JAN_NM"))

        Fields("COLONO_NM").Value = (mRow_Main.Item("COLONO_NM"))
        Fields("SIZENO_NM").Value = (mRow_Main.Item("SIZENO_NM"))


        ' Quantity with thousands separators and at least one digit: 1234567 gives
        ' "1,234,567", 0 gives "0".
        Fields("KOSU").Value = Format(mRow_Main.Item("KOSU"), "###,###,##0")
        ' OUTTENPO_NM is copied as it is, like the other name columns. Only MAKER, KOSU and the
        ' store values in this handler go through Format.
        Fields("OUTTENPO_NM").Value = (mRow_Main.Item("OUTTENPO_NM"))

        ' The index advances only after all fields are set, so the next fetch reads the
        ' following row. The same value goes to the progress display as the number of rows
        ' done.
        mintI = mintI + 1
        ' After the increment, mintI counts the rows fetched so far. When the last row has been
        ' read, element 1 equals element 0 as set in DataInitialize, for example 250 of 250.
        gcntFP.mcntFPintPbar(1) = mintI
        ' The progress display is refreshed once per fetched row, after the new count has been
        ' stored. It is not refreshed on the final call that sets EOF.
        gcntFP.cntsubFP_Disp(6)

        ' EOF False tells the engine this fetch produced a row to print.
        eArgs.EOF = False


    End Sub
    ''' <summary>
    ''' Runs as each detail line is laid out and adds that line's navigation bookmark.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        ' strTitle starts empty. A first key digit outside 1 to 4 therefore makes the first
        ' bookmark level read (分配：) with nothing after the colon.
        Dim strTitle As String = ""

        ' Character 1 of the key is the BFLAG digit, as the key is built in FetchData. An
        ' empty key gives an empty Mid result, which makes CInt throw. A digit other than 1 to
        ' 4 leaves strTitle empty, and the bookmark is still added.
        Select Case CInt(Mid(txtTENPO_KEY.Text, 1, 1))
            ' These are the same four BFLAG values that FetchData uses to choose TITLE. A new list
            ' type needs a matching Case in both places, or its bookmark and its title will
            ' disagree.
            Case 1
                strTitle = "発注"
            Case 2
                strTitle = "仕入"
            Case 3
                strTitle = "ﾌｫﾛｰ"
            Case 4
                strTitle = "在庫"

        End Select

        ' The backslashes split the bookmark into nested levels: list type, store, brand, item
        ' number, category and detail. For key "200123" the first two levels read (分配：仕入) and
        ' (店舗：00123), with the store level followed by the header store-name label. Mid(…, 2,
        ' 5) takes exactly the five padded store digits.
        Detail.AddBookmark("(分配：" + strTitle + ")\" & _
                            "(店舗：" + Mid(txtTENPO_KEY.Text, 2, 5) + ")" + _
                            lblH_TENPO_NM.Text + "\" & _
                            "(ﾌﾞﾗﾝﾄﾞ：" + (txtMAKER.Text) + ")\" & _
                            "(品番：" + (txtHINBAN.Text) + ")\" & _
                            "(ｱｲﾃﾑ：" + (txtBUMON_NM.Text) + ")\" & _
                            "(ﾃﾞｨﾃｨｰﾙ：" + (txtJAN_NM.Text) + ")")
        ' Color.Empty is assigned on every formatted detail line, so each line leaves this handler
        ' with the same back colour setting.
        Me.Detail.BackColor = Color.Empty

    End Sub

    ''' <summary>
    ''' Captions always come from entry 1 of gudt帳票ヘッダー項目Data, and all thirty header labels are
    ''' assigned from it.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()
        '・条件Titleに値を設定
        Dim dic As Integer = 1

        ' The entry index is fixed at 1, so every print uses the same caption set whatever list
        ' type the rows carry. mstrHeaderNmN goes to lblHN for each N from 1 to 30.
        lblH1.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm1
        lblH2.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm2
        lblH3.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm3
        lblH4.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm4
        lblH5.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm5
        lblH6.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm6
        lblH7.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm7
        lblH8.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm8
        lblH9.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm9
        lblH10.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm10
        lblH11.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm11
        lblH12.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm12
        lblH13.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm13
        lblH14.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm14
        lblH15.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm15
        lblH16.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm16
        lblH17.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm17
        lblH18.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm18
        lblH19.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm19
        lblH20.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm20
        lblH21.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm21
        lblH22.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm22
        lblH23.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm23
        lblH24.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm24
        lblH25.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm25
        lblH26.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm26
        lblH27.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm27
        lblH28.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm28
        lblH29.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm29
        lblH30.Text = gudt帳票ヘッダー項目Data(dic).mstrHeaderNm30

    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------
    ' メソッド名     : sub検索条件設定処理
    ' 機能           : 検索条件に設定する為の初期処理を行う
    ' 返り値         : 
    ' 機能説明       : 検索条件に設定する為の初期処理を行う
    ' 備考           : 
    '------------------------------------------------------------------------------------------------------------------------------------
    '
    Private Sub sub検索条件設定処理()
        ' Collects one row per active search range, sorts the rows by their vertical position
        ' POSY, and places them in the ten header slots. It then shows the radio-button
        ' choices.
        Dim dtbTitle As New DataTable
        ' dtbWKTitle receives the sorted copy of the rows and then replaces dtbTitle before the
        ' slots are filled.
        Dim dtbWKTitle As DataTable
        Dim intMaxRow As Integer
        Dim intRbnCnt As Integer
        Dim strSortKey As String
        ' drvBLOCK walks the sorted DefaultView. The Row of each DataRowView is the source row
        ' that is imported into the copy.
        Dim drvBLOCK As DataRowView
        '-----------------------------------------------------------------------
        '   変数初期化
        '-----------------------------------------------------------------------
        strSortKey = " POSY "

        ' The columns must exist before Sub検索条件格納 writes to rows by column name. A row from a
        ' table without them would throw on its first assignment.
        Call subdtbTitle_New_Set(dtbTitle)

        ' Starts at -1 so that after Sub検索条件格納 it holds the index of the last row added, not
        ' the count. Three rows leave it at 2; no rows leave it at -1.
        intMaxRow = -1
        ' intMaxRow is passed ByRef, so each row added raises it by one. Afterwards it equals
        ' dtbTitle.Rows.Count - 1, which Sub検索条件設定 uses as its loop end.
        Call Sub検索条件格納(dtbTitle, intMaxRow)

        '-----------------------------------------------------------------------
        '   検索条件データー並び換え処理　STRAT
        '-----------------------------------------------------------------------
        With dtbTitle.DefaultView
            ' Clone copies only the columns, not the rows. The loop imports rows in the sorted
            ' view order, so dtbWKTitle holds them physically ordered by POSY. Sub検索条件設定 reads
            ' rows by index, which is what makes the header slots follow POSY instead of the
            ' order in which the items were checked.
            dtbWKTitle = dtbTitle.Clone

            ' The sort is ascending by POSY. For example, rows with POSY 30, 10 and 20 come out as
            ' 10, 20 and 30, and then fill the slots lbl1, lbl2 and lbl3 in that order.
            .Sort = strSortKey
            For Each drvBLOCK In dtbTitle.DefaultView
                ' ImportRow adds a copy of the row to dtbWKTitle. The row object itself stays with
                ' dtbTitle, which is why dtbTitle can be cleared afterwards.
                dtbWKTitle.ImportRow(drvBLOCK.Row)
            Next drvBLOCK

            ' ImportRow copied the values, so clearing the source table does not empty the
            ' sorted copy that replaces it.
            dtbTitle.Clear()
            ' From here on dtbTitle refers to the sorted copy. It holds the same number of rows,
            ' so intMaxRow still matches its last index.
            dtbTitle = dtbWKTitle
        End With
        '-----------------------------------------------------------------------
        '   検索条件データー並び換え処理　END
        '-----------------------------------------------------------------------
        Call Sub検索条件設定(dtbTitle, intMaxRow)

        ' Only the local reference is dropped. The labels already hold their own text, assigned in
        ' Sub検索条件設定.
        dtbTitle = Nothing

        'ラジオボタン
        For intRbnCnt = 1 To 2
            ' The loop runs exactly twice, once per option group. Each pass takes only its own
            ' Case, so gudtラジオボックス項目Data is read at indexes 1 and 2 only.
            Select Case intRbnCnt
                Case 1
                    ' Option group 1 shows on lbl11 as the group name, two spaces, and the
                    ' option name chosen by gintRbnFlag1 (1 to 4). When the group's mintFlag
                    ' is not 1, the label is left untouched. A flag outside 1 to 4 makes the
                    ' label visible without assigning its text.
                    With gudtラジオボックス項目Data(intRbnCnt)
                        If .mintFlag = 1 Then
                            lbl11.Visible = True
                            ' Worked case: with mstrGbxNm "A" and gintRbnFlag1 equal to 2, lbl11
                            ' reads "A" followed by two spaces and mstrchkNm2.
                            If gintRbnFlag1 = 1 Then
                                lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                            ElseIf gintRbnFlag1 = 2 Then
                                lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                            ElseIf gintRbnFlag1 = 3 Then
                                lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                            ElseIf gintRbnFlag1 = 4 Then
                                lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                            End If
                        End If
                    End With
                Case 2
                    ' Option group 2 follows the same rule on lbl12, for gintRbnFlag2 values 1
                    ' to 6.
                    With gudtラジオボックス項目Data(intRbnCnt)
                        If .mintFlag = 1 Then
                            lbl12.Visible = True
                            ' gintRbnFlag2 is also read in Sub検索条件格納, where choice 6 is the only
                            ' one that lets the year-month range row in. The same global therefore
                            ' decides both lbl12 and whether the 年月 slot appears.
                            If gintRbnFlag2 = 1 Then
                                lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                            ElseIf gintRbnFlag2 = 2 Then
                                lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                            ElseIf gintRbnFlag2 = 3 Then
                                lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                            ElseIf gintRbnFlag2 = 4 Then
                                lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                            ElseIf gintRbnFlag2 = 5 Then
                                ' Group 2 has six choices, so mstrchkNm5 and mstrchkNm6 are read
                                ' only in this branch. Group 1 stops at mstrchkNm4.
                                lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                            ElseIf gintRbnFlag2 = 6 Then
                                lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                            End If
                        End If
                    End With
            End Select
        Next intRbnCnt
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------
    ' メソッド名     : subdtbTitle_New_Set
    ' 機能           : Titleのｶﾗﾑを設定
    ' 返り値         : なし 
    ' 機能説明       :
    '        
    ' 備考           :
    '------------------------------------------------------------------------------------------------------------------------------------
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        '   変数初期化()
        dtbtitle.Clear()
        ' POSY is typed Integer so the DefaultView sort orders it numerically; 10 sorts after
        ' 9 rather than before 2.
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        ' FROM and To are String columns, so both the form text and the fixed free-selection text
        ' are stored exactly as given.
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' Rows write this column as "TO". DataRow lookup by column name ignores case when only
        ' one column matches, so both spellings reach this column.
        dtbtitle.Columns.Add("To", GetType(String))
        ' TOFLAG is an Integer column, so the CInt calls in Sub検索条件設定 always receive a number.
        ' Every row written by Sub検索条件格納 sets the column explicitly, either from mintToTxtFlag or
        ' as 0.
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))

        ' These defaults give cells that are not set an empty string or zero instead of
        ' DBNull.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

        Exit Sub

    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------
    ' メソッド名     : Sub検索条件格納
    ' 機能           : Titleのデーターを格納
    ' 返り値         : なし 
    ' 機能説明       :
    '         
    ' 備考           :
    '------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        ' drowFor is rebuilt with NewRow for each row added, so no values carry over from one item
        ' to the next.
        Dim drowFor As DataRow
        Dim dic As Integer
        ' Every range is read from gFrmプリント範囲 when the report initializes its data. That form and
        ' its text boxes must therefore still exist and hold the user's entries at that point.
        With gFrmプリント範囲
            ' The loop order does not decide the print order. The rows are sorted by POSY
            ' afterwards, so only the POSY values decide which slot each item lands in.
            For dic = 1 To C_年月日
                Select Case dic
                    Case C_店舗
                        ' For this item, only a mintFlag of 1 adds a range row, and only 10 adds
                        ' the free-selection row below. Any other value leaves the item out of the
                        ' header.
                        If .gudt項目Data(C_店舗).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            ' mintPosY is copied as the sort key. Its value, not the item number,
                            ' decides where the item appears among the ten slots.
                            drowFor("POSY") = (.gudt項目Data(C_店舗).mintPosY)
                            ' Replace removes every asterisk from the display name, so "*店舗*"
                            ' prints as "店舗". A name without asterisks passes through unchanged.
                            drowFor("NAME") = Replace(.gudt項目Data(C_店舗).mstrName, "*", "")
                            ' From and To are copied as the raw text box contents, with no
                            ' formatting or trimming. An empty box gives an empty label in the
                            ' header.
                            drowFor("FROM") = gFrmプリント範囲.txt店舗From.Text
                            drowFor("TO") = gFrmプリント範囲.txt店舗To.Text
                            ' TOFLAG copies mintToTxtFlag; only a value of 1 shows the To part
                            ' in the header.
                            drowFor("TOFLAG") = .gudt項目Data(C_店舗).mintToTxtFlag
                            ' Each Rows.Add is paired with one increment of intJ above. That
                            ' pairing keeps intJ equal to the index of the last row added.
                            dtbTitle.Rows.Add(drowFor)
                        End If
                        '自由選択
                        If .gudt項目Data(C_店舗).mintFlag = 10 Or .gudt項目Data(C_店舗).mintFlag = 10 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_店舗).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_店舗).mstrName, "*", "")
                            ' The From cell holds the fixed text 自由選択 instead of a form value.
                            ' With To empty and TOFLAG 0, the slot shows only the item name and
                            ' that text.
                            drowFor("FROM") = "自由選択"
                            drowFor("TO") = ""
                            drowFor("TOFLAG") = 0
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_年月
                        ' The year-month range is listed only when the second option group is
                        ' on choice 6, even when the item itself is flagged.
                        If gintRbnFlag2 = 6 Then
                            If .gudt項目Data(C_年月).mintFlag = 1 Then
                                intJ = intJ + 1
                                drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                                drowFor("POSY") = (.gudt項目Data(C_年月).mintPosY)
                                ' The year-month row uses the same name cleanup and raw copy as
                                ' the other items, with its bounds taken from txt年月From and
                                ' txt年月To.
                                drowFor("NAME") = Replace(.gudt項目Data(C_年月).mstrName, "*", "")
                                drowFor("FROM") = gFrmプリント範囲.txt年月From.Text
                                drowFor("TO") = gFrmプリント範囲.txt年月To.Text
                                drowFor("TOFLAG") = .gudt項目Data(C_年月).mintToTxtFlag
                                dtbTitle.Rows.Add(drowFor)
                            End If
                        End If
                    ' 日付 and every later item without a 10 branch add a row only for mintFlag 1.
                    ' Any other flag value leaves them out of the header.
                    Case C_日付
                        If .gudt項目Data(C_日付).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_日付).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_日付).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt日付From.Text
                            drowFor("TO") = gFrmプリント範囲.txt日付To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_日付).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_大分
                        If .gudt項目Data(C_大分).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_大分).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_大分).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt大分類From.Text
                            drowFor("TO") = gFrmプリント範囲.txt大分類To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_大分).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If

                    Case C_分類
                        If .gudt項目Data(C_分類).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_分類).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_分類).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt分類From.Text
                            drowFor("TO") = gFrmプリント範囲.txt分類To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_分類).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    ' 部門 follows the same two-branch pattern as 店舗: a range row for flag 1 or a
                    ' free-selection row for flag 10.
                    Case C_部門
                        If .gudt項目Data(C_部門).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_部門).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_部門).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt部門From.Text
                            drowFor("TO") = gFrmプリント範囲.txt部門To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_部門).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                        If .gudt項目Data(C_部門).mintFlag = 10 Or .gudt項目Data(C_部門).mintFlag = 10 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_部門).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_部門).mstrName, "*", "")
                            drowFor("FROM") = "自由選択"
                            drowFor("TO") = ""
                            drowFor("TOFLAG") = 0
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_仕入先
                        If .gudt項目Data(C_仕入先).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_仕入先).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_仕入先).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            drowFor("TO") = gFrmプリント範囲.txt仕入先To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_仕入先).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                        If .gudt項目Data(C_仕入先).mintFlag = 10 Or .gudt項目Data(C_仕入先).mintFlag = 10 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_仕入先).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_仕入先).mstrName, "*", "")
                            drowFor("FROM") = "自由選択"
                            drowFor("TO") = ""
                            drowFor("TOFLAG") = 0
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_メーカー
                        If .gudt項目Data(C_メーカー).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_メーカー).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_メーカー).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            drowFor("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_メーカー).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                        If .gudt項目Data(C_メーカー).mintFlag = 10 Or .gudt項目Data(C_メーカー).mintFlag = 10 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_メーカー).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_メーカー).mstrName, "*", "")
                            drowFor("FROM") = "自由選択"
                            drowFor("TO") = ""
                            drowFor("TOFLAG") = 0
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    ' 商品 has only the range branch, so a mintFlag of 10 for this item adds
                    ' nothing.
                    Case C_商品
                        If .gudt項目Data(C_商品).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_商品).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_商品).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt商品From.Text
                            drowFor("TO") = gFrmプリント範囲.txt商品To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_商品).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If


                    Case C_得意先
                        If .gudt項目Data(C_得意先).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_得意先).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_得意先).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt得意先From.Text
                            drowFor("TO") = gFrmプリント範囲.txt得意先To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_得意先).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_担当者
                        If .gudt項目Data(C_担当者).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_担当者).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_担当者).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt担当者From.Text
                            drowFor("TO") = gFrmプリント範囲.txt担当者To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_担当者).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_クラス
                        If .gudt項目Data(C_クラス).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_クラス).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_クラス).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            drowFor("TO") = gFrmプリント範囲.txtクラスTo.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_クラス).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_委託
                        If .gudt項目Data(C_委託).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_委託).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_委託).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt委託From.Text
                            drowFor("TO") = gFrmプリント範囲.txt委託To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_委託).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_レポート
                        If .gudt項目Data(C_レポート).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_レポート).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_レポート).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            drowFor("TO") = gFrmプリント範囲.txtレポートTo.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_レポート).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_レジ
                        If .gudt項目Data(C_レジ).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_レジ).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_レジ).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            drowFor("TO") = gFrmプリント範囲.txtレジTo.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_レジ).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_品番
                        If .gudt項目Data(C_品番).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_品番).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_品番).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt品番From.Text
                            ' Visual Basic identifiers ignore case, so txt品番to names the same
                            ' member whichever case is used for its last letters.
                            drowFor("TO") = gFrmプリント範囲.txt品番to.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_品番).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_カラー
                        If .gudt項目Data(C_カラー).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_カラー).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_カラー).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            drowFor("TO") = gFrmプリント範囲.txtカラーTo.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_カラー).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_サイズ
                        If .gudt項目Data(C_サイズ).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_サイズ).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_サイズ).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            drowFor("TO") = gFrmプリント範囲.txtサイズTo.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_サイズ).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                    Case C_季節
                        If .gudt項目Data(C_季節).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_季節).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_季節).mstrName, "*", "")
                            drowFor("FROM") = gFrmプリント範囲.txt季節From.Text
                            drowFor("TO") = gFrmプリント範囲.txt季節To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_季節).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If
                        '自由選択
                        If .gudt項目Data(C_季節).mintFlag = 10 Or .gudt項目Data(C_季節).mintFlag = 10 Then
                            ' 季節 is the last item with a free-selection row. The other items with
                            ' one are 店舗, 部門, 仕入先 and メーカー.
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_季節).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_季節).mstrName, "*", "")
                            drowFor("FROM") = "自由選択"
                            drowFor("TO") = ""
                            drowFor("TOFLAG") = 0
                            dtbTitle.Rows.Add(drowFor)
                        End If

                    ' C_年月日 is the last Case and also the upper bound of the loop, so this item is
                    ' always checked last. Its final position in the header still comes from its
                    ' POSY.
                    Case C_年月日
                        If .gudt項目Data(C_年月日).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowFor = dtbTitle.NewRow                                                           '追加処理(A) 実行
                            drowFor("POSY") = (.gudt項目Data(C_年月日).mintPosY)
                            drowFor("NAME") = Replace(.gudt項目Data(C_年月日).mstrName, "*", "")
                            ' The bounds come from txt年月日From and txt年月日To as typed. No date
                            ' parsing or formatting is done here.
                            drowFor("FROM") = gFrmプリント範囲.txt年月日From.Text
                            drowFor("TO") = gFrmプリント範囲.txt年月日To.Text
                            drowFor("TOFLAG") = .gudt項目Data(C_年月日).mintToTxtFlag
                            dtbTitle.Rows.Add(drowFor)
                        End If

                End Select
            Next dic
        End With
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------
    ' メソッド名     : Sub検索条件設定
    ' 機能           : 検索条件の設定を行う
    ' 返り値         : なし
    ' 機能説明       : 検索条件の設定を行う
    ' 備考           : 
    '------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        ' Maps row index 0 to 9 onto the label sets lbl1 to lbl10, in POSY order. intmax is
        ' the last row index, so -1 runs no pass. Rows past index 9 are read but match no
        ' Case, so they are not shown.
        Dim drowFor As DataRow
        Dim dic As Integer
        ' With three sorted rows, intmax is 2 and the loop fills slots 1 to 3. The labels of slots
        ' 4 to 10 keep the visibility and text they have in the layout.
        For dic = 0 To intmax

            ' Rows are read by index from the sorted copy, so slot order follows POSY order. Each
            ' index is below Rows.Count because intmax was raised exactly once per row added.
            drowFor = dtbTitle.Rows(dic)
            Select Case dic

                Case 0
                    ' Only when TOFLAG is 1 are the separator and To label made visible and
                    ' filled. Otherwise only the name and From appear, and the To labels keep
                    ' the visibility set in the layout.
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        ' Every row received string values for NAME, FROM and TO, so the implicit
                        ' conversion to Text yields the stored text, including an empty string for
                        ' a free-selection To.
                        lbl1To.Text = drowFor("TO")
                    End If
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    ' Name and From are set for every row whatever its TOFLAG. A free-selection
                    ' row therefore shows its name followed by 自由選択.
                    lbl1.Text = drowFor("NAME")
                    lbl1From.Text = drowFor("FROM")
                ' Cases 1 to 9 apply the Case 0 rule to the next label set. Slot index n always
                ' drives lbl(n+1), its Kara label, its From label and its To label.
                Case 1
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = drowFor("TO")
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = drowFor("NAME")
                    lbl2From.Text = drowFor("FROM")
                Case 2
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = drowFor("TO")
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = drowFor("NAME")
                    lbl3From.Text = drowFor("FROM")
                Case 3
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = drowFor("TO")
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = drowFor("NAME")
                    lbl4From.Text = drowFor("FROM")
                Case 4
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = drowFor("TO")
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = drowFor("NAME")
                    lbl5From.Text = drowFor("FROM")
                Case 5
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = drowFor("TO")
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = drowFor("NAME")
                    lbl6From.Text = drowFor("FROM")
                Case 6
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = drowFor("TO")
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = drowFor("NAME")
                    lbl7From.Text = drowFor("FROM")
                Case 7
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = drowFor("TO")
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = drowFor("NAME")
                    lbl8From.Text = drowFor("FROM")
                Case 8
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = drowFor("TO")
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = drowFor("NAME")
                    lbl9From.Text = drowFor("FROM")
                ' Case 9 is the last slot. Showing an eleventh range would need a new label set in
                ' the layout, new fields and index lookups in InitializeReport, and a Case here.
                Case 9
                    If CInt(drowFor("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = drowFor("TO")
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = drowFor("NAME")
                    lbl10From.Text = drowFor("FROM")

            End Select

        Next dic
    End Sub
End Class
