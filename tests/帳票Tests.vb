''' <summary>F5 表示, F6 即印字 and F7 ＰＤＦ through RptSK5009_Out.</summary>
Public Class 帳票Tests

    ''' <summary>
    ''' Fixed PDF path in the temp folder for the F7 test, which deletes it before and after the run
    ''' so a leftover file from an earlier run cannot satisfy the pdftotext check.
    ''' </summary>
    Private ReadOnly mstrPDF As String = Path.Combine(Path.GetTempPath(), "SK5009_test.PDF")

    ''' <summary>Waits for the report window to show its pages, keeps their text and closes it (Escape).</summary>
    Private Function 表示(ByVal lst As List(Of String)) As Func(Of Boolean)
        ' The step returns False until the report window is open and its viewer holds a document,
        ' so it reports "not ready" rather than reading an empty preview.
        Return Function()
                   Dim frm As mFrmRptPrint = Application.OpenForms.OfType(Of mFrmRptPrint).FirstOrDefault
                   If frm Is Nothing OrElse frm.mViewer.Document Is Nothing Then
                       Return False
                   End If
                   ' The viewer text is copied into the caller's list before Close, so the
                   ' assertions can still use it after the window is gone.
                   lst.Add(frm.mViewer.Text)
                   frm.Close()
                   Return True
               End Function
    End Function

    Private Sub sub明細確認(ByVal strText As String)
        ' [\s\S]* crosses line breaks, which '.' would not, and \s+ accepts whatever column
        ' spacing the layout gives, so only the order of sections, store heading and row fields is
        ' checked.
        Assert.Matches("発注配分ﾘｽﾄ[\s\S]*店舗\s+1\s+本店[\s\S]*120\s+SH-100\s+シャツ\s+半袖シャツ\s+ホワイト\s+Ｍ\s+1,502\s+港店", strText)
        Assert.Matches("仕入配分ﾘｽﾄ[\s\S]*店舗\s+2\s+駅前店[\s\S]*130\s+PT-200\s+パンツ\s+チノパン\s+ホワイト\s+Ｍ\s+4\s+本店", strText)
        ' No row of item ZR-000 from the test data may appear in any output.
        Assert.DoesNotContain("ZR-000", strText)
    End Sub

    <Fact>
    Public Sub 表示は種類と店舗ごとに明細を見せる()
        subテストデータ()
        Dim lst As New List(Of String)
        ' Steps run in order: select store indices 0-2, set the date range, press F5, capture and
        ' close the preview, answer No to the following question, then press F1.
        sub起動(店舗選択(0, 1, 2), 日付("2026/12/01", "2026/12/31"), キー(5), 表示(lst), 応答("No"), キー(1))
        sub明細確認(lst(0))
        ' Showing the report must leave prdate at 0 on every bunpai row; only a real print may
        ' stamp it.
        Assert.Equal(0L, CLng(fncSQL("SELECT count(*) FROM bunpai WHERE prdate <> 0")))
    End Sub

    <Fact>
    Public Sub 見出しに条件と帳票ヘッダーAの項目名を出す()
        subテストデータ()
        ' Every row is stamped as printed, so the rows are still listed when rbn1_2 (印字済み) is
        ' chosen below.
        subSQL("UPDATE bunpai SET prdate = 20261201")
        Dim lst As New List(Of String)
        sub起動(店舗選択(1), 日付("2026/12/01", "2026/12/31"), 操作(Sub(f) f.rbn1_2.Checked = True), キー(5), 表示(lst), 応答("No"), キー(1))
        Assert.Matches("店舗コード:\s+自由選択", lst(0))
        Assert.Matches("基準日付:\s+2026/12/01\s+～\s+2026/12/31", lst(0))
        Assert.Matches("印字指定\s+印字済み", lst(0))
        Assert.Matches("ﾌﾞﾗﾝﾄﾞ\s+品番\s+ｱｲﾃﾑ\s+ﾃﾞｨﾃｰﾙ\s+COL\s+SIZ\s+数量\s+移動先店舗\s+ﾁｪｯｸ", lst(0))
        Assert.Matches("SK5009[\s\S]*Ver\.1\.00[\s\S]*印字日時 : \d{4}年", lst(0))
        ' Only store index 1 (code 2, 駅前店) is selected. The 発注配分ﾘｽﾄ part before 仕入配分ﾘｽﾄ must
        ' therefore not name 本店.
        Assert.DoesNotContain("本店", lst(0).Substring(0, lst(0).IndexOf("仕入配分ﾘｽﾄ")))
    End Sub

    <Fact>
    Public Sub 即印字は印字ジョブをプリンターへ送る()
        subテストデータ()
        Dim strDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(strDir)
        ' The folder's files are listed before printing, so the new print job is the only file in
        ' the set difference afterwards.
        Dim lstOld As String() = Directory.GetFiles(strDir)
        sub起動(店舗選択(0, 1, 2), 日付("2026/12/01", "2026/12/31"), キー(6), 応答("No"), キー(1))
        Dim strJob As String = Nothing
        ' Polls 60 times at 500 ms, about 30 seconds, for the job file to appear.
        For i As Integer = 1 To 60
            strJob = Directory.GetFiles(strDir).Except(lstOld).FirstOrDefault
            If strJob IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(strJob)
        ' The extra second lets the job file finish writing before pdftotext reads it.
        Threading.Thread.Sleep(1000)
        ' -layout keeps the columns in place, so the \s+ patterns match; the final "-" sends the
        ' text to standard output.
        sub明細確認(fncコマンド("pdftotext", "-layout """ & strJob & """ -"))
    End Sub

    <Fact>
    Public Sub ＰＤＦは選んだファイルへ書き取消は23で書かない()
        subテストデータ()
        File.Delete(mstrPDF)
        Dim strMsg As String = ""
        ' The first F7 saves to mstrPDF. The second F7 cancels the save dialog (Nothing), and the
        ' message it leaves is captured before F1.
        sub起動(店舗選択(0, 1, 2), 日付("2026/12/01", "2026/12/31"), キー(7), 保存(mstrPDF), 応答("No"),
               キー(7), 保存(Nothing), 操作(Sub(f) strMsg = f.CntFP.mcntFPstrMsg), キー(1))
        sub明細確認(fncコマンド("pdftotext", "-layout " & mstrPDF & " -"))
        Assert.Equal("ＰＤＦ出力を中止しました。", strMsg)
        File.Delete(mstrPDF)
    End Sub

End Class
