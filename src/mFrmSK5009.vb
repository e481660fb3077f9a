' Drives the print job for movement, follow-up and allocation lists. It opens or shares the
' database connection, loads the start-up settings and reads the screen-definition XML, or creates
' it when missing. All interaction is handed to the modal print-range dialog, and this form
' handles the dialog's events. When an output key is pressed, allocation rows are fetched into
' gdtbWork and folded by key into gdtbMain with summed quantities. Lines without a positive total
' are dropped, the rest are sorted and then displayed, printed, saved as PDF or written as CSV.
' After a confirmation each fetched source row is marked through clsBUNPAI, and on close the
' staff, level and CSV folder settings are written back.
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Math

Public Class mFrmSK5009

    ''' <summary>
    ''' True only when this form's Load opened the connection itself. The close handler closes the
    ''' connection only in that case, so a connection the module already held open is left as it
    ''' was.
    ''' </summary>
    Dim mblnDBOpen As Boolean
    ''****************************************
    ''  変数定義
    ''****************************************
    ''ＸＭＬ設定
    Dim mstr画面定義_File As String = "\INI\SK5009_移動・ﾌｫﾛｰ・配分表印字.xml"
    ''' <summary>
    ''' Full path of the definition file. subXml_画面定義_Read builds it by appending the relative name,
    ''' which starts with a backslash, to the application folder. The same path is used for reading
    ''' and, when the file does not exist, for writing the defaults.
    ''' </summary>
    Dim mstrXml画面定義_File As String
    ''' <summary>
    ''' Filled once during Load, either by deserializing the file or by subXML_NoFile. In this form
    ''' it is only read afterwards, for example for the printer entry shown in the dialog header.
    ''' </summary>
    Public mXml画面定義 As XmlData
    ''' <summary>
    ''' Shift_JIS is used both to read and to write the definition file, so the file has to be
    ''' stored in that encoding for its Japanese captions and prompts to load correctly.
    ''' </summary>
    Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' One serializer for XmlData serves both the read and the default write. XmlSerializer maps
    ''' each public field of the structure to an XML element with the same name.
    ''' </summary>
    Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))
    ''その他
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0
    ''listcontrol用定義
    Dim mTxtBox As NnsTextBox.NnsTextBox        ''項目名称等
    Dim mintTag As Integer
    ''ｺﾏﾝﾄﾞ格納域
    Dim mstrCommand As String
    ''　Ｆキー定義
    ''' <summary>
    ''' These index the footer key arrays. The label the user sees comes from mcntFPstrL_NAME, so 13
    ''' and 17 display as F1 and F5.
    ''' </summary>
    Const C_F終了 As Integer = 1
    Const C_F中止 As Integer = 3
    Const C_F印刷 As Integer = 5
    Const C_F即印刷 As Integer = 6
    Const C_FＰＤＦ As Integer = 7
    Const C_FＣＳＶ As Integer = 8

    Const C_F実行 As Integer = 12
    Const C_F担当 As Integer = 13
    Const C_F設定 As Integer = 17
    ''***************************************
    ''　項目Data①-1　
    ''' <summary>
    ''' These are indexes into gudt項目Data, which starts at 1. Slot 0 holds the title.
    ''' </summary>
    Const C_店舗 As Integer = 1
    Const C_年月 As Integer = 2
    Const C_日付 As Integer = 3
    Const C_大分 As Integer = 4
    Const C_分類 As Integer = 5
    Const C_部門 As Integer = 6
    Const C_仕入先 As Integer = 7
    Const C_メーカー As Integer = 8
    Const C_商品 As Integer = 9
    Const C_得意先 As Integer = 10
    Const C_担当者 As Integer = 11
    Const C_担当者変更 As Integer = 91
    Const C_クラス As Integer = 12
    Const C_委託 As Integer = 13
    Const C_レポート As Integer = 14
    Const C_レジ As Integer = 15
    Const C_品番 As Integer = 16               ''add 20150319
    Const C_カラー As Integer = 17             ''add 20150319
    Const C_サイズ As Integer = 18             ''add 20150319
    Const C_季節 As Integer = 19               ''add 20150319
    Const C_年月日 As Integer = 20             ''add 20130320
    ''　項目Dataチェック-1+1
    ''' <summary>
    ''' For item n, its From field is 2n−1 and its To field is 2n. For example, 店舗 (1) gives 1 and
    ''' 2, and 年月日 (20) gives 39 and 40.
    ''' </summary>
    Const C_店舗F As Integer = 1
    Const C_年月F As Integer = 3
    Const C_日付F As Integer = 5
    Const C_大分F As Integer = 7
    Const C_分類F As Integer = 9
    Const C_部門F As Integer = 11
    Const C_仕入先F As Integer = 13
    Const C_メーカーF As Integer = 15
    Const C_商品F As Integer = 17
    Const C_得意先F As Integer = 19
    Const C_担当者F As Integer = 21
    Const C_クラスF As Integer = 23
    Const C_委託F As Integer = 25
    Const C_レポートF As Integer = 27
    Const C_レジF As Integer = 29
    Const C_品番F As Integer = 31              ''add 20150319
    Const C_カラーF As Integer = 33            ''add 20150319
    Const C_サイズF As Integer = 35            ''add 20150319
    Const C_季節F As Integer = 37              ''add 20150319
    Const C_年月日F As Integer = 39            ''add 20130320
    ''　項目Dataチェック-1+2
    Const C_店舗T As Integer = 2
    Const C_年月T As Integer = 4
    Const C_日付T As Integer = 6
    Const C_大分T As Integer = 8
    Const C_分類T As Integer = 10
    Const C_部門T As Integer = 12
    Const C_仕入先T As Integer = 14
    Const C_メーカーT As Integer = 16
    Const C_商品T As Integer = 18
    Const C_得意先T As Integer = 20
    Const C_担当者T As Integer = 22
    Const C_クラスT As Integer = 24
    Const C_委託T As Integer = 26
    Const C_レポートT As Integer = 28
    Const C_レジT As Integer = 30
    Const C_品番T As Integer = 32              ''add 20150319
    Const C_カラーT As Integer = 34            ''add 20150319
    Const C_サイズT As Integer = 36            ''add 20150319
    Const C_季節T As Integer = 38              ''add 20150319
    Const C_年月日T As Integer = 40            ''add 20130320
    ''************************************************
    ''　チェックボックス
    Const C_チェック1 As Integer = 1
    ''' <summary>
    ''' Group numbers for the check-box and radio arrays. Group 1 comes from the チェック1 or ラジオ1 line
    ''' and group 2 from the チェック2 or ラジオ2 line. The same numbers are used when the dialog's copies
    ''' of these arrays are preset in the Shown handler.
    ''' </summary>
    Const C_チェック2 As Integer = 2
    ''************************************************
    ''　ラジオボックス
    Const C_ラジオ1 As Integer = 1
    ''' <summary>
    ''' Radio group 1 is the print-status choice that gFrmプリント範囲_Out reads into gintRbnFlag1. Radio
    ''' group 2 is the period choice that subCommand_処理 may preset from the command line.
    ''' </summary>
    Const C_ラジオ2 As Integer = 2
    ''************************************************
    ''　帳票ヘッダー項目
    Const C_ヘッダー1 As Integer = 1
    ''' <summary>
    ''' Report-header rows 1 to 4 are filled from definition lines A to D, in that order, by
    ''' sub帳票ヘッダー項目定義変換処理.
    ''' </summary>
    Const C_ヘッダー2 As Integer = 2
    Const C_ヘッダー3 As Integer = 3
    Const C_ヘッダー4 As Integer = 4
    Const C_基本 As Integer = 0                 ''add 20130306
    Const C_バラ As Integer = 1
    ''' <summary>
    ''' Runs when Me.Close is called after the dialog returns. If the exit key was used, the
    ''' dialog's staff code has already been copied into glngIni担当者. The settings are written
    ''' through gobjCommDB first, then the connection is closed, and only after that are the shared
    ''' objects released. Releasing them earlier would leave psb共通終了 and the Close call without
    ''' their object.
    ''' </summary>
    Private Sub mFrmSK5009_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ''*************************************************************
        ''データベースのクローズ処理
        ''  終了ファンクション
        ''  引数    : None
        ''  戻り値  : True / False
        ''*************************************************************
        ' The staff code is written as five digits, so 42 becomes "00042". These assignments must
        ' come before psb共通終了, which writes the settings XML.
        ModSK5009_Main.gobjCommDB.Xml初期設定.Xml担当者 = Format(ModSK5009_Main.glngIni担当者, "00000")
        ' The level is formatted with the single-digit pattern "0". That pattern still prints
        ' every digit, so 3 becomes "3" and 12 stays "12".
        ModSK5009_Main.gobjCommDB.Xml初期設定.Xml担当Level = Format(ModSK5009_Main.gintIni担当Level, "0")
        ' Only the last-used CSV folder is written back. That global changes only after every line
        ' of a CSV was written in subＣＳＶ書出処理.
        ModSK5009_Main.gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = ModSK5009_Main.gstrIniCSV_WRITE_PATHLast
        ''  Xml出力
        ModSK5009_Main.gobjCommDB.psb共通終了()

        ''  ＤＢクローズ
        If mblnDBOpen = True Then
            ' A connection that was already open in the module before Load keeps running here.
            ' Only one opened by this form's Load is closed.
            ModSK5009_Main.gobjCommDB.mcnnMate.Close()
        End If

        ''  ＤＢインスタンス廃棄
        ModSK5009_Main.gobjCommDB = Nothing
        ModSK5009_Main.gobjTenpo = Nothing
        ModSK5009_Main.gobjDbnri = Nothing
        ModSK5009_Main.gobjBunri = Nothing
        ModSK5009_Main.gobjBumon = Nothing
        ModSK5009_Main.gobjTanto = Nothing
        ModSK5009_Main.gobjSiire = Nothing
        ModSK5009_Main.gobjMaker = Nothing
        ModSK5009_Main.gobjRegmf = Nothing
        ModSK5009_Main.gobjSystm = Nothing
        ModSK5009_Main.gobjClass = Nothing
        ModSK5009_Main.gobjSname = Nothing
        ModSK5009_Main.gobjBunpai = Nothing
        ModSK5009_Main.gFrmMs_Get = Nothing
        ModSK5009_Main.gFrm集計明細 = Nothing
        ModSK5009_Main.gFrmプリント範囲 = Nothing


    End Sub

    ''' <summary>
    ''' Order matters here. The application path is given to gobjCommDB.mstrPATH before pfc共通開始
    ''' runs, and the definition file path is later built from it. The XML settings are copied into
    ''' globals before the screen definition is read. The system date is captured before anything
    ''' can read gintSTART_Date.
    ''' </summary>
    Private Sub mFrmSK5009_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ''*************************************************************
        ''期首、タイトルの代入等
        ''　主に値の代入を行う
        ''  引数    : None
        ''  戻り値  : None
        ''*************************************************************
        ModSK5009_Main.gstrAPL_PATH = Application.StartupPath

        ModSK5009_Main.gobjCommDB.mstrPATH = ModSK5009_Main.gstrAPL_PATH
        ''  共通クラス共通コントロール設定
        If ModSK5009_Main.gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        ''  DB接続の有無（共通クラス）
        If ModSK5009_Main.mcnnMate.State = ConnectionState.Closed Then
            If ModSK5009_Main.gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                ModSK5009_Main.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            ModSK5009_Main.gobjCommDB.mcnnMate = ModSK5009_Main.mcnnMate
            mblnDBOpen = False
        End If

        ' Every master object gets the same connection here, and below the same common object.
        ' This keeps later lookups such as gobjSyohn in subRowData_Syori, gobjBunpai in
        ' subプリント実行処理 and the name table fill on one connection.
        ModSK5009_Main.gobjTenpo.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjDbnri.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjBunri.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjBumon.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjTanto.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjSiire.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjMaker.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjSyohn.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjKmf.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjClass.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjSname.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjBunpai.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjRegmf.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjSystm.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gFrmMs_Get.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gFrm集計明細.gcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate                  ''add 20130306
        ModSK5009_Main.gFrmプリント範囲.mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate
        ModSK5009_Main.gobjTenpo.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjDbnri.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjBunri.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjBumon.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjTanto.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjSiire.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjMaker.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjRegmf.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjSystm.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjSyohn.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjKmf.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjClass.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjSname.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gobjBunpai.mobjcommDB = ModSK5009_Main.gobjCommDB
        ModSK5009_Main.gFrmプリント範囲.gobjCommDB = ModSK5009_Main.gobjCommDB
        ''システム日時取得
        ModSK5009_Main.gobjCommDB.pfcGetSysdate()
        ModSK5009_Main.gintSTART_Date = ModSK5009_Main.gobjCommDB.mintSYSDATE               ''add 20130307
        ModSK5009_Main.gintSTART_Time = ModSK5009_Main.gobjCommDB.mintSYSDATE_Time          ''add 20130307

        ''************************************************************************************************
        ''  イニシャル情報(XMLデータ設定）
        ''************************************************************************************************
        ModSK5009_Main.gintIni会社 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml会社
        ModSK5009_Main.gintIni店舗 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml店舗
        ModSK5009_Main.gstrIni名称 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml名称
        ModSK5009_Main.gintIni端末 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml端末
        ModSK5009_Main.gstrIni端末名称 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml端末名称
        ModSK5009_Main.glngIni担当者 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml担当者
        ModSK5009_Main.gintIni複数起動 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml複数起動
        ModSK5009_Main.gstrIniオラクル = ModSK5009_Main.gobjCommDB.Xml初期設定.Xmlオラクル

        ' These are the CSV read and write folders, the last-used folders and the flags that
        ' choose between them. subＣＳＶ書出処理 uses the write entries and fncPDFFile_Out uses the PDF
        ' folder.
        ModSK5009_Main.gstrIniCSV_READ_PATH = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        ModSK5009_Main.gstrIniCSV_READ_PATHLast = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        ModSK5009_Main.gintIniCSV_READ_Last = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        ModSK5009_Main.gstrIniCSV_WRITE_PATH = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        ModSK5009_Main.gstrIniCSV_WRITE_PATHLast = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        ModSK5009_Main.gintIniCSV_WRITE_Last = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        ModSK5009_Main.gstrIniEXCEL_PATH = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        ModSK5009_Main.gstrIniPDF_PATH = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlPDF_PATH

        ModSK5009_Main.gstrIniLOG_PATH = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlLOG_PATH
        ModSK5009_Main.gstrIniLOG = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlLOG
        ModSK5009_Main.gintIni端末Level = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml端末Level
        ModSK5009_Main.gintIni担当Level = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml担当Level
        ModSK5009_Main.gintIniメンテMode = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlメンテMode
        ModSK5009_Main.gblnIni実行chk = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml実行チェック
        ModSK5009_Main.gintIniSuperPassWord = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlSuperPassWord
        ModSK5009_Main.gintIniPrintNo = ModSK5009_Main.gobjCommDB.Xml初期設定.XmlPrintNo
        ''''**2019/09/09
        ModSK5009_Main.gintIni検索 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml検索
        ' The value 99999 of 処理店舗 changes behaviour in three places. gFrmプリント範囲_ShownGo and
        ' gFrmプリント範囲_Disp_New_Go move focus only for list-type store items. subMainTable_New_Set
        ' uses a From-To store range rather than a single store.
        ModSK5009_Main.gintIni処理店舗 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml処理店舗
        ModSK5009_Main.gstrIniプリンター = ModSK5009_Main.gobjCommDB.Xml初期設定.Xmlプリンター
        ModSK5009_Main.gintIni週開始曜日 = ModSK5009_Main.gobjCommDB.Xml初期設定.Xml週開始曜日

        ' Command() returns the whole argument string of the process. subXml_to_項目Data splits it
        ' on commas at its end, so it must be set before the screen definition is read.
        mstrCommand = Command()
        ''************************************************************************************************
        ''  画面定義読み込み
        ''************************************************************************************************
        Call subXml_画面定義_Read()

        ''************************************************************************************************
        ''　システム情報の取得
        ''************************************************************************************************
        ModSK5009_Main.gobjSystm.subシステム_Clear_All()
        ModSK5009_Main.gobjSystm.mudtSYSTM(0).mintKAISYA = ModSK5009_Main.gintIni会社           '会社
        ModSK5009_Main.gobjSystm.fncシステム_get()
        ModSK5009_Main.gint期首 = ModSK5009_Main.gobjSystm.mudtSYSTM(0).mintHAJIME
        ModSK5009_Main.gint締日 = ModSK5009_Main.gobjSystm.mudtSYSTM(0).mintSIME

        ''作業用のデータテーブルを設定する
        Call subMainDataTable_Set()
        ''Snameの名称を参照しやすい様にとっておく　Add 20130326
        Call subGetSnameNM()
    End Sub

    '2015/02/06 - 変更 - Start ------------------------------------------------------------
    Private Sub FrmSK5009_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ''************************************************************************************************
        ''  プリント範囲オープン
        ''************************************************************************************************
        Dim i As Integer
        ''************************************************************************************************
        With gFrmプリント範囲
            ''************************************************************************************************
            ''  プリント範囲イベントイニシャル
            ''************************************************************************************************
            ' Everything happens in the print-range dialog. This form only wires the dialog's
            ' events, fills its header, footer and defaults, shows it modally, and closes itself
            ' when the dialog returns.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo         ''プリント範囲用イベント(ShownGo)
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out                 ''プリント範囲用イベント(ファンクションキー)
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn             ''プリント範囲用イベント(TxtIn)
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost               ''プリント範囲用イベント(Lost)
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg           ''プリント範囲用イベント(Txtchg)
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg         ''プリント範囲用イベント(Rbn1Chg)
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg         ''プリント範囲用イベント(Rbn2Chg)
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg         ''プリント範囲用イベント(Rbn3Chg)
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg         ''プリント範囲用イベント(Chk1Chg)
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg         ''プリント範囲用イベント(Chk2Chg)
            ''プリント範囲との受け渡し用
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            ' The dialog gets the same relative definition file name that this form reads.
            .mstr画面定義_File = mstr画面定義_File
            ' Arrays are reference types, so each pair of lines leaves the dialog's array pointing
            ' at the module's own array. The check-box and radio presets made through the dialog
            ' further down therefore also appear in the module arrays.
            ReDim .gudtCommandData(UBound(ModSK5009_Main.gudtCommandData) + 1)
            .gudtCommandData = ModSK5009_Main.gudtCommandData
            ReDim .gudtチェックボックス項目Data(UBound(ModSK5009_Main.gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = ModSK5009_Main.gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(ModSK5009_Main.gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = ModSK5009_Main.gudtラジオボックス項目Data
            ReDim .gudt項目Data(UBound(ModSK5009_Main.gudt項目Data) + 1)
            .gudt項目Data = ModSK5009_Main.gudt項目Data

            ''表題の抽出と前後半角スペースの削除
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")


            ''共通ヘッダーへの値の受け渡し
            .CntHP.mcntHP_Init()             ''[CntHP]共通変数初期化
            .CntHP.mcntHP_NAME(0) = gHeaderTitle  ''名称などを設定する
            .CntHP.mcntHP_NAME(1) = gstrIni名称  ''名称などを設定する
            .CntHP.mcntHP_NAME(2) = gstrVER  ''名称などを設定する
            ' Header slots pair a label with a value: 3 and 4 for the store, 5 and 6 for the
            ' terminal, 7 and 8 for the staff. The pattern "####0" prints no leading zeros but at
            ' least one digit, so 7 shows as "7" and 0 as "0".
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(ModSK5009_Main.gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(ModSK5009_Main.gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"  ''プリント範囲
            .CntHP.mcntHP_NAME(8) = Format(ModSK5009_Main.glngIni担当者, "####0")            ''プリント範囲

            '2019.08.19 プリンターの表示追加
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            ' ---------------------------------------------------------------------------------

            .CntHP.mcntHP_Disp()             ''[CntHP]共通ヘッダー表示
            ''************************************************************************************************
            ''  共通フッダーへの値の受け渡し
            ''************************************************************************************************
            .CntFP.mcntFP_Init()

            ' Slot 0 of the enable flags is switched on as well. Each key then gets its enable
            ' flag, its shown label, its caption and its colours.
            .CntFP.mcntFPintF_FUNC(0) = True

            .CntFP.mcntFPintF_FUNC(C_F終了) = True                         ''Fキー(Fnk_Func)
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"                         ''Fキー表示
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"                         ''Fキー表示
            .CntFP.mcntFPcolBColor(C_F終了) = System.Drawing.Color.LightCoral  ''Fキー背景色(cBack=背景色)
            .CntFP.mcntFPcolFColor(C_F終了) = System.Drawing.Color.Black        ''Fキー文字色(cFore=前景色)

            .CntFP.mcntFPintF_FUNC(C_F中止) = False                                      ''Fキー(Fnk_Func)
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"                                      ''Fキー表示
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"                                      ''Fキー表示
            .CntFP.mcntFPcolBColor(C_F中止) = System.Drawing.Color.LightPink ''Fキー背景色(cBack=背景色)
            .CntFP.mcntFPcolFColor(C_F中止) = System.Drawing.Color.Red       ''Fキー文字色(cFore=前景色)

            ' The key at slot 5 is named 印刷 in the constants but is captioned 表示. gFrmプリント範囲_Out
            ' treats it as the on-screen output, print type 1.
            .CntFP.mcntFPintF_FUNC(C_F印刷) = True                         ''Fキー(Fnk_Func)
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"                         ''Fキー表示
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"                         ''Fキー表示
            .CntFP.mcntFPcolBColor(C_F印刷) = ModSK5009_Main.gcolB表示      ''Fキー背景色(cBack=背景色)
            .CntFP.mcntFPcolFColor(C_F印刷) = ModSK5009_Main.gcolF表示      ''Fキー文字色(cFore=前景色)

            ' Slot 6 is direct printing, print type 2. Slot 7 saves a PDF after a file is chosen,
            ' print type 3. Slot 8 writes the CSV.
            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True                         ''Fキー(Fnk_Func)
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"                         ''Fキー表示
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"                         ''Fキー表示
            .CntFP.mcntFPcolBColor(C_F即印刷) = ModSK5009_Main.gcolB即印字      ''Fキー背景色(cBack=背景色)
            .CntFP.mcntFPcolFColor(C_F即印刷) = ModSK5009_Main.gcolF即印字      ''Fキー文字色(cFore=前景色)

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True                         ''Fキー(Fnk_Func)
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"                         ''Fキー表示
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"                         ''Fキー表示
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = ModSK5009_Main.gcolBＰＤＦ      ''Fキー背景色(cBack=背景色)
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = ModSK5009_Main.gcolFＰＤＦ      ''Fキー文字色(cFore=前景色)

            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True                         ''Fキー(Fnk_Func)
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"                         ''Fキー表示
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"                         ''Fキー表示
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = ModSK5009_Main.gcolBＣＳＶ      ''Fキー背景色(cBack=背景色)
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = ModSK5009_Main.gcolFＣＳＶ      ''Fキー文字色(cFore=前景色)

            .CntFP.mcntFPintF_FUNC(C_F担当) = False                                       ''Fキー(Fnk_Func)
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "                                     ''Fキー表示
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"                                     ''Fキー表示
            .CntFP.mcntFPcolBColor(C_F担当) = System.Drawing.Color.LightGray     ''Fキー背景色(cBack=背景色)
            .CntFP.mcntFPcolFColor(C_F担当) = System.Drawing.Color.Black         ''Fキー文字色(cFore=前景色)

            .CntFP.mcntFPintF_FUNC(C_F設定) = False                                       ''Fキー(Fnk_Func)
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "                                     ''Fキー表示
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"                                     ''Fキー表示
            .CntFP.mcntFPcolBColor(C_F設定) = System.Drawing.Color.LightGray     ''Fキー背景色(cBack=背景色)
            .CntFP.mcntFPcolFColor(C_F設定) = System.Drawing.Color.Black         ''Fキー文字色(cFore=前景色)

            ' Copies the footer enable flags of all 24 slots into the dialog's Fkey array before
            ' the first footer draw.
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next

            ' Mode 1 draws the footer here and again after the settings form returns. Elsewhere
            ' mode 5 follows each change of mcntFPstrMsg and mode 6 follows each change of the
            ' progress bar values.
            .CntFP.cntsubFP_Disp(1)                             ''[CntFP]共通フッダー表示
            ''************************************************************************************************
            ''  キャンセルフラグの設定
            ''************************************************************************************************
            .mblnChk_Cancel = False
            ''************************************************************************************************
            ''  共通ヘッダーへの値の受け渡し
            ''************************************************************************************************
            .CntHP.mcntHP_NAME(8) = Format(ModSK5009_Main.glngIni担当者, "00000")  ''プリント範囲
            .CntHP.mcntHP_Disp()
            '2015/02/06 - 変更 - End --------------------------------------------------------
            ''************************************************************************************************
            ''  ファンクションキーの表示設定
            ''************************************************************************************************
            ' These assignments override the copied flags. 中止, 担当 and 設定 end up enabled in Fkey
            ' even though the footer marked them off.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True                             ''add 20130306
            .Fkey(C_FＰＤＦ) = True                             ''add 20130306
            .Fkey(C_FＣＳＶ) = True                             ''add 20130306
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True
            ' subFkey_Function applies the Fkey flags that were just set.
            .subFkey_Function()
            ''************************************************************************************************
            ''  チェックボックス･ラジオボックスイニシャル設定
            ''************************************************************************************************
            ' By default all four allocation types are checked and the first print-status radio is
            ' selected. subCommand_処理 may then change the period radio.
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm3_Chk = True
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm4_Chk = True
            .gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True
            ''************************************************************************************************
            ''  コマンド処理
            ''************************************************************************************************
            Call subCommand_処理()
            ''************************************************************************************************
            ''  プリント範囲オープン
            ''************************************************************************************************


            .ShowDialog()
            ''************************************************************************************************
            ''  プリント範囲クローズ
            ''************************************************************************************************
            Me.Close()
        End With
    End Sub

    ''************************************************************************************************
    ''  コマンド処理
    ''************************************************************************************************
    Private Sub subCommand_処理()

        With gFrmプリント範囲
            ''条件値設定
            ''チェックボックス設定
            ''ラジオボタン設定
            Select Case (.gudtラジオボックス項目Data(C_ラジオ2).mintFlag)
                Case 1
                    ' A string compared with Nothing by = is also equal when it is empty. Running
                    ' with no arguments leaves slot 1 as an empty string, so that case takes this
                    ' branch.
                    If gudtCommandData(1).mstrCommand = Nothing Then
                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True                                      ''期間指定
                    Else
                        If Not IsNumeric(gudtCommandData(1).mstrCommand) Then
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True                                      ''期間指定
                        Else
                            ' CInt rounds the number. An argument of "2.6" counts as 3 and selects
                            ' 月次, while "0.4" counts as 0 and selects 期間指定.
                            If CInt(gudtCommandData(1).mstrCommand) = 0 Then
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True                                  ''期間指定
                            Else

                                Select Case (CInt(gudtCommandData(1).mstrCommand))
                                    Case 1
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk = True                                      ''日次
                                    Case 2
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm2_Chk = True                                      ''週次
                                    Case 3
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk = True                                      ''月次
                                    Case 4
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm4_Chk = True                                      ''４半期
                                    Case 5
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm5_Chk = True                                      ''年次
                                    Case 6
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True                                      ''期間指定
                                    Case Else
                                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True                                      ''期間指定
                                End Select

                            End If

                        End If
                    End If
            End Select
        End With

    End Sub


    ''' <summary>
    ''' Loads the screen definition from the application folder. An existing file is deserialized
    ''' and parsed. A missing file is replaced by the built-in defaults, which are written out and
    ''' then parsed the same way, so both paths end with the same arrays filled.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        ''*****************************************************************************************
        ''  ファイルリード
        ''*****************************************************************************************
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        ' Only the file's existence is checked here. A file that exists but cannot be deserialized
        ' or parsed ends the program through the Catch below.
        If (File.Exists(mstrXml画面定義_File) = True) Then
            ''***************************************************************************************************
            ''  リード
            ''***************************************************************************************************
            Dim xmlFile As StreamReader = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' A definition line that has no element in the file stays Nothing. Splitting it
                ' gives one empty field, and reading field 1 then fails, which reaches the Catch
                ' and ends the program.
                mXml画面定義 = CType(serializer.Deserialize(xmlFile), XmlData)
                ' The reader is closed before parsing starts, so the file is already released when
                ' subXml_to_項目Data runs or fails.
                xmlFile.Close()
                ''***************************************************************************************************
                ''  ｘｍｌデータ項目定義域へ格納
                ''***************************************************************************************************
                Call subXml_to_項目Data()

            Catch ex As Exception
                ' Errors from subXml_to_項目Data end here as well as deserialize errors, so a line
                ' with too few fields also ends the program, as the other start errors do. Closing
                ' the reader a second time is allowed.
                With ModSK5009_Main.gobjCommDB
                    ' Message pair 90 is shown only when it can be fetched. The program ends in
                    ' either case.
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                xmlFile.Close()
                End
                Exit Sub
            End Try

        Else
            ''ファイルがない場合の処理
            Call subXML_NoFile()
            ''***************************************************************************************************
            ''  ｘｍｌデータ項目定義域へ格納
            ''***************************************************************************************************
            Call subXml_to_項目Data()
        End If

    End Sub
    ''' <summary>
    ''' Fills every definition line with built-in defaults and writes them to the definition path.
    ''' Each item line has a leading Dummy column, 18 data columns in the order of the Xml名称 line
    ''' and a trailing comma. The check-box and radio lines follow the 31-field group layout. An
    ''' error while writing is not caught here or by the caller's Try, because this branch lies
    ''' outside it.
    ''' </summary>
    Private Sub subXML_NoFile()

        ''  DefFileがない場合の設定
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' The Memo1 column of the title line holds the report title that becomes gHeaderTitle in
        ' the Shown handler.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,移動・ﾌｫﾛｰ・配分表印字                                     ,                  ,"
        ' Worked example: the 店舗 line has Flag "0010", which becomes 10, a list-type item. It also
        ' gives Key 3, position 220,124, an initial range of 0 to 99999 and a limit of 5 bytes.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0176,0000,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0176,0002,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000099999999,0000000010,00000000,日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0234,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0286,0000,0001,0006,00000,0000,分類                  ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:         ,0000,006,0220,0336,0000,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"         ''mOld 20130314
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"             ''mAdd 20130314
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*: ,0000,008,0220,0386,0000,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"              ''mOld 20130314
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0498,0000,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"      ''mOld 20130314
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"  ''mAdd 20130314
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"       ''mOld 20130314
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"      ''mOld 20130314
        mXml画面定義.Xml委託 = "Dummy,委託:     　   ,0000,019,0220,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"             ''mOld 20130314
        mXml画面定義.Xmlレポート = "Dummy,順位:      ,0000,015,0220,0286,0000,0001,0999,00001,0000,レポート　            ,000000000,0000000000000,0000000000999,0000000003,00000001,順位を設定してください。　                      　　       ,                  ,"          ''mOld 20130314
        mXml画面定義.Xmlレジ = "Dummy,レジ番号:      ,0000,020,0220,0430,0000,0001,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"              ''mOld 20130314
        ' The 品番 line keeps its From as blanks and its To as letters. For that reason sub各項目定義変換処理
        ' stores this item's range as trimmed text rather than as numbers.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0001,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ," ''add 20150319
        mXml画面定義.Xmlカラー = "Dummy,カラー*:   　,0000,021,0220,0286,0000,0001,0999,00001,0000,カラー　　            ,000000000,0000000000000,0000000000999,0000000003,00000001,カラーを設定してください。　　　　　　　　　　　　     ,                  ," ''add 20150319
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0001,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ," ''add 20150319
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0234,0000,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ," ''add 20150319
        mXml画面定義.Xml年月日 = "Dummy,年月日*:     ,0000,001,0220,0536,0000,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"  ''add 20130320

        ''  チェックボックス
        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント区分,220,420,680,062,1,152,024,発注,1,304,024,仕入,1,456,024,ﾌｫﾛｰ,1,608,024,在庫,0,588,024,box5    ,0,588,024,box6    ,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        ''  ラジオボックス

        mXml画面定義.Xmlラジオ1 = "　Dummy,1,印字指定    ,220,490,590,062,1,152,024,印字無し,1,388,024,印字済み    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,030,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"


        ''  帳票ヘッダー
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,ﾌﾞﾗﾝﾄﾞ,品番,ｱｲﾃﾑ,ﾃﾞｨﾃｰﾙ,COL,SIZ,数量,移動先店舗,ﾁｪｯｸ,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,    ,        ,         ,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ''2019.09.26
        mXml画面定義.Xmlプリンター = ""

        ''  ｘｍｌ出力
        Dim xmlFile As StreamWriter = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(xmlFile, mXml画面定義)
        xmlFile.Close()

    End Sub

    ''' <summary>
    ''' Splits each stored definition line on commas and hands the fields to the converter for the
    ''' matching array. Item slots use the C_ constants and the title goes to slot 0, which no
    ''' constant uses. The command-line string is split last into gudtCommandData.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        Dim strData As String()
        ''************************************************************************************************
        ''  ｘｍｌデータ　項目定義域
        ''************************************************************************************************
        ModSK5009_Main.gudt項目Data(0).mintHome = 14            ''Home

        ''タイトルの設定
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strData, 0)
        '店舗
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, C_店舗)
        '年月
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, C_年月)
        '日付
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, C_日付)
        '大分
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, C_大分)
        '分類
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, C_分類)
        '部門
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, C_部門)
        '仕入先
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, C_仕入先)
        'メーカー
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, C_メーカー)
        '商品
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, C_商品)
        '得意先
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, C_得意先)
        '担当者
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, C_担当者)
        'クラス
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, C_クラス)
        '委託
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, C_委託)
        'ﾚﾎﾟｰﾄ
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, C_レポート)
        'レジ
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, C_レジ)
        '品番
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, C_品番)                         ''add 20150319
        'カラー
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, C_カラー)                       ''add 20150319
        'サイズ
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, C_サイズ)                       ''add 20150319
        'シーズン
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, C_季節)                         ''add 20150319
        '年月日
        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, C_年月日)                       ''add 20130320
        'チェック1
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check-box groups 1 and 2 and, below, radio groups 1 and 2 use the same 31-field layout.
        ' Each needs at least 31 fields or the conversion fails.
        Call subチェックボックス定義変換処理(strData, C_チェック1)
        'チェック2
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック2)
        'ラジオ1
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ1)
        'ラジオ2
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ2)
        'ヘッダー「Ａ」
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' Header lines A to D go to report-header rows 1 to 4.
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)
        'ヘッダー「Ｂ」
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)
        'ヘッダー「Ｃ」
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)
        'ヘッダー「Ｄ」
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        'プリンター名 2019.09.25
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'コマンド
        strData = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)
    End Sub

    ''' <summary>
    ''' Copies at most the first five comma-separated command-line fields into gudtCommandData slots
    ''' 1 to 5, one slot above the field index. Any further fields are ignored. For "3,A,B", slots 1
    ''' to 3 get "3", "A" and "B" and slots 4 and 5 keep their values.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        ''**************************************************
        ''　データ定義定義域
        ''**************************************************
        Dim i As Integer
        For i = 0 To strData.GetUpperBound(0)
            Select Case (i)
                Case 0
                    gudtCommandData(1).mstrCommand = strData(0)
                Case 1
                    gudtCommandData(2).mstrCommand = strData(1)
                Case 2
                    gudtCommandData(3).mstrCommand = strData(2)
                Case 3
                    gudtCommandData(4).mstrCommand = strData(3)
                Case 4
                    gudtCommandData(5).mstrCommand = strData(4)
            End Select
        Next
    End Sub

    ''***************************************************************************************
    ''  帳票ヘッダー定義 変換処理
    ''***************************************************************************************
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal i As Integer)

        ' Fills one report-header row from a comma-split definition line. Values 1 to 4 of i
        ' correspond to header lines A to D.
        ''************************************************************************************************
        ''  ｘｍｌデータ　項目定義域
        ''************************************************************************************************
        ' C_基本 + n is simply field n. Field 0 is the Dummy column. The line must have at least 31
        ' fields, indexes 0 to 30.
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 = strData(C_基本 + 1)     ''品番種類
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 = strData(C_基本 + 2)    ''ブランド番号
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 = strData(C_基本 + 3)    ''アイテム
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 = strData(C_基本 + 4)    ''品番
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 = strData(C_基本 + 5)     ''ファッション管理番号
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 = strData(C_基本 + 6)     ''OEM品番
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 = strData(C_基本 + 7)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 = strData(C_基本 + 8)       ''品名
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 = strData(C_基本 + 9)     ''品名
        ' From field 10 on, the index is written as a plain number. It matches C_基本 + 10 only
        ' while C_基本 is 0, so changing C_基本 would shift only the first nine fields.
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 = strData(10)     ''品名
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm11 = strData(11)             ''関連品番
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm12 = strData(12)       ''品番属性
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm13 = strData(13)     ''ブランド－品番
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm14 = strData(14)             ''タグ品番Ａ
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm15 = strData(15)         ''タグ品番Ｂ
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm16 = strData(16)          ''ＪＡＮ－ＣＤ
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm17 = strData(17)             ''標準品番
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm18 = strData(18)       ''代表品番
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm19 = strData(19)     ''品番1
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm20 = strData(20)             ''品番2
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm21 = strData(21)       ''品番3
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm22 = strData(22)     ''品番4
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm23 = strData(23)             ''品番5
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm24 = strData(24)         ''品単類
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm25 = strData(25)          ''品番1
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm26 = strData(26)       ''品番2
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm27 = strData(27)     ''品番3
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm28 = strData(28)         ''品番4
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm29 = strData(29)             ''品番5
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm30 = strData(30)          ''品番1

    End Sub


    ''***************************************************************************************
    ''  チェックボックス定義 変換処理
    ''***************************************************************************************
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal i As Integer)

        ' Fills one check-box group from a comma-split line. At least 31 fields are needed.
        ''************************************************************************************************
        ''  ｘｍｌデータ　項目定義域
        ''************************************************************************************************
        ' Layout: Flag, group name, X, Y, width, height, then six blocks of (show flag, X, Y,
        ' label). The 1/0 strings convert to Boolean and strings such as "062" convert to 62.
        gudtチェックボックス項目Data(i).mintFlag = strData(C_基本 + 1)     ''Flag
        gudtチェックボックス項目Data(i).mstrGbxNm = strData(C_基本 + 2)    ''MenuName
        gudtチェックボックス項目Data(i).mintLocationX = strData(C_基本 + 3)    ''LocationX
        gudtチェックボックス項目Data(i).mintLocationY = strData(C_基本 + 4)    ''LocationY
        gudtチェックボックス項目Data(i).mintSizeWidth = strData(C_基本 + 5)     ''Size.Width
        gudtチェックボックス項目Data(i).mintSizeHeight = strData(C_基本 + 6)     ''Size.Height
        ' The show flags are Boolean fields converted from "1" or "0". Any other text, such as a
        ' blank, fails the conversion and ends the program through the reader's Catch.
        gudtチェックボックス項目Data(i).mblnchkNm1Flag = strData(C_基本 + 7)     ''Size.Height
        gudtチェックボックス項目Data(i).mintchkNm1_X = strData(C_基本 + 8)       ''chkNm1_X
        gudtチェックボックス項目Data(i).mintchkNm1_Y = strData(C_基本 + 9)     ''chkNm1_Y
        gudtチェックボックス項目Data(i).mstrchkNm1 = strData(10)     ''chkNm1
        gudtチェックボックス項目Data(i).mblnchkNm2Flag = strData(11)             ''Size.Height
        gudtチェックボックス項目Data(i).mintchkNm2_X = strData(12)       ''chkNm2_X
        gudtチェックボックス項目Data(i).mintchkNm2_Y = strData(13)     ''chkNm2_Y
        gudtチェックボックス項目Data(i).mstrchkNm2 = strData(14)             ''chkNm2
        gudtチェックボックス項目Data(i).mblnchkNm3Flag = strData(15)             ''Size.Height
        gudtチェックボックス項目Data(i).mintchkNm3_X = strData(16)       ''chkNm3_X
        gudtチェックボックス項目Data(i).mintchkNm3_Y = strData(17)     ''chkNm3_Y
        gudtチェックボックス項目Data(i).mstrchkNm3 = strData(18)             ''chkNm3
        gudtチェックボックス項目Data(i).mblnchkNm4Flag = strData(19)             ''Size.Height
        gudtチェックボックス項目Data(i).mintchkNm4_X = strData(20)       ''chkNm4_X
        gudtチェックボックス項目Data(i).mintchkNm4_Y = strData(21)     ''chkNm4_Y
        gudtチェックボックス項目Data(i).mstrchkNm4 = strData(22)             ''chkNm4
        gudtチェックボックス項目Data(i).mblnchkNm5Flag = strData(23)             ''Size.Height
        gudtチェックボックス項目Data(i).mintchkNm5_X = strData(24)       ''chkNm5_X
        gudtチェックボックス項目Data(i).mintchkNm5_Y = strData(25)     ''chkNm5_Y
        gudtチェックボックス項目Data(i).mstrchkNm5 = strData(26)             ''chkNm5
        gudtチェックボックス項目Data(i).mblnchkNm6Flag = strData(27)             ''Size.Height
        gudtチェックボックス項目Data(i).mintchkNm6_X = strData(28)       ''chkNm6_X
        gudtチェックボックス項目Data(i).mintchkNm6_Y = strData(29)     ''chkNm6_Y
        gudtチェックボックス項目Data(i).mstrchkNm6 = strData(30)             ''chkNm6

    End Sub

    ''***************************************************************************************
    ''  ラジオボックス定義 変換処理
    ''***************************************************************************************
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal i As Integer)

        ' Fills one radio group using the same 31-field layout as the check-box groups.
        ''************************************************************************************************
        ''  ｘｍｌデータ　項目定義域
        ''************************************************************************************************
        gudtラジオボックス項目Data(i).mintFlag = strData(C_基本 + 1)     ''Flag
        gudtラジオボックス項目Data(i).mstrGbxNm = strData(C_基本 + 2)    ''MenuName
        gudtラジオボックス項目Data(i).mintLocationX = strData(C_基本 + 3)    ''LocationX
        gudtラジオボックス項目Data(i).mintLocationY = strData(C_基本 + 4)    ''LocationY
        gudtラジオボックス項目Data(i).mintSizeWidth = strData(C_基本 + 5)     ''Size.Width
        gudtラジオボックス項目Data(i).mintSizeHeight = strData(C_基本 + 6)     ''Size.Height
        gudtラジオボックス項目Data(i).mblnchkNm1Flag = strData(C_基本 + 7)     ''Size.Height
        gudtラジオボックス項目Data(i).mintchkNm1_X = strData(C_基本 + 8)       ''chkNm1_X
        gudtラジオボックス項目Data(i).mintchkNm1_Y = strData(C_基本 + 9)     ''chkNm1_Y
        gudtラジオボックス項目Data(i).mstrchkNm1 = strData(10)     ''chkNm1
        gudtラジオボックス項目Data(i).mblnchkNm2Flag = strData(11)             ''Size.Height
        gudtラジオボックス項目Data(i).mintchkNm2_X = strData(12)       ''chkNm2_X
        gudtラジオボックス項目Data(i).mintchkNm2_Y = strData(13)     ''chkNm2_Y
        gudtラジオボックス項目Data(i).mstrchkNm2 = strData(14)             ''chkNm2
        gudtラジオボックス項目Data(i).mblnchkNm3Flag = strData(15)             ''Size.Height
        gudtラジオボックス項目Data(i).mintchkNm3_X = strData(16)       ''chkNm3_X
        gudtラジオボックス項目Data(i).mintchkNm3_Y = strData(17)     ''chkNm3_Y
        gudtラジオボックス項目Data(i).mstrchkNm3 = strData(18)             ''chkNm3
        gudtラジオボックス項目Data(i).mblnchkNm4Flag = strData(19)             ''Size.Height
        gudtラジオボックス項目Data(i).mintchkNm4_X = strData(20)       ''chkNm4_X
        gudtラジオボックス項目Data(i).mintchkNm4_Y = strData(21)     ''chkNm4_Y
        gudtラジオボックス項目Data(i).mstrchkNm4 = strData(22)             ''chkNm4
        gudtラジオボックス項目Data(i).mblnchkNm5Flag = strData(23)             ''Size.Height
        gudtラジオボックス項目Data(i).mintchkNm5_X = strData(24)       ''chkNm5_X
        gudtラジオボックス項目Data(i).mintchkNm5_Y = strData(25)     ''chkNm5_Y
        gudtラジオボックス項目Data(i).mstrchkNm5 = strData(26)             ''chkNm5
        gudtラジオボックス項目Data(i).mblnchkNm6Flag = strData(27)             ''Size.Height
        gudtラジオボックス項目Data(i).mintchkNm6_X = strData(28)       ''chkNm6_X
        gudtラジオボックス項目Data(i).mintchkNm6_Y = strData(29)     ''chkNm6_Y
        gudtラジオボックス項目Data(i).mstrchkNm6 = strData(30)             ''chkNm6

    End Sub

    ''' <summary>
    ''' Stores one item line in gudt項目Data(i) and needs at least 19 fields, indexes 0 to 18. For the
    ''' default 店舗 line, Flag "0010" becomes 10, and because it is not 1 ToTxtFlag is forced to 0.
    ''' The range 0 to 99999 goes into the Long fields and NnsMaxByte becomes 5.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal i As Integer)

        ''************************************************************************************************
        ''  ｘｍｌデータ　各項目定義
        ''************************************************************************************************
        ' Field 0 is the Dummy column and is never read. Each field n here must line up with
        ' column n of the Xml名称 header line.
        gudt項目Data(i).mstrName = strData(C_基本 + 1)     ''Name
        ' Flag selects the entry style. subMainTable_New_Set treats 1 as a From-To range and 10 or
        ' 11 as a selection list, and the focus handlers test the store item for 10 or 11.
        gudt項目Data(i).mintFlag = strData(C_基本 + 2)      ''判定時のK_DOWNの値1-30
        gudt項目Data(i).mintKey = strData(C_基本 + 3)      ''判定時のK_DOWNの値1-30
        gudt項目Data(i).mintPosX = strData(C_基本 + 4)     ''LocationX
        gudt項目Data(i).mintPosY = strData(C_基本 + 5)     ''LocationY
        gudt項目Data(i).mintIndex = strData(C_基本 + 6)      ''Index
        gudt項目Data(i).mintTabStop = strData(C_基本 + 7)   ''TabStop
        gudt項目Data(i).mintHome = strData(C_基本 + 8)       ''push mat用Xポジション
        gudt項目Data(i).mintOrder = strData(C_基本 + 9)     ''Order
        gudt項目Data(i).mintNoteFlag = strData(C_基本 + 10)   ''NoteFlag
        gudt項目Data(i).mstrNoteContents = strData(C_基本 + 11)   ''NoteFlag
        ' ToTxtFlag is taken from the line only for range items, those with Flag 1. For every
        ' other flag it is 0, whatever the line holds.
        If gudt項目Data(i).mintFlag = 1 Then
            gudt項目Data(i).mintToTxtFlag = strData(C_基本 + 12)   ''ＴｅｘｔFlag
        Else
            gudt項目Data(i).mintToTxtFlag = 0   ''NoteFlag
        End If
        ' Only 品番 keeps its initial range as trimmed text, and the Long range fields of that slot
        ' are left untouched. For every other item a From or To that is not numeric fails the
        ' conversion.
        If i = C_品番 Then
            gudt項目Data(i).mstrInitFrom = strData(C_基本 + 13).Trim   ''Init.From
            gudt項目Data(i).mstrInitTo = strData(C_基本 + 14).Trim    ''Init.To
        Else
            gudt項目Data(i).mlngInitFrom = strData(C_基本 + 13)   ''Init.From
            gudt項目Data(i).mlngInitTo = strData(C_基本 + 14)     ''Init.To
        End If

        gudt項目Data(i).mintNnsMaxByte = strData(C_基本 + 15)    ''InpMaxByte
        gudt項目Data(i).mintCopyFlag = strData(C_基本 + 16)      ''InpMaxByte
        ' Memo1 of slot 0 becomes the report title. For the other items the default lines put
        ' their prompt text here.
        gudt項目Data(i).mstrMemo1 = strData(C_基本 + 17)        ''Memo1
        gudt項目Data(i).mstrMemo2 = strData(C_基本 + 18)    ''memo2
    End Sub

    ''' <summary>
    ''' Prepares gdtbSname with a composite key of MAIN, an Integer, and SUB, a Long, plus an NM
    ''' text column. gobjSname then fills it for the company. Clear removes only rows, while the key
    ''' and columns are added here.
    ''' </summary>
    Private Sub subGetSnameNM()
        gdtbSname.Clear()                   ''mAdd 20130529
        Dim colKeys(1) As DataColumn
        ''************************************************************************************************
        ''名称テーブルキーの設定
        ''************************************************************************************************
        colKeys(0) = gdtbSname.Columns.Add("MAIN", GetType(Integer))                    ''mAdd 20130529
        colKeys(1) = gdtbSname.Columns.Add("SUB", GetType(Long))                        ''mAdd 20130529

        ' The primary key is set before NM is added, so lookups by MAIN and SUB can use Rows.Find
        ' on this table.
        gdtbSname.PrimaryKey = colKeys                  ''mAdd 20130529

        gdtbSname.Columns.Add("NM", GetType(String))                        ''mAdd 20130529
        With gobjSname
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSname)
        End With

    End Sub

    ''' <summary>
    ''' Text-entry event from the dialog. No index is handled, so entering a field has no extra
    ''' effect here.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case (e)
        End Select
    End Sub
    ''' <summary>
    ''' Sets the first focus when the dialog appears. With 処理店舗 99999 the date From box gets focus
    ''' only if the store item is a list, flag 10 or 11. With any other 処理店舗 it always gets focus.
    ''' SelectAll lets the first keystroke replace the whole date.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        If gintIni処理店舗 = 99999 Then
            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                gFrmプリント範囲.txt日付From.Focus()
                gFrmプリント範囲.txt日付From.SelectAll()
            End If
        Else
            gFrmプリント範囲.txt日付From.Focus()
            gFrmプリント範囲.txt日付From.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' Text-change event. No index is handled, so edits take effect only when an output key reads
    ''' the controls.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case (e)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Leave event. The Nothing test covers events that arrive after the close handler has set the
    ''' dialog reference to Nothing. Neither branch handles an index, so the only lasting effect is
    ''' the reset of the cancel flag.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        ''************************************************************************************************
        ''  フォーム破棄時はエラー
        ''************************************************************************************************
        If gFrmプリント範囲 Is Nothing Then
            Exit Sub
        End If
        With gFrmプリント範囲
            ''************************************************************************************************
            ''  キャンセルでコントロールを抜ける場合はキャンセルフラグを判定して処理する
            ''************************************************************************************************
            If .mblnChk_Cancel = True Then
                Select Case (e)
                    ''************************************************************************************
                    ''Ｌｏｓｔのｉｎｄｅｘはここへ
                    ''************************************************************************************
                End Select
            Else
                ''************************************************************************************************
                ''  正常にコントロールを抜ける場合はそれぞれのチェック処理
                ''************************************************************************************************
                Select Case (e)
                End Select
            End If
            ' The cancel flag is reset after each leave, so one cancel affects only the next
            ' leave.
            .mblnChk_Cancel = False

        End With
    End Sub


    ''' <summary>
    ''' Radio and check-box change events name cases 1 to 5 without any code. Selections are read
    ''' only when an output key is pressed, in gFrmプリント範囲_Out and subプリント実行処理.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case (e)
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case (e)
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case (e)
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case (e)
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case (e)
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub


    ''' <summary>
    ''' Applies the same focus rule as gFrmプリント範囲_ShownGo when the dialog asks for a new display.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        If gintIni処理店舗 = 99999 Then
            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                gFrmプリント範囲.txt日付From.Focus()
                gFrmプリント範囲.txt日付From.SelectAll()
            End If
        Else
            gFrmプリント範囲.txt日付From.Focus()
            gFrmプリント範囲.txt日付From.SelectAll()
        End If

    End Sub
    ''**********************************************************************************************
    ''
    ''  CSV書き出し処理
    ''
    ''**********************************************************************************************
    Private Sub subＣＳＶ書出処理()
        ' Writes the sorted gdtbMain to a CSV through gobjCommDB. It sets the dialog title, start
        ' folder, file name and filter, then runs the common write dialog. On status 0 it writes
        ' the title line, the column line and one line per row. Status 1, status 2 and any other
        ' value only show messages 21, 22 or 20 in the footer.
        Dim intI As Integer
        ''************************************************************************************************
        ''  共通フッダーへメッセージの表示
        ''************************************************************************************************
        With ModSK5009_Main.gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        ' Message 26 stays in the footer while the save dialog is open.
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ''************************************************************************************************
        ''  タイトルと初期パス　ファイル名の設定
        ''************************************************************************************************
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' A setting of 1 starts the dialog in the last folder used. Any other value starts it in
        ' the fixed CSV write folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        ''************************************************************************************************
        ''  共通処理クラスのＣＳＶ書出し処理
        ''************************************************************************************************
        gobjCommDB.pfcCSV_Write_Main()



        ''************************************************************************************************
        ''  取得情報の判断処理
        ''************************************************************************************************
        intI = gobjCommDB.mintCSV_Write_Status
        ' Status 0 leads to three writes in a fixed order: title, column titles, detail lines. Any
        ' failure returns before the success message and before the folder is remembered.
        If intI = 0 Then
            If Not fncCSV_Write_Head() Then
                Exit Sub
            End If
            If Not fncCSV_Write_Item() Then
                Exit Sub
            End If
            With gobjCommDB
                If .FncGET_MSG(27, 27) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If

            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            ' The folder is remembered only after every line was written. The close handler saves
            ' it, so the next run starts there when the last-folder setting is 1.
            gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
        ElseIf intI = 1 Then
            ''フォルダチェックエラー
            ''************************************************************************************************
            ''  共通フッダーへメッセージの表示
            ''************************************************************************************************
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Exit Sub
        ElseIf intI = 2 Then
            ''キャンセル
            ''************************************************************************************************
            ''  共通フッダーへメッセージの表示
            ''************************************************************************************************
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Exit Sub
        Else
            ''その他のエラー
            ''************************************************************************************************
            ''  共通フッダーへメッセージの表示
            ''************************************************************************************************
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Writes the first line as the compact title, the program ID in brackets and a line break,
    ''' then calls fncCSV_Write_Title for the column line. The first write passes False as the
    ''' second argument and every later write passes True. A failure shows message 20 and returns
    ''' False.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strTitle As String
        ''************************************************************************************************
        ''  項目の設定
        ''************************************************************************************************
        strTitle = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strTitle) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If

    End Function
    ''' <summary>
    ''' The column line lists twelve columns. Each detail line fills the first eleven and ends with
    ''' a comma, so the last column, ﾁｪｯｸ, stays empty.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strTitle As String
        ''************************************************************************************************
        ''  項目の設定
        ''************************************************************************************************
        strTitle = "分配,店舗,店舗名称,"
        ''商品
        strTitle = strTitle & "ﾌﾞﾗﾝﾄﾞ,品番,ｱｲﾃﾑ,ﾃﾞｨﾃｰﾙ,COL,SIZ,数量,移動先店舗,ﾁｪｯｸ"
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTitle) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If
    End Function
    ''' <summary>
    ''' Writes one line per gdtbMain row in its sorted order and advances the footer progress bar
    ''' once per row. The first failed write shows message 20, returns False and skips the remaining
    ''' rows. With no rows the loop does nothing and the result stays True.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim i As Integer
        Dim dROW As DataRow

        ''************************************************************************************************
        ''  テーブル指定
        ''************************************************************************************************
        i = 0
        ' The progress maximum is the row count and the position restarts at 0. Each row moves it
        ' one step and redraws it.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = i
        ''************************************************************************************************
        ''  主処理
        ''************************************************************************************************
        fncCSV_Write_Item = True
        For Each dROW In gdtbMain.Rows
            i = i + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = i
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            ''************************************************************************************************
            ''  明細の設定
            ''************************************************************************************************

            ''*************************************************
            ''  変数定義
            ''*************************************************
            Dim strMeisai As String
            ''分配ＣＳＶは　帳票と逆順で設定する
            ''************************************************************************************************
            ''  テーブルからＣＳＶ書出し
            ''************************************************************************************************
            strMeisai = ""
            ' BFLAG values 1 to 4 become the labels 発注, 仕入, ﾌｫﾛｰ and 在庫, matching the four type
            ' check boxes. Any other value adds neither text nor comma, so that line has one field
            ' fewer.
            Select Case (CInt(dROW("BFLAG")))
                Case 1
                    strMeisai = strMeisai & "発注,"
                Case 2
                    strMeisai = strMeisai & "仕入,"
                Case 3
                    strMeisai = strMeisai & "ﾌｫﾛｰ,"
                Case 4
                    strMeisai = strMeisai & "在庫,"
            End Select

            ' The source store is written twice, first as its code and then as the name returned
            ' by gFnc店舗名称取得.
            strMeisai = strMeisai & dROW("TENPO").ToString & ","
            strMeisai = strMeisai & gFnc店舗名称取得(dROW("TENPO")) & ","
            ''商品
            strMeisai = strMeisai & dROW("MAKER").ToString & ","   ''ブランド（旧メーカー）
            strMeisai = strMeisai & dROW("HINBAN").ToString & ","                               '品番      add 20150319
            strMeisai = strMeisai & dROW("BUMON_NM").ToString & ","    ''部門
            strMeisai = strMeisai & dROW("JAN_NM").ToString & ","      ''アイテム（旧商品名
            strMeisai = strMeisai & dROW("COLONO_NM").ToString & "," ''カラー          add 20150319
            strMeisai = strMeisai & dROW("SIZENO_NM").ToString & "," ''サイズ         add 20150319
            ' KOSU is the summed quantity. Every row reaching this point has a total above zero,
            ' because subﾃﾞｰﾀ抽出処理 removed the others.
            strMeisai = strMeisai & dROW("KOSU").ToString & ","
            strMeisai = strMeisai & dROW("OUTTENPO_NM").ToString & ","    ''移動先店舗名称


            ''************************************************************************************************
            ''  明細データの書き出し
            ''************************************************************************************************
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strMeisai) = True Then
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                fncCSV_Write_Item = False
                Exit Function
            End If
        Next
    End Function
    ''***************************************************************************************
    ''  作業用データテーブル設定
    ''***************************************************************************************
    Private Sub subMainDataTable_Set()
        ' Defines gdtbMain with a seven-column primary key: BFLAG, TENPO, MAKER, HINBAN, BUMON,
        ' JAN and OUTTENPO. Name columns, the quantity and the slip fields follow.
        ' subRowData_Syori builds its Find array in this key order, so reordering the key means
        ' changing that array as well.
        Dim colKeys(6) As DataColumn
        ''************************************************************************************************
        ''  作業用データテーブル初期化
        ''************************************************************************************************
        gdtbMain.Clear()            ''mAdd 20130529
        ''************************************************************************************************
        ''  テーブル作成
        ''************************************************************************************************
        ''データテーブルキーの設定
        colKeys(0) = gdtbMain.Columns.Add("BFLAG", GetType(Integer))           ''分配．分配コード  add 20150319
        colKeys(1) = gdtbMain.Columns.Add("TENPO", GetType(Integer))         ''分配．通常区分    add 20150319
        colKeys(2) = gdtbMain.Columns.Add("MAKER", GetType(Integer))           ''分配．字多数      add 20150319
        colKeys(3) = gdtbMain.Columns.Add("HINBAN", GetType(String))           ''分配．字多数      add 20150319
        colKeys(4) = gdtbMain.Columns.Add("BUMON", GetType(Integer))           ''SNAME．品単名     add 20150319
        colKeys(5) = gdtbMain.Columns.Add("JAN", GetType(Long))     ''商品．ＪＡＮ－ＣＤ   add 20150319
        colKeys(6) = gdtbMain.Columns.Add("OUTTENPO", GetType(Integer)) ''移動先店舗
        ' With these defaults a NewRow starts with zero codes and empty text. subMain_Insert then
        ' sets every key column.
        gdtbMain.Columns("BFLAG").DefaultValue = 0                           ''分配コード
        gdtbMain.Columns("TENPO").DefaultValue = 0                           ''通常区分
        gdtbMain.Columns("MAKER").DefaultValue = 0                           ''メーカー
        gdtbMain.Columns("HINBAN").DefaultValue = ""                           ''標準品番
        gdtbMain.Columns("BUMON").DefaultValue = 0                           ''部門
        gdtbMain.Columns("JAN").DefaultValue = 0                           ''ジャンル
        gdtbMain.Columns("OUTTENPO").DefaultValue = 0                           ''移動先店舗
        ' Rows.Add of a row whose seven key values already exist raises a constraint error.
        ' subRowData_Syori prevents that by calling Find before it inserts.
        gdtbMain.PrimaryKey = colKeys
        gdtbMain.Columns.Add("BUMON_NM", GetType(String))           ''品単名      ''add 20150319
        gdtbMain.Columns("BUMON_NM").DefaultValue = ""              '            ''add 20150319
        gdtbMain.Columns.Add("JAN_NM", GetType(String))           ''品単名      ''add 20150319
        gdtbMain.Columns("JAN_NM").DefaultValue = ""              '            ''add 20150319
        gdtbMain.Columns.Add("COLONO_NM", GetType(String))           ''品単名      ''add 20150319
        gdtbMain.Columns("COLONO_NM").DefaultValue = ""              '            ''add 20150319
        gdtbMain.Columns.Add("SIZENO_NM", GetType(String))           ''品単名      ''add 20150319
        gdtbMain.Columns("SIZENO_NM").DefaultValue = ""              '            ''add 20150319
        ' KOSU is Decimal, so fractional quantities add without rounding.
        gdtbMain.Columns.Add("KOSU", GetType(Decimal))           ''数量     ''add 20150319
        gdtbMain.Columns("KOSU").DefaultValue = 0              '            ''add 20150319
        gdtbMain.Columns.Add("OUTTENPO_NM", GetType(String))           ''品単名      ''add 20150319
        gdtbMain.Columns("OUTTENPO_NM").DefaultValue = ""              '            ''add 20150319

        ' SDATE and DENP are not part of the key. One line can therefore combine rows with
        ' different slips or dates.
        gdtbMain.Columns.Add("SDATE", GetType(Integer))           ''SDATE      ''add 20150324
        gdtbMain.Columns("SDATE").DefaultValue = 0                          ''add 20150324
        gdtbMain.Columns.Add("DENP", GetType(Integer))          ''DENP      ''add 20150324
        gdtbMain.Columns("DENP").DefaultValue = 0                          ''add 20150324
    End Sub



    ''************************************************************************************************
    '
    ''  データテーブル ⇒ データテーブル
    '
    ''************************************************************************************************
    Private Sub subdtbData_To_dtbMain_Syori()
        ' Visits every fetched row once, by index. Rows are only read here, so gdtbWork keeps all
        ' of them for the marking later done in fnc分配更新処理.
        Dim intI As Integer
        ''************************************************************************************************
        ''  ループ処理
        ''************************************************************************************************
        ' Rows are folded in gdtbWork order. For each key, the first source row decides which
        ' values subMain_Insert stores.
        For intI = 0 To gdtbWork.Rows.Count - 1

            ''************************************************************************************************
            ''  主処理
            ''************************************************************************************************
            ''************************************************************************************************
            ''  行データの処理
            ''************************************************************************************************
            Call subRowData_Syori(gdtbWork.Rows(intI))
        Next intI

    End Sub
    ''************************************************************************************************
    '
    ''  行データの処理
    '
    ''************************************************************************************************
    Private Sub subRowData_Syori(ByVal dROW As DataRow)
        ''add 20150324 以下追記
        Dim strFind As Object() = New Object(6) {}
        ''add---20150324以下まで
        ''************************************************************************************************
        ''  データの取り込み
        ''************************************************************************************************
        ' gItemData is module-level state. subMain_Insert reads it after this method returns, so
        ' every field must be filled before the Find below.
        gItemData.intBFLAG = dROW("BFLAG")        ''分配コード
        gItemData.intTENPO = dROW("TENPO")        ''通常区分
        gItemData.strHinban = dROW("HINBAN")   ''標準品番
        gItemData.lngJan = dROW("JAN")      ''商品コード（ＪＡＮコード）
        ''商品マスタからメーカー　部門　ＪＡＮコードを取得する
        With gobjSyohn
            .sub商品_Clear_All()
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = gItemData.intTENPO
            .mudtSYOHN(0).mlngCD = gItemData.lngJan
            ' Only a successful lookup replaces the row's JAN with the master's code and sets the
            ' maker and department.
            If .fnc商品_get = True Then
                gItemData.intMaker = .mudtSYOHN(0).mintMAKER
                gItemData.intBumon = .mudtSYOHN(0).mintBUMON
                gItemData.lngJan = .mudtSYOHN(0).mlngCD
            Else
                gItemData.intMaker = 0
                gItemData.intBumon = 0
                gItemData.lngJan = 0
            End If
        End With
        ' Size and colour are read but are not key columns. Rows that differ only in them fold
        ' into one line, and that line's size and colour names come from the first such row.
        gItemData.intSizeno = dROW("SIZENO")      ''サイズ番号
        gItemData.intColono = dROW("COLONO")      ''カラー番号
        gItemData.intOuttenpo = dROW("OUTTENPO") ''移動先店舗
        gItemData.decKosu = dROW("KOSU")      ''数量（分配量）
        gItemData.intDenp = dROW("DENP")       ''伝票No
        gItemData.intSdate = dROW("SDATE")     ''処理日

        ''****************************
        ''  Findに使う変数作成
        ''****************************
        ' strFind follows the primary key order set in subMainDataTable_Set. Slot 3 is the string
        ' HINBAN, slot 5 is the Long JAN, and the rest are integers.
        strFind(0) = gItemData.intBFLAG
        strFind(1) = gItemData.intTENPO
        strFind(2) = gItemData.intMaker
        strFind(3) = gItemData.strHinban
        strFind(4) = gItemData.intBumon
        strFind(5) = gItemData.lngJan
        strFind(6) = gItemData.intOuttenpo
        With gdtbMain
            ''************************************************************************************************
            ''  入力すべき明細行が既に存在するか(Primary keyで)
            ''************************************************************************************************
            Dim rowFind As DataRow = .Rows.Find(strFind)
            If rowFind Is Nothing Then
                Call subMain_Insert()
            Else
                Call subMain_Update(rowFind)
            End If
        End With
    End Sub

    ''************************************************************************************************
    ''  テーブルへのDATA引き継ぎ
    ''************************************************************************************************
    Private Sub subMain_Insert()
        ''************************************************************************************************
        ''  主データテーブルの設定
        ''************************************************************************************************
        '2015/02/06 - 変更 - Start ----------------------------------------------------------
        Dim drNewRow As DataRow = gdtbMain.NewRow
        drNewRow("BFLAG") = gItemData.intBFLAG                          '分配．分配コード
        drNewRow("TENPO") = gItemData.intTENPO                          '分配．通常区分
        drNewRow("MAKER") = gItemData.intMaker                          '分配．メーカー
        drNewRow("HINBAN") = gItemData.strHinban                            '標準品番
        drNewRow("BUMON") = gItemData.intBumon                           ''部門
        drNewRow("JAN") = gItemData.lngJan                           'ジャンル
        drNewRow("OUTTENPO") = gItemData.intOuttenpo
        drNewRow("BUMON_NM") = gFnc部門名称取得(gItemData.intBumon)    ''add 20150319
        drNewRow("JAN_NM") = gFnc商品名称取得(gItemData.intTENPO, gItemData.lngJan)    ''add 20150319
        drNewRow("SIZENO_NM") = gFncその他名称取得(6, gItemData.intSizeno)   ''add 20150319
        drNewRow("COLONO_NM") = gFncその他名称取得(8, gItemData.intColono)   ''add 20150319
        drNewRow("OUTTENPO_NM") = gFnc店舗名称取得(gItemData.intOuttenpo)   ''add 20150324
        drNewRow("KOSU") = 0
        drNewRow("DENP") = gItemData.intDenp
        drNewRow("SDATE") = gItemData.intSdate

        ''************************************************************************************************
        ''  主データテーブルの設定
        ''************************************************************************************************
        Call subMain_Update(drNewRow)
        ' Rows.Add checks the primary key, so all seven key columns are filled before this call.
        gdtbMain.Rows.Add(drNewRow)
        '2015/02/06 - 変更 - End ------------------------------------------------------------

    End Sub
    ''************************************************************************************************
    ''  メモリテーブルデータ更新
    ''************************************************************************************************
    Private Sub subMain_Update(ByVal rowFind As DataRow)
        ''************************************************************************************************
        ''処理数の集計
        ''************************************************************************************************
        rowFind("KOSU") = CDec(rowFind("KOSU")) + gItemData.decKosu
    End Sub
    ''' <summary>
    ''' Handles the dialog's function keys. It clears the progress bar and the message and reads
    ''' both radio groups. The four output keys then share one path: check the entry, fetch and fold
    ''' the data, and only if a line remains produce the output and mark the source rows. Keys
    ''' without a Case, such as 中止 and 担当, stop after this reset.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        ''************************************************************************************************
        ''  変数定義
        ''************************************************************************************************
        Dim frmRptPrint As mFrmRptPrint = New mFrmRptPrint
        Dim intI As Integer
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ''************************************************************************************************
            ''ラジオボタンの状態を見て　ソートするカラムの設定と未出力データの表示を切り替える
            ''************************************************************************************************
            ' The print-status radio is read before any key is handled, so every output uses the
            ' current selection.
            gintRbnFlag1 = 0
            ' The print-status radio is turned into gintRbnFlag1: 1 or 2, or 0 when neither button
            ' is checked.
            If gFrmプリント範囲.rbn1_1.Checked = True Then
                gintRbnFlag1 = 1
            ElseIf gFrmプリント範囲.rbn1_2.Checked = True Then
                gintRbnFlag1 = 2
            End If
            ' The period radios give a value from 1 to 6 in gintRbnFlag2, or 0 when none is
            ' checked.
            gintRbnFlag2 = 0
            If gFrmプリント範囲.rbn2_1.Checked = True Then
                gintRbnFlag2 = 1
            ElseIf gFrmプリント範囲.rbn2_2.Checked = True Then
                gintRbnFlag2 = 2
            ElseIf gFrmプリント範囲.rbn2_3.Checked = True Then
                gintRbnFlag2 = 3
            ElseIf gFrmプリント範囲.rbn2_4.Checked = True Then
                gintRbnFlag2 = 4
            ElseIf gFrmプリント範囲.rbn2_5.Checked = True Then
                gintRbnFlag2 = 5
            ElseIf gFrmプリント範囲.rbn2_6.Checked = True Then
                gintRbnFlag2 = 6
            End If

            ' e is compared with the C_F slot constants. Display, direct print, PDF and CSV differ
            ' only in how the prepared gdtbMain is output.
            Select Case (e)
                ' The settings form is modal. After it closes, the footer is drawn again.
                Case C_F設定
                    Dim frm設定 As FrmSK5009_設定
                    ''Ｆキー設定
                    frm設定 = New FrmSK5009_設定
                    frm設定.ShowDialog()
                    frm設定 = Nothing


                    .CntFP.cntsubFP_Disp(1)


                ''************************************************************************************************
                ''  担当者変更
                ''************************************************************************************************
                Case C_F終了
                    ' The dialog's staff code is copied back first, so the close handler saves it.
                    ' Then the dialog closes and this form closes.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()
                Case C_F印刷
                    If fnc実行条件チェック() Then
                        Call subプリント実行処理()
                        ' subプリント実行処理 set mdecRec_Cnt from the filtered lines. Zero means the
                        ' empty result was already reported, and nothing is printed or marked.
                        If mdecRec_Cnt > 0 Then
                            gintPrintType = 1
                            frmRptPrint.ShowDialog()
                            frmRptPrint.Dispose()
                            frmRptPrint = Nothing
                            Call sub更新処理()
                        End If
                    End If
                Case C_F即印刷
                    If fnc実行条件チェック() Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            gintPrintType = 2
                            frmRptPrint.ShowDialog()
                            frmRptPrint.Dispose()
                            frmRptPrint = Nothing
                            Call sub更新処理()
                        End If
                    End If
                Case C_FＰＤＦ
                    If fnc実行条件チェック() Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            With ModSK5009_Main.gobjCommDB
                                ' Message 28 is shown in the footer before the PDF save dialog
                                ' opens.
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 ''mDel 20130401
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5) ''mAdd 20130401
                            ' Only status 0 from the PDF dialog leads to the report form and the
                            ' marking. Any other status leaves its own message in the footer and
                            ' marks nothing.
                            intI = fncPDFFile_Out()
                            If intI = 0 Then
                                gintPrintType = 3
                                frmRptPrint.ShowDialog()
                                frmRptPrint.Dispose()
                                frmRptPrint = Nothing
                                Call sub更新処理()
                            End If
                        Else
                            ' With no lines the footer message is cleared. subプリント実行処理 has already
                            ' reported the empty result.
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case C_FＣＳＶ
                    If fnc実行条件チェック() Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            ' sub更新処理 runs after the CSV attempt whatever the dialog's outcome.
                            ' The confirmation therefore appears even when the save dialog
                            ' returned a non-zero status.
                            Call subＣＳＶ書出処理()
                            Call sub更新処理()
                        Else
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Blocks every output while the dialog reports an error control, or when none of the four type
    ''' boxes 発注, 仕入, ﾌｫﾛｰ and 在庫 is ticked. With none ticked, all four type slots in subプリント実行処理
    ''' would stay 0. Both cases show message 17 in the footer and return False.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                ''************************************************************************************************
                ''  エラーコントロールがある場合は処理を中止する
                ''************************************************************************************************
                With ModSK5009_Main.gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                Return False
            ElseIf .chk1_1.Checked = False And .chk1_2.Checked = False And .chk1_3.Checked = False And .chk1_4.Checked = False Then
                ''************************************************************************************************
                ''  どのチェックボックスもチェックされていない場合は処理を中止する
                ''************************************************************************************************
                With ModSK5009_Main.gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                Return False
            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' Runs the marking and reports the result in the footer: message pair 157/82 on success and
    ''' 157/21 otherwise. Declining the confirmation also returns False, so it shows the same pair
    ''' as a failure.
    ''' </summary>
    Private Sub sub更新処理()
        ''追加20150316

        If fnc分配更新処理() Then                                                                   ''add 20130327　追加
            ''分配データの更新
            With ModSK5009_Main.gobjCommDB
                If .FncGET_MSG(157, 82) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 & .mstrMsg_2  ''mDel 20130401
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5) ''mAdd 20130401
        Else                                        ''mAdd 20130328
            ''分配データの更新
            With ModSK5009_Main.gobjCommDB
                If .FncGET_MSG(157, 21) = True Then                    ''mOld 20130328  while 22 then 12
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 & .mstrMsg_2  ''mDel 20130401
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5) ''mAdd 20130401
            Exit Sub
        End If                                      ''mAdd 20130328

    End Sub
    ''************************************************************************************************
    ''分配金額の更新　
    ''************************************************************************************************
    Private Function fnc分配更新処理() As Boolean
        ' Asks for confirmation, then marks every fetched source row of gdtbWork as printed through
        ' clsBUNPAI. When gdtbWork has no rows, the loop does nothing and the result stays True.
        Dim intII As Integer
        Dim dROW As DataRow

        ''**********************************************************
        ''変数の定義
        ''**********************************************************
        Dim msgRet As DialogResult         ''//メッセージの戻り値
        ''-----------------------------------------------------------
        ''追加20150316
        Dim strMsg As String = ""   ''メッセージ
        ''追加20150316ここまで
        ''-----------------------------------------------------------

        Dim objBUNPAI As New clsBUNPAI.mclsBUNPAI   ''インスタンス生成   Add 20130209

        ''**********************************************************
        '//更新を実行するかどうか聞く
        ''**********************************************************
        fnc分配更新処理 = True

        '確認 - 実行しますか？　「はい（Y）」　「いいえ（Ｎ）」
        Call gobjCommDB.FncGET_MSG(12, 0)               ''mAdd 20130401　作成根拠不明においドキュメントより追加
        strMsg = gobjCommDB.mstrMsg_1                                                           ''10412
        msgRet = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo)

        If msgRet = System.Windows.Forms.DialogResult.No Then
            Return False
        End If

        ''************************************************************************************************
        ''  共通フッダーへメッセージの表示
        ''************************************************************************************************
        With ModSK5009_Main.gobjCommDB
            ' Message pair 115/38 stays in the footer while the rows are being marked.
            If .FncGET_MSG(115, 38) = True Then                            ''mOld 20130401　作成根拠不明においドキュメントより追加
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        '*****************************************
        '  更新
        '*****************************************
        With objBUNPAI
            ' The update object uses the same connection and the same common object as the rest of
            ' the form.
            .mcnnMate = ModSK5009_Main.gobjCommDB.mcnnMate                          ''コネクション
            .mobjcommDB = gobjCommDB                                                ''共通クラス
            .mudtBUNPAI = ModSK5009_Main.gobjBunpai.mudtBUNPAI
            ' With mintBUNPAI_Max set to 1, each row is sent as a single record. The ReDim inside
            ' the loop gives the object a fresh one-element array for every row, so no values from
            ' the previous row stay in mudtBUNPAI.
            .mintBUNPAI_Max = 1
            ' Each fetched source row triggers one fnc分配_変更 call, keyed by its BFLAG, SDATE and
            ' DENP, so every slip folded into a main line is marked.
            For intII = 0 To gdtbWork.Rows.Count - 1
                dROW = gdtbWork.Rows(intII)

                ''****************************************************
                ''分配処理
                ''****************************************************
                ReDim .mudtBUNPAI(0)                                       ''配列数クリア
                .mintKAISYA = gintIni会社
                .mintBFLAG = dROW.Item("BFLAG")
                .mintSDATE = dROW.Item("SDATE")
                .mintDENP = dROW.Item("DENP")
                .mbln有効(19) = True

                ' Every marked row gets the same print date, the system date captured at load,
                ' together with this terminal and the program ID.
                .mudtBUNPAI(0).mintPRDATE = gintSTART_Date
                ''処理
                .mintTNMTNO = gintIni端末
                .mstrPGMID = gstrPGMID


                ' The result of each change is stored as the function's result. The first False
                ' jumps to the label, so rows after it are not processed, while rows handled
                ' before it are not revisited here.
                fnc分配更新処理 = .fnc分配_変更()                           ''add 20130323

                If fnc分配更新処理 = False Then                             ''add 20130402
                    GoTo error_ROLLBACK
                End If                                                      ''add 20130402
            Next

        End With
        objBUNPAI = Nothing                         ''Add 20130209

        Exit Function                               ''add 20130402
' Both exits release the update object. This one returns False after a failed change.
error_ROLLBACK:                                     ''add 20130402
        objBUNPAI = Nothing                         ''Add 20130209
        Return False                               ''add 20130402

    End Function
    ''' <summary>
    ''' Reuses the common save dialog for the PDF file: a PDF title, the PDF start folder, a name
    ''' ending in ".PDF" and a PDF filter. It returns the dialog status. Status 0 lets the caller go
    ''' on and shows message 29, and 1, 2 and any other value show messages 21, 23 and 20. The PDF
    ''' folder is not remembered afterwards.
    ''' </summary>
    Private Function fncPDFFile_Out() As Integer
        Dim intI As Integer
        ''************************************************************************************************
        ''  タイトルと初期パス　ファイル名の設定 
        ''************************************************************************************************
        ModSK5009_Main.gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        ' The PDF dialog always starts in the configured PDF folder, whatever was chosen the last
        ' time.
        ModSK5009_Main.gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        ModSK5009_Main.gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        ModSK5009_Main.gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        ModSK5009_Main.gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        ''************************************************************************************************
        ''  共通処理クラスのＣＳＶ書出し処理
        ''************************************************************************************************
        ModSK5009_Main.gobjCommDB.pfcCSV_Write_Main()
        ''************************************************************************************************
        ''  取得情報の判断処理
        ''************************************************************************************************
        intI = ModSK5009_Main.gobjCommDB.mintCSV_Write_Status
        If intI = 0 Then
            ''************************************************************************************************
            ''  共通フッダーへメッセージの表示
            ''************************************************************************************************
            With ModSK5009_Main.gobjCommDB
                If .FncGET_MSG(29, 29) = True Then                                ''mOld 20130401　作成根拠不明においドキュメントより追加
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1                        ''mDel 20130401
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf intI = 1 Then

            ''************************************************************************************************
            ''  共通フッダーへメッセージの表示
            ''************************************************************************************************
            With ModSK5009_Main.gobjCommDB
                If .FncGET_MSG(21, 21) = True Then                                ''mOld 20130401　作成根拠不明においドキュメントより追加
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1                        ''mDel 20130401
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf intI = 2 Then
            ''************************************************************************************************
            ''  共通フッダーへメッセージの表示
            ''************************************************************************************************
            With ModSK5009_Main.gobjCommDB
                If .FncGET_MSG(23, 23) = True Then                                ''mOld 20130401　作成根拠不明においドキュメントより追加
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1                        ''mDel 20130401
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        Else
            ''その他のエラー
            ''************************************************************************************************
            ''  共通フッダーへメッセージの表示
            ''************************************************************************************************
            With ModSK5009_Main.gobjCommDB
                If .FncGET_MSG(20, 20) = True Then                                       ''mOld 20130401　作成根拠不明においドキュメントより追加
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1                        ''mDel 20130401
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5) ''mAdd 20130401
        End If
        fncPDFFile_Out = intI

    End Function

    ''' <summary>
    ''' Prepares the data for every output. It copies the check boxes into flags, clears both work
    ''' tables and asks gobjBunpai to fill gdtbWork for the chosen types, stores, date range and
    ''' print status. The rows are then folded into gdtbMain, lines without a positive total are
    ''' dropped, and the rest are counted and sorted. With no lines it shows message 15, returns
    ''' focus to the first input and resets the progress bar.
    ''' </summary>
    Private Sub subプリント実行処理()
        ' The sort order is type, source store, maker, HINBAN, department and JAN. The destination
        ' store is a key column but is not part of this order.
        Dim strSortCol As String = "BFLAG , TENPO , MAKER , HINBAN , BUMON , JAN "
        Dim i, j As Integer
        Dim dtSort As DataTable
        Dim dv As DataView
        Dim drv As DataRowView


        ''************************************************************************************************
        ''  ヘッダーイベント
        ''************************************************************************************************
        With gFrmプリント範囲
            ' The progress bar has four steps. They advance after the message, after the tables
            ' are cleared, after the fetch, and before filtering.
            .CntFP.mcntFPintPbar(0) = 4
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            ''************************************************************************************************
            ''  共通フッダーへメッセージの表示
            ''************************************************************************************************
            With ModSK5009_Main.gobjCommDB
                ' Message 39 stays in the footer while the data is fetched and folded.
                If .FncGET_MSG(39, 39) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            ''************************************************************************************************
            ''チェック変数に設定
            ''************************************************************************************************
            gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked               ''発注
            gblnGrup = gFrmプリント範囲.chk1_2.Checked                    ''仕入
            gblnAllTenpo = gFrmプリント範囲.chk1_3.Checked               ''その他
            gblnBFLAG_H = gFrmプリント範囲.chk1_1.Checked                       ''発注
            gblnBFLAG_S = gFrmプリント範囲.chk1_2.Checked                       ''仕入
            gblnBFLAG_F = gFrmプリント範囲.chk1_3.Checked                       ''ﾌｫﾛｰ    '2015.2.16
            gblnBFLAG_Z = gFrmプリント範囲.chk1_4.Checked                       ''在庫    '2015.2.16
            ''************************************************************************************************
            '  更新
            ''************************************************************************************************
            ' Both work tables are emptied before each fetch. Without this, a second F5/F6/F7/F8
            ' would add its quantities onto the totals of the previous run.
            gdtbMain.Clear()                    ''add 20130328
            gdtbWork.Clear()                    ''add 20130328
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            With gobjBunpai
                .mintKAISYA = gintIni会社
                ' There are four slots, one per type. A ticked box puts its type code in its slot
                ' and an unticked box leaves 0, so ticking only 仕入 and 在庫 gives 0, 2, 0, 4.
                ReDim .mintSK_BFLAG(3)
                If gblnBFLAG_H = True Then
                    .mintSK_BFLAG(0) = 1
                End If
                If gblnBFLAG_S = True Then
                    .mintSK_BFLAG(1) = 2
                End If
                If gblnBFLAG_F = True Then
                    .mintSK_BFLAG(2) = 3
                End If
                If gblnBFLAG_Z = True Then
                    .mintSK_BFLAG(3) = 4
                End If
                i = 0
                ' Each selected store is stored at its index in the store list, and the array
                ' grows to the highest selected index. Unselected positions below that index hold
                ' 0. Selecting positions 1 and 3 with codes 5 and 7 gives 0, 5, 0, 7. With no
                ' store selected the array keeps a single 0.
                j = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
                ReDim .mintSK_TENPO(0)
                For i = 0 To j - 1
                    If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then
                        ReDim Preserve .mintSK_TENPO(i)
                        .mintSK_TENPO(i) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).intCd
                    End If
                Next
                ' The date texts lose their slashes, so a date typed as yyyy/mm/dd is passed on as
                ' yyyymmdd.
                .mintSK_S_SDATE = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
                .mintSK_E_SDATE = Replace(gFrmプリント範囲.txt日付To.Text, "/", "")

                ' The print-status choice maps radio 1 to 0 and radio 2 to 1. With neither
                ' checked, mintSK_PRINT_FLAG keeps its previous value.
                If gintRbnFlag1 = 1 Then
                    .mintSK_PRINT_FLAG = 0
                ElseIf gintRbnFlag1 = 2 Then
                    .mintSK_PRINT_FLAG = 1
                End If

                ' Only a successful fetch is folded. After a failed fetch gdtbMain stays empty and
                ' the count below is 0.
                If .FncSK5009_分配_To_DataTable(gdtbWork) = True Then
                    Call subdtbData_To_dtbMain_Syori()
                End If
            End With

            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)


            Call subﾃﾞｰﾀ抽出処理()
            ' The count is taken after filtering, so it is the number of lines that will be
            ' output. Sorting afterwards does not change it.
            mdecRec_Cnt = gdtbMain.Rows.Count

            ''************************************************************
            ''ソートをかける
            ''************************************************************

            dv = gdtbMain.DefaultView
            dtSort = gdtbMain.Clone
            dv.Sort = strSortCol                            ''ソートの設定
            For Each drv In dv
                dtSort.ImportRow(drv.Row)                   ''行の移し替え
            Next
            ' The old table is cleared only after every row was imported, since the view reads
            ' from it.
            gdtbMain.Clear()                                ''gdtbMainの初期化
            gdtbMain = dtSort                               ''ソート後データの代入
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                ' Focus goes back to the store From box when it is enabled, and otherwise to the
                ' date From box.
                If .txt店舗From.Enabled = True Then
                    .txt店舗From.Focus()
                Else
                    .txt日付From.Focus()
                End If
                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)
                Exit Sub
            End If
        End With
    End Sub
    ''' <summary>
    ''' Keeps only lines whose summed quantity is above zero. A clone receives copies of those rows
    ''' and replaces gdtbMain. A key with quantities 3 and -3 totals 0 and is dropped, but its
    ''' source rows stay in gdtbWork and are still marked after an output.
    ''' </summary>
    Public Sub subﾃﾞｰﾀ抽出処理()
        '****************************************
        '最終出力用テーブル作成　移動数が０の時は出力しない
        Dim intI As Integer
        Dim dtTableOut As DataTable
        Dim dRout As DataRow

        dtTableOut = gdtbMain.Clone()
        For intI = 0 To gdtbMain.Rows.Count - 1
            dRout = gdtbMain.Rows(intI)
            If CDec(dRout.Item("KOSU")) > 0 Then
                dtTableOut.ImportRow(dRout)
            End If
        Next
        gdtbMain.Clear()
        gdtbMain = dtTableOut
    End Sub
    ''************************************************************************************************
    ''
    ''  メイン 新設定
    ''
    ''************************************************************************************************
    Private Sub subMainTable_New_Set()
        ' Builds two SQL condition fragments: store codes on alias A and maker codes on alias B,
        ' both taken from the dialog. It passes them, with two of the type flags, to gobjMaker,
        ' which fills gdtbMain.
        Dim strWhere1 As String = ""
        Dim strWhere2 As String = ""
        Dim intI, intII As Integer
        With gFrmプリント範囲
            ''**********************************************************
            ''  処理条件の設定１
            ''**********************************************************
            If gudt項目Data(C_店舗).mintFlag = 1 Then
                If gintIni処理店舗 = 99999 Then
                    strWhere1 = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗To.Text)
                Else
                    strWhere1 = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗From.Text)
                End If
            Else
                ''範囲以外
                intII = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
                ' A list item, flag 10 or 11, gives an IN list that always starts with 0, so the
                ' text stays valid when nothing is selected. Selecting stores 3 and 12 gives " AND
                ' A.CD IN ( 0 ,3,12 ) ". Any other flag adds no store condition.
                If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then                ''mAdd 20130315
                    strWhere1 = " AND A.CD IN ( 0 "
                    For intI = 0 To intII - 1
                        If .gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                            strWhere1 = strWhere1 & "," & Format(.gFrm店舗選択.mudtTENPO_SET(intI).intCd, "####")
                        End If
                    Next
                    strWhere1 = strWhere1 & " ) "
                End If
            End If
            ''**********************************************************
            ''  処理条件の設定２
            ''**********************************************************
            If gudt項目Data(C_メーカー).mintFlag = 1 Then
                strWhere2 = " AND B.CD BETWEEN  " & CInt(.txtメーカーFrom.Text) & " AND " & CInt(.txtメーカーTo.Text)
            Else
                ''範囲以外
                intII = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
                If gudt項目Data(C_メーカー).mintFlag = 10 Or gudt項目Data(C_メーカー).mintFlag = 11 Then               ''mAdd 20130315
                    strWhere2 = " AND B.CD IN ( 0 "
                    For intI = 0 To intII - 1
                        If .gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True Then
                            strWhere2 = strWhere2 & "," & Format(.gFrmメーカー選択.mudtmaker_SET(intI).intCd, "#########")
                        End If
                    Next
                    strWhere2 = strWhere2 & " ) "
                End If
            End If
            ' gblnItemTenpo and gblnAllTenpo are set in subプリント実行処理, so that method has to have
            ' run for these flags to match the dialog.
            gobjMaker.FncMAKER_DT_Get_Print(gdtbMain, gblnItemTenpo, gblnAllTenpo, strWhere1, strWhere2)
        End With
    End Sub
    '2015/02/06 - 追加 - End ------------------------------------------------------------

    ''***************************************************************************************
    ''  データ定義域
    ''***************************************************************************************
    '*******************
    ''ヘッダー項目
    '*******************
    Public Structure XmlData
        ''' <summary>
        ''' Each field holds one comma-separated definition line and is serialized as an XML element
        ''' named after the field. Renaming a field therefore makes existing files lose that line,
        ''' and the reader then ends the program when it parses it.
        ''' </summary>
        Dim Xml名称 As String            ''Name
        Dim Xmlタイトル As String            ''Title
        Dim Xml店舗 As String            ''店舗
        Dim Xml年月 As String            ''年月
        Dim Xml日付 As String            ''日付
        Dim Xml大分類 As String            ''大分類
        Dim Xml分類 As String            ''分類
        Dim Xml部門 As String            ''品単
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String            ''メーカー
        Dim Xml商品 As String            ''商品
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String              ''add 20150319
        Dim Xmlカラー As String            ''add 20150319
        Dim Xmlサイズ As String            ''add 20150319
        Dim Xml季節 As String              ''add 20150319
        Dim Xml年月日 As String            ''add 20130320
        ''チェックボックス
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        ''ラジオボックス
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        ''帳票ヘッダー
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        ''' <summary>
        ''' The printer entry is a plain value, not a comma line. It is copied to gstrPrinterNm and
        ''' shown in the dialog header when it is not blank.
        ''' </summary>
        Dim Xmlプリンター As String    '2019/9/25
    End Structure

End Class
