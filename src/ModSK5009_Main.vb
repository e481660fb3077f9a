''' <summary>
''' Main: 共通変数・共通オブジェクト・名称取得関数。プログラムの開始点（Sub Main）。
''' </summary>
Public Module ModSK5009_Main

    ''****************************************
    ''  共通クラス・マスタクラス
    ''****************************************
    Public gobjCommDB As clsCOMMDB.mclsCOMMDB
    ''' <summary>
    ''' These master objects are created once in subオブジェクト生成 and shared by every form; Frm店舗選択 uses
    ''' gobjTenpo and Frmプリント範囲 uses gobjTanto for the 担当者 check.
    ''' </summary>
    Public gobjTenpo As clsTENPO.mclsTENPO
    Public gobjDbnri As clsDBNRI.mclsDBNRI
    Public gobjBunri As clsBUNRI.mclsBUNRI
    Public gobjBumon As clsBUMON.mclsBUMON
    Public gobjTanto As clsTANTO.mclsTANTO
    Public gobjSiire As clsSIIRE.mclsSIIRE
    Public gobjMaker As clsMAKER.mclsMAKER
    Public gobjSyohn As clsSYOHN.mclsSYOHN
    Public gobjKmf As clsKMF.mclsKMF
    Public gobjClass As clsCLASS.mclsCLASS
    Public gobjSname As clsSNAME.mclsSNAME
    Public gobjBunpai As clsBUNPAI.mclsBUNPAI
    Public gobjRegmf As clsREGMF.mclsREGMF
    Public gobjSystm As clsSYSTM.mclsSYSTM
    ''' <summary>
    ''' A single connection object created in subオブジェクト生成; the forms have their own fields of the
    ''' same type.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection
    ''フォーム
    Public gFrmプリント範囲 As Frmプリント範囲
    ''' <summary>
    ''' The forms are created before Application.Run, and each is reused as one instance for the
    ''' whole run.
    ''' </summary>
    Public gFrmMs_Get As FrmMs_Get
    Public gFrm集計明細 As Frm集計明細
    Public gcntFP As CntFP

    ''****************************************
    ''  イニシャル情報
    ''****************************************
    Public gintIni会社 As Integer
    ''' <summary>
    ''' Unless gintIni処理店舗 is 99999, Frm店舗選択 offers only this store.
    ''' </summary>
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String = ""
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String = ""
    ''' <summary>
    ''' Frmプリント範囲 copies this at its Load; a 担当者 change there does not flow back here.
    ''' </summary>
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String = ""
    Public gstrIniCSV_READ_PATH As String = ""
    Public gstrIniCSV_READ_PATHLast As String = ""
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String = ""
    Public gstrIniCSV_WRITE_PATHLast As String = ""
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String = ""
    Public gstrIniPDF_PATH As String = ""
    Public gstrIniLOG_PATH As String = ""
    Public gstrIniLOG As String = ""
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer                   ''99999 = 全店舗
    Public gstrIniプリンター As String = ""
    Public gintIni週開始曜日 As Integer

    ''****************************************
    ''  その他
    ''****************************************
    Public gstrAPL_PATH As String = ""
    ''' <summary>
    ''' Used as the title prefix of the settings dialog.
    ''' </summary>
    Public gstrPGMID As String = "SK5009"
    Public gstrVER As String = "Ver.1.00"
    Public gHeaderTitle As String = ""
    ''' <summary>
    ''' The settings dialog preselects this name and replaces it after saving the file.
    ''' </summary>
    Public gstrPrinterNm As String = ""
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintPrintType As Integer                     ''1:表示 2:即印字 3:ＰＤＦ
    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer
    Public gblnItemTenpo As Boolean
    Public gblnGrup As Boolean
    Public gblnAllTenpo As Boolean
    Public gblnBFLAG_H As Boolean
    Public gblnBFLAG_S As Boolean
    Public gblnBFLAG_F As Boolean
    Public gblnBFLAG_Z As Boolean
    ''Ｆキー色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black
    ''作業用データテーブル
    Public gdtbMain As DataTable
    Public gdtbWork As DataTable
    ''' <summary>
    ''' gFncその他名称取得 calls Rows.Find with two values, so this table needs a two-column primary key in
    ''' (main, sub) order before any lookup.
    ''' </summary>
    Public gdtbSname As DataTable
    Public gItemData As udtItemData

    ''****************************************
    ''  定義域
    ''****************************************
    Public gudtCommandData(5) As udtCommandData
    ''' <summary>
    ''' Index 0 is left unused; Frmプリント範囲 reads items 1-20, where 1 is the store item and 16 is 品番.
    ''' </summary>
    Public gudt項目Data(20) As udt項目Data
    ''' <summary>
    ''' Groups 1 and 2 are used, one group box each for checks and radios.
    ''' </summary>
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    Public gudtラジオボックス項目Data(2) As udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    Public Structure udtCommandData
        Dim mstrCommand As String
    End Structure

    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer         ''0:非表示 1:範囲 10,11:選択
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        ''' <summary>
        ''' With 2 the values are shown with slashes, and slashes are stripped again before input is
        ''' checked.
        ''' </summary>
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        ''' <summary>
        ''' With 1 the To box is shown and From must not exceed To.
        ''' </summary>
        Dim mintToTxtFlag As Integer
        ''' <summary>
        ''' These are both the start values and the allowed input range; an upper value above 999999
        ''' selects the 8-digit display pattern.
        ''' </summary>
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        ''' <summary>
        ''' The string start values are used only for item 16.
        ''' </summary>
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        ''' <summary>
        ''' Sets the floor for both the box width and its MaxLength.
        ''' </summary>
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    ''' <summary>チェックボックス・ラジオボックスのグループ定義（同じ形式）</summary>
    Public Structure udtボックス項目Data
        ''' <summary>
        ''' Only 1 makes Frmプリント範囲 build the group.
        ''' </summary>
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        ''' <summary>
        ''' Fields follow the pattern mblnchkNm{n}Flag/_X/_Y/name/_Chk; Frmプリント範囲 finds them by
        ''' building these names as strings, so the names must keep this pattern.
        ''' </summary>
        Dim mblnchkNm1Flag As Boolean
        Dim mintchkNm1_X As Integer
        Dim mintchkNm1_Y As Integer
        Dim mstrchkNm1 As String
        ''' <summary>
        ''' Rewritten on each check change and read back from the Load snapshot on 中止.
        ''' </summary>
        Dim mblnchkNm1_Chk As Boolean
        Dim mblnchkNm2Flag As Boolean
        Dim mintchkNm2_X As Integer
        Dim mintchkNm2_Y As Integer
        Dim mstrchkNm2 As String
        Dim mblnchkNm2_Chk As Boolean
        Dim mblnchkNm3Flag As Boolean
        Dim mintchkNm3_X As Integer
        Dim mintchkNm3_Y As Integer
        Dim mstrchkNm3 As String
        Dim mblnchkNm3_Chk As Boolean
        Dim mblnchkNm4Flag As Boolean
        Dim mintchkNm4_X As Integer
        Dim mintchkNm4_Y As Integer
        Dim mstrchkNm4 As String
        Dim mblnchkNm4_Chk As Boolean
        Dim mblnchkNm5Flag As Boolean
        Dim mintchkNm5_X As Integer
        Dim mintchkNm5_Y As Integer
        Dim mstrchkNm5 As String
        Dim mblnchkNm5_Chk As Boolean
        Dim mblnchkNm6Flag As Boolean
        Dim mintchkNm6_X As Integer
        Dim mintchkNm6_Y As Integer
        Dim mstrchkNm6 As String
        Dim mblnchkNm6_Chk As Boolean
    End Structure

    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Dim mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Dim mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Dim mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Dim mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Dim mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    Public Structure udtItemData
        Dim intBFLAG As Integer
        Dim intTENPO As Integer
        Dim strHinban As String
        Dim lngJan As Long
        Dim intMaker As Integer
        Dim intBumon As Integer
        Dim intSizeno As Integer
        Dim intColono As Integer
        Dim intOuttenpo As Integer
        Dim decKosu As Decimal
        Dim intDenp As Integer
        Dim intSdate As Integer
    End Structure

    ''' <summary>
    ''' プログラム開始：共通オブジェクトを生成してから起動フォームを開く。
    ''' </summary>
    Public Sub Main()
        ' Visual styles must be enabled before any form is created.
        Application.EnableVisualStyles()
        ' Every shared object and form must exist before mFrmSK5009 is constructed and loaded.
        Call subオブジェクト生成()
        ' Run returns when that form closes, which ends the program.
        Application.Run(New mFrmSK5009)
    End Sub

    ''' <summary>
    ''' mFrmSK5009_Load が結び付けるオブジェクトを生成する（接続は閉じたまま）。
    ''' </summary>
    Public Sub subオブジェクト生成()
        gobjCommDB = New clsCOMMDB.mclsCOMMDB
        gobjTenpo = New clsTENPO.mclsTENPO
        gobjDbnri = New clsDBNRI.mclsDBNRI
        gobjBunri = New clsBUNRI.mclsBUNRI
        gobjBumon = New clsBUMON.mclsBUMON
        gobjTanto = New clsTANTO.mclsTANTO
        gobjSiire = New clsSIIRE.mclsSIIRE
        gobjMaker = New clsMAKER.mclsMAKER
        gobjSyohn = New clsSYOHN.mclsSYOHN
        gobjKmf = New clsKMF.mclsKMF
        gobjClass = New clsCLASS.mclsCLASS
        gobjSname = New clsSNAME.mclsSNAME
        gobjBunpai = New clsBUNPAI.mclsBUNPAI
        gobjRegmf = New clsREGMF.mclsREGMF
        gobjSystm = New clsSYSTM.mclsSYSTM
        ' Created without a connection string; its settings are applied later by the code that
        ' opens it.
        mcnnMate = New NpgsqlConnection
        ' Building this form runs its constructor, which creates the header, the footer and both
        ' selection forms; its Load runs only when it is first shown.
        gFrmプリント範囲 = New Frmプリント範囲
        gFrmMs_Get = New FrmMs_Get
        gFrm集計明細 = New Frm集計明細
        gdtbMain = New DataTable
        gdtbWork = New DataTable
        gdtbSname = New DataTable
    End Sub

    ''************************************************************************************************
    ''  名称取得
    ''************************************************************************************************
    Public Function gFnc店舗名称取得(ByVal intTenpo As Integer) As String
        ' The company comes from gintIni会社, so it must be set before any name lookup.
        Return gobjTenpo.fnc店舗名称_get(gintIni会社, intTenpo)
    End Function

    Public Function gFnc部門名称取得(ByVal intBumon As Integer) As String
        Return gobjBumon.fnc部門名称_get(gintIni会社, intBumon)
    End Function

    Public Function gFnc商品名称取得(ByVal intTenpo As Integer, ByVal lngJan As Long) As String
        With gobjSyohn
            ' The lookup object is cleared, slot 0 is filled with company, store and code, and on
            ' success fnc商品_get leaves the name in that slot.
            .sub商品_Clear_All()
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = intTenpo
            .mudtSYOHN(0).mlngCD = lngJan
            ' When the item is not found, an empty string is returned.
            If .fnc商品_get() = True Then
                Return .mudtSYOHN(0).mstrNAME
            End If
        End With
        Return ""
    End Function

    ''' <summary>SNAME（gdtbSname）から MAIN・SUB の名称を返す。6:サイズ 8:カラー</summary>
    Public Function gFncその他名称取得(ByVal intMain As Integer, ByVal lngSub As Long) As String
        ' Example: intMain 6 and lngSub 12 find the row whose key pair is (6, 12); no match
        ' returns an empty string.
        Dim dROW As DataRow = gdtbSname.Rows.Find(New Object() {intMain, lngSub})
        If dROW Is Nothing Then
            Return ""
        End If
        Return dROW("NM").ToString
    End Function

End Module
