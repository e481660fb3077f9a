''' <summary>F8 ＣＳＶ: fetch and total, the CSV lines, the printed mark and its filters, and the error paths.</summary>
Public Class 分配Tests

    Private ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Every test deletes this file before its run, so a CSV left by an earlier test cannot satisfy
    ''' the checks that read it or test that it exists.
    ''' </summary>
    Private ReadOnly mstrCSV As String = Path.Combine(Path.GetTempPath(), "SK5009_test.csv")

    Private Function fnc件数(ByVal strWhere As String) As Long
        Return CLng(fncSQL("SELECT count(*) FROM bunpai WHERE " & strWhere))
    End Function

    <Fact>
    Public Sub ＣＳＶは合計行を種類と店舗の順に書き数量０の行を書かない()
        subテストデータ()
        File.Delete(mstrCSV)
        ' Places 0, 1 and 2 pick all three stores. No declines the marking that Yes performs in
        ' the next test.
        sub起動(店舗選択(0, 1, 2), 日付("2026/12/01", "2026/12/31"), キー(8), 保存(mstrCSV), 応答("No"), キー(1))
        ' Store 1's two 1001 rows fold into one line (2 + 1500 = 1502), and the ZR-000 row with
        ' kosu 0 is left out.
        Assert.Equal({"移動・ﾌｫﾛｰ・配分表印字(SK5009)",
                      "分配,店舗,店舗名称,ﾌﾞﾗﾝﾄﾞ,品番,ｱｲﾃﾑ,ﾃﾞｨﾃｰﾙ,COL,SIZ,数量,移動先店舗,ﾁｪｯｸ",
                      "発注,1,本店,120,SH-100,シャツ,半袖シャツ,ホワイト,Ｍ,1502,港店,",
                      "仕入,2,駅前店,130,PT-200,パンツ,チノパン,ホワイト,Ｍ,4,本店,"},
                     File.ReadAllLines(mstrCSV, Shift_JIS))
        ' Saving also records the CSV's folder in the shared settings file.
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & Path.GetDirectoryName(mstrCSV) & "</XmlCSV_WRITE_PATHLast>", File.ReadAllText(fnc共通設定File(), Shift_JIS))
    End Sub

    <Fact>
    Public Sub はいで印字済みになり印字無しでは出ず印字済みで出る()
        subテストデータ()
        subSQL("INSERT INTO bunpai (kaisya, bflag, sdate, denp, tenpo, hinban, jan, sizeno, colono, outtenpo, kosu) VALUES" &
               " (1, 1, 20261211, 1003, 1, 'SH-100', 4900000000011, 3, 5, 3, 1)")   ''another slip, folded into the same line
        Dim strMsg As New List(Of String)
        Dim 足跡 As Func(Of Boolean) = 操作(Sub(f) strMsg.Add(f.CntFP.mcntFPstrMsg))
        File.Delete(mstrCSV)
        ' The first F8 marks store 1's rows through Yes. The second F8, under the default filter,
        ' finds nothing. With rbn1_2 ticked, the marked rows come out again.
        sub起動(店舗選択(0), 日付("2026/12/01", "2026/12/31"), キー(8), 保存(mstrCSV), 応答("Yes"), 足跡,
               キー(8), 応答("OK"),
               操作(Sub(f) f.rbn1_2.Checked = True), キー(8), 保存(mstrCSV.Replace(".csv", "2.csv")), 応答("No"), 足跡, キー(1))
        Assert.Equal("分配データ：更新しました。", strMsg(0))
        ' This is index 1 because entry 0 is the Yes/No box of the first F8.
        Assert.Contains("該当するデータがありません。", gstrメッセージ(1))
        ' The file holds the title, the header and the single line into which all three store 1
        ' rows fold.
        Assert.Equal(3, File.ReadAllLines(mstrCSV.Replace(".csv", "2.csv"), Shift_JIS).Length)
        Assert.Equal("分配データ：処理を行いませんでした。", strMsg(1))
        Assert.Equal(3, fnc件数("prdate = " & Format(Now, "yyyyMMdd") & " AND tnmtno = 1 AND pgmid = 'SK5009'"))
        ' Store 2's PT-200 and ZR-000 rows keep prdate 0.
        Assert.Equal(2, fnc件数("prdate = 0 AND tenpo = 2"))            ''store 2 was not chosen
        File.Delete(mstrCSV.Replace(".csv", "2.csv"))
    End Sub

    <Fact>
    Public Sub 種類なしは17取消は22で何も書かない()
        subテストデータ()
        Dim strMsg As New List(Of String)
        File.Delete(mstrCSV)
        sub起動(店舗選択(0, 1), 操作(Sub(f) f.chk1_1.Checked = False), 操作(Sub(f) f.chk1_2.Checked = False),
               操作(Sub(f) f.chk1_3.Checked = False), 操作(Sub(f) f.chk1_4.Checked = False), キー(8),
               操作(Sub(f) strMsg.Add(f.CntFP.mcntFPstrMsg)), 操作(Sub(f) f.chk1_2.Checked = True),
               キー(8), 保存(Nothing), 操作(Sub(f) strMsg.Add(f.CntFP.mcntFPstrMsg)), 応答("No"), キー(1))
        ' The first F8, with every kind unticked, is refused. The second is cancelled at the save
        ' dialog.
        Assert.Equal({"入力に誤りがあります。確認してください。", "ＣＳＶ書出しを中止しました。"}, strMsg.ToArray)
        Assert.False(File.Exists(mstrCSV))
        Assert.Equal(0, fnc件数("prdate <> 0"))
    End Sub

End Class
