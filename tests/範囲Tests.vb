''' <summary>The print-range dialog: conditions, F3 中止, Shift+F1 担当者, F1 終了 and input errors.</summary>
Public Class 範囲Tests

    Private ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>Types into the input box that is open and presses OK.</summary>
    Private Function 入力(ByVal strText As String) As Func(Of Boolean)
        Return Function()
                   ' The input box is the visible modal form that is not the range dialog and has
                   ' a TextBox. The step returns False until Shift+F1 has opened it.
                   Dim frm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not TypeOf f Is Frmプリント範囲 AndAlso f.Controls.OfType(Of TextBox).Any)
                   If frm Is Nothing Then
                       Return False
                   End If
                   frm.Controls.OfType(Of TextBox).First.Text = strText
                   ' OK is found by its caption, so a change of button text would break this step.
                   frm.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub 選んだ店舗と日付が条件に入る()
        subテストデータ()
        Dim lst As New List(Of Object)
        sub起動(店舗選択(0, 2), 日付("2026/12/01", "2026/12/15"),
               操作(Sub(f)
                      lst.Add(f.Text)
                      ' Each store is rendered as "code:selected". Indices 0 and 2 give
                      ' "1:True,2:False,3:True".
                      lst.Add(String.Join(",", f.gFrm店舗選択.mudtTENPO_SET.Select(Function(t) t.intCd & ":" & t.blnTSEL)))
                      lst.Add(f.txt日付From.Text & "-" & f.txt日付To.Text)
                      ' Indices 13 and 17 are the shifted keys: the expected "F1担当者,F5設定" shows
                      ' Shift+F1 and Shift+F5. Each label is the trimmed L_NAME joined to B_NAME.
                      lst.Add(String.Join(",", {1, 3, 5, 6, 7, 8, 13, 17}.Select(Function(i) f.CntFP.mcntFPstrL_NAME(i).Trim & f.CntFP.mcntFPstrB_NAME(i))))
                      ' The expected True means all four checkboxes start checked and the first
                      ' radio button is chosen.
                      lst.Add(f.chk1_1.Checked And f.chk1_2.Checked And f.chk1_3.Checked And f.chk1_4.Checked And f.rbn1_1.Checked)
                      ' Header name 8 holds the staff code, which the 担当者 tests below change from
                      ' 00001.
                      lst.Add(f.CntHP.mcntHP_NAME(1) & "|" & f.CntHP.mcntHP_NAME(4) & "|" & f.CntHP.mcntHP_NAME(8))
                  End Sub), キー(1))
        Assert.Equal(New Object() {"SK5009移動・ﾌｫﾛｰ・配分表印字", "1:True,2:False,3:True", "2026/12/01-2026/12/15",
                                   "F1終了,F3中止,F5表示,F6即印字,F7ＰＤＦ,F8ＣＳＶ,F1担当者,F5設定", True, "本部|1|00001"}, lst.ToArray)
    End Sub

    <Fact>
    Public Sub 終了後は上に開いた画面が外れても範囲画面をレイアウトしない()
        subテストデータ()
        Dim frm As Frmプリント範囲 = Nothing
        ' F6 followed by No leaves the confirmation box owned by the dialog, which the OwnedForms
        ' check below relies on.
        sub起動(店舗選択(0), 操作(Sub(f) frm = f), キー(6), 応答("No"), キー(1))
        ''the confirmation box is owned by the dialog; at exit its finalizer clears its Owner, which laid the dialog
        ''out on the finalizer thread with its fonts already freed (exit code 255)
        Dim intLayout As Integer = 0
        ' Every Layout raised while the owned forms are detached is counted; there must be none.
        AddHandler frm.Layout, Sub() intLayout += 1
        Assert.NotEmpty(frm.OwnedForms)
        For Each frmOwned As Form In frm.OwnedForms
            frmOwned.Owner = Nothing
        Next
        Assert.Empty(frm.OwnedForms)
        Assert.Equal(0, intLayout)
    End Sub

    <Fact>
    Public Sub 処理店舗が全店でなければ自店舗だけを選ぶ()
        subテストデータ()
        ' The substitution pair turns the 処理店舗 setting from 99999 into 0. With that value, only
        ' the own store (code 1) starts selected.
        gstr設定置換 = {"<Xml処理店舗>99999<", "<Xml処理店舗>0<"}
        Dim strStore As String = ""
        sub起動(操作(Sub(f) strStore = String.Join(",", f.gFrm店舗選択.mudtTENPO_SET.Select(Function(t) t.intCd & ":" & t.blnTSEL))), キー(1))
        Assert.Equal("1:True", strStore)
    End Sub

    <Fact>
    Public Sub 中止で開始時の値に戻る()
        subテストデータ()
        Dim lst As New List(Of Object)
        ' The date, store, checkbox and radio values are all changed before F3, so the read-back
        ' shows each one returned to its start value.
        sub起動(店舗選択(1), 日付("2026/12/01", "2026/12/15"), 操作(Sub(f) f.chk1_2.Checked = False),
               操作(Sub(f) f.rbn1_2.Checked = True), キー(3),
               操作(Sub(f)
                      lst.Add(f.txt日付From.Text & "-" & f.txt日付To.Text)
                      lst.Add(f.gFrm店舗選択.mudtTENPO_SET.Any(Function(t) t.blnTSEL))
                      lst.Add(f.chk1_2.Checked And f.rbn1_1.Checked)
                      lst.Add(f.mblnChk_Cancel)
                  End Sub), キー(1))
        ' Start values: the full date range 0000/00/00-9999/99/99, no store selected, chk1_2
        ' checked, rbn1_1 chosen, and mblnChk_Cancel False.
        Assert.Equal(New Object() {"0000/00/00-9999/99/99", False, True, False}, lst.ToArray)
    End Sub

    <Fact>
    Public Sub 担当者を変えるとヘッダーに出て終了で設定ファイルに書く()
        subテストデータ()
        Dim strHead As String = ""
        ' Key 13 (Shift+F1) opens the input box, and "7" is shown zero-padded as 00007. The
        ' settings file is checked after F1 exits.
        sub起動(キー(13), 入力("7"), 操作(Sub(f) strHead = f.CntHP.mcntHP_NAME(8)), キー(1))
        Assert.Equal("00007", strHead)
        Assert.Contains("<Xml担当者>00007</Xml担当者>", File.ReadAllText(fnc共通設定File(), Shift_JIS))
    End Sub

    <Fact>
    Public Sub 登録のない担当者は断る()
        subテストデータ()
        Dim lst As New List(Of String)
        ' An unregistered code 99 leaves the header at 00001, sets the message, and leaves the
        ' settings file unchanged.
        sub起動(キー(13), 入力("99"), 操作(Sub(f) lst.AddRange({f.CntHP.mcntHP_NAME(8), f.CntFP.mcntFPstrMsg})), キー(1))
        Assert.Equal({"00001", "担当者コード 99 は登録されていません。"}, lst.ToArray)
        Assert.Contains("<Xml担当者>00001</Xml担当者>", File.ReadAllText(fnc共通設定File(), Shift_JIS))
    End Sub

    <Fact>
    Public Sub 日付の誤りは17で出力を止め直すと消える()
        subテストデータ()
        Dim lst As New List(Of Object)
        ' A reusable step that records the error flag and the message each time it runs.
        Dim 記録 As Func(Of Boolean) = 操作(Sub(f) lst.AddRange({f.mblnERR_On, f.CntFP.mcntFPstrMsg}))
        ' Three stages: a reversed range with F5, a bad month "1x" with F8, then a valid range. In
        ' the last stage, moving focus from To to From must clear both the flag and the message.
        sub起動(店舗選択(0), 日付("2026/12/31", "2026/12/01"), キー(5), 記録,
               日付("2026/1x/01", "2026/12/31"), キー(8), 記録,
               日付("2026/12/01", "2026/12/31"), 操作(Sub(f) f.txt日付To.Focus()), 操作(Sub(f) f.txt日付From.Focus()), 記録, キー(1))
        Assert.Equal(New Object() {True, "入力に誤りがあります。確認してください。", True, "入力に誤りがあります。確認してください。", False, ""},
                     lst.ToArray)
    End Sub

End Class
