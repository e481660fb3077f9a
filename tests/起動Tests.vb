''' <summary>The start (Load): settings, definition file, system row, messages, name functions, product lookup.</summary>
Public Class 起動Tests

    Private ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    <Fact>
    Public Sub 画面定義ファイルを既定値で書き次の起動で読み戻す()
        subテストデータ()
        ' With the file gone, the start writes the default definition, which the asserts below
        ' read back.
        File.Delete(fnc画面定義File())
        sub起動(キー(1))
        Dim strXml As String = File.ReadAllText(fnc画面定義File(), Shift_JIS)
        Assert.Contains("移動・ﾌｫﾛｰ・配分表印字", strXml)
        ' Two names are changed in the file, so the values read on the next start show it came
        ' from the file and not from the defaults.
        File.WriteAllText(fnc画面定義File(), strXml.Replace("印字無し", "未印字").Replace("ﾌﾞﾗﾝﾄﾞ,品番", "BRAND,品番"), Shift_JIS)

        sub起動(キー(1))
        Assert.Equal(10, gudt項目Data(1).mintFlag)                              ''店舗：選択
        Assert.Equal(1, gudt項目Data(3).mintFlag)                               ''日付：範囲
        Assert.Equal(99999999, gudt項目Data(3).mlngInitTo)
        Assert.Equal("zzzzzzzzzzzzzzz", gudt項目Data(16).mstrInitTo)
        Assert.Equal("ﾌｫﾛｰ", gudtチェックボックス項目Data(1).mstrchkNm3)
        Assert.False(gudtチェックボックス項目Data(1).mblnchkNm5Flag)
        Assert.Equal("未印字", gudtラジオボックス項目Data(1).mstrchkNm1)
        Assert.Equal("BRAND", gudt帳票ヘッダー項目Data(1).mstrHeaderNm1)
        Assert.Equal("部門名称", gudt帳票ヘッダー項目Data(3).mstrHeaderNm2)
        ' 期首 4 and 締日 20 come from the system row of the test data.
        Assert.Equal(4, gint期首)
        Assert.Equal(20, gint締日)
        ' The start date is today as a yyyyMMdd integer, e.g. 20261201.
        Assert.Equal(CInt(Format(Now, "yyyyMMdd")), gintSTART_Date)
        File.Delete(fnc画面定義File())
    End Sub

    <Fact>
    Public Sub 項目の足りない画面定義は90を表示して終了する()
        subテストデータ()
        File.Delete(fnc画面定義File())
        sub起動(キー(1))
        Dim strXml As String = File.ReadAllText(fnc画面定義File(), Shift_JIS)
        ' The test path is removed; the broken copy goes under INI beside the built exe instead.
        File.Delete(fnc画面定義File())
        ''the message ends the program (End): run the built exe as its own process, as a user starts it
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim strFile As String = Path.Combine(strDir, "INI", "SK5009_移動・ﾌｫﾛｰ・配分表印字.xml")
        ' Cutting the 基準日付 line after its label leaves that item short of fields.
        File.WriteAllText(strFile, strXml.Replace("Dummy,基準日付*:     ,0001,", "Dummy,基準日付*:"), Shift_JIS)
        Dim psi As New ProcessStartInfo("mono", "SK5009.exe") With {.WorkingDirectory = strDir, .UseShellExecute = False}
        ' MONO_IOMAP=all makes Mono resolve paths without regard to case and slash direction.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using prc As Process = Process.Start(psi)
            Try
                Dim strWindow As String = ""
                ' Polls up to 60 times at 500 ms for a window titled exactly SK5009.
                For i As Integer = 1 To 60
                    strWindow = fncコマンド("xdotool", "search --name ^SK5009$")
                    If strWindow <> "" Then Exit For
                    Threading.Thread.Sleep(500)
                Next
                Assert.NotEqual("", strWindow)                                ''the message box, no dialog
                ' No window containing 移動 may exist, so the range dialog was never shown.
                Assert.Equal("", fncコマンド("xdotool", "search --name 移動"))
                Assert.False(prc.HasExited)
                ' xdotool may list several window ids, one per line; Return is sent to the first.
                fncコマンド("xdotool", "key --window " & strWindow.Split(CChar(vbLf))(0) & " Return")
                ' Confirming the message must end the process within 20 seconds.
                Assert.True(prc.WaitForExit(20000))
            Finally
                ' Whatever the outcome, the process is killed if still running and the INI file is
                ' removed.
                If Not prc.HasExited Then prc.Kill()
                File.Delete(strFile)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub メッセージと名称と商品を読む()
        subテストデータ()
        Dim lst As New List(Of Object)
        sub起動(操作(Sub(f)
                       lst.Add(gobjCommDB.FncGET_MSG(157, 82))
                       lst.Add(gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2)
                       ' Message 9999 is not found, so the call returns False.
                       lst.Add(gobjCommDB.FncGET_MSG(9999, 82))
                       lst.Add(gFnc店舗名称取得(2))
                       ' An unknown store (99) yields an empty name, as does category 8 code 6
                       ' below.
                       lst.Add(gFnc店舗名称取得(99))
                       lst.Add(gFnc部門名称取得(20))
                       lst.Add(gFncその他名称取得(6, 3))
                       lst.Add(gFncその他名称取得(8, 5))
                       lst.Add(gFncその他名称取得(8, 6))
                       lst.Add(gFnc商品名称取得(1, 4900000000011))
                       gobjSyohn.sub商品_Clear_All()
                       ' The product is looked up by company, store and code. The result holds
                       ' maker 130 and bumon 20, encoded as 130*100+20 = 13020.
                       gobjSyohn.mudtSYOHN(0).mintKAISYA = 1
                       gobjSyohn.mudtSYOHN(0).mintTENPO = 2
                       gobjSyohn.mudtSYOHN(0).mlngCD = 4900000000028
                       lst.Add(gobjSyohn.fnc商品_get())
                       lst.Add(gobjSyohn.mudtSYOHN(0).mintMAKER * 100 + gobjSyohn.mudtSYOHN(0).mintBUMON)
                       gobjSyohn.mudtSYOHN(0).mintTENPO = 1
                       ' The same code under store 1 is not found, so the call returns False.
                       lst.Add(gobjSyohn.fnc商品_get())
                   End Sub), キー(1))
        Assert.Equal(New Object() {True, "分配データ：更新しました。", False, "駅前店", "", "パンツ", "Ｍ", "ホワイト", "",
                                   "半袖シャツ", True, 13020, False}, lst.ToArray)
    End Sub

End Class
