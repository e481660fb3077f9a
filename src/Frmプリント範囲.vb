''' <summary>
''' プリント範囲：mFrmSK5009 が Shown で定義域を渡して ShowDialog する条件入力画面。
''' 画面は Load で定義域（gudt項目Data・チェック・ラジオ）から組み立てる。
''' Ｆキー（F1-F12:1-12 Shift+F1-F12:13-24）とフッターのクリックは、Fkey が有効なら
''' Frmプリント範囲_Out(キー) を上げる。3 中止と 13 担当者はこの画面で処理する。
''' </summary>
Public Class Frmプリント範囲
    Inherits Form

    ''****************************************
    ''  イベント（mFrmSK5009 が受ける）
    ''****************************************
    Public Event Frmプリント範囲_ShownGo()
    ''' <summary>
    ''' Carries the key number (1-24) of an enabled key other than 3 and 13, which this form handles
    ''' itself.
    ''' </summary>
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    ''' <summary>
    ''' The number is the text box Tag, where item i sends 2i-1 for From and 2i for To.
    ''' </summary>
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
    ''' <summary>
    ''' Radio and check events carry the box number 1-6 within its group.
    ''' </summary>
    Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)
    ''' <summary>
    ''' Raised only by sub中止, after every condition has been reset to its start value.
    ''' </summary>
    Public Event Frmプリント範囲_Disp_New_Go()

    ''****************************************
    ''  受け渡し域
    ''****************************************
    Public mstr画面定義_File As String
    ''' <summary>
    ''' Load reads gudt項目Data(1..20) and indexes 1 and 2 of both box arrays, so the owner must
    ''' assign them before the form is first shown.
    ''' </summary>
    Public gudtCommandData() As ModSK5009_Main.udtCommandData
    Public gudtチェックボックス項目Data() As udtボックス項目Data
    Public gudtラジオボックス項目Data() As udtボックス項目Data
    Public gudt項目Data() As udt項目Data
    Public mcnnMate As NpgsqlConnection
    Public gobjCommDB As clsCOMMDB.mclsCOMMDB
    ''' <summary>
    ''' Copied from the module in Load; fnc担当者変更 changes only this copy.
    ''' </summary>
    Public glngIni担当者 As Long
    ''' <summary>
    ''' True only while the Disp_New_Go event runs inside sub中止, so focus moves caused by the
    ''' redisplay skip the input check.
    ''' </summary>
    Public mblnChk_Cancel As Boolean            ''中止によるフォーカス移動
    ''' <summary>
    ''' Tells fnc入力チェック that the error message is on screen, so it clears the message only when the
    ''' errors are gone.
    ''' </summary>
    Public mblnERR_On As Boolean                ''入力エラーあり
    ''' <summary>
    ''' Index is the key number 1-24; the keyboard path reads it directly, while footer clicks go
    ''' through CntFP's own copy, which only subFkey_Function updates.
    ''' </summary>
    Public Fkey(24) As Boolean
    Public CntHP As New CntHP
    Public CntFP As New CntFP
    ''' <summary>
    ''' One instance is reused, so a store selection persists across openings until sub開始値_Set
    ''' clears it.
    ''' </summary>
    Public gFrm店舗選択 As New Frm店舗選択
    Public gFrmメーカー選択 As New Frmメーカー選択

    ''****************************************
    ''  条件入力コントロール
    ''****************************************
    Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To,
        txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo,
        txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo,
        txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番To,
        txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To, txt年月日From, txt年月日To As New NnsTextBox.NnsTextBox
    Public chk1_1, chk1_2, chk1_3, chk1_4 As CheckBox
    Public rbn1_1, rbn1_2 As RadioButton
    Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6 As RadioButton
    Public btn店舗 As New Button                 ''店舗選択（項目 店舗 の Flag 10・11）
    Dim mlbl店舗 As New Label
    ''' <summary>
    ''' Row i matches gudt項目Data(i); row 0 is left as Nothing and every loop starts at 1.
    ''' </summary>
    Dim mtxt(20, 1) As NnsTextBox.NnsTextBox     ''(項目番号, 0:From 1:To)
    ''' <summary>
    ''' Index 0 in both dimensions is never created; groups are 1-2 and boxes 1-6.
    ''' </summary>
    Dim mchk(2, 6) As CheckBox                  ''(グループ, 番号)
    Dim mrbn(2, 6) As RadioButton
    ''' <summary>
    ''' Taken in Load by Clone; because the elements are structures, the snapshots keep the start
    ''' state while the live arrays follow the controls.
    ''' </summary>
    Dim mudtチェック開始() As udtボックス項目Data  ''中止で戻す開始時の状態
    Dim mudtラジオ開始() As udtボックス項目Data
    ''' <summary>
    ''' While True, the change handlers still write box states into the definition arrays but raise
    ''' no events to the owner.
    ''' </summary>
    Dim mblnInit As Boolean                     ''初期値設定中（イベントを上げない）

    ''' <summary>
    ''' C_店舗 and C_品番 are item indexes into gudt項目Data; C_F中止 and C_F担当 are key numbers.
    ''' </summary>
    Const C_店舗 As Integer = 1
    Const C_品番 As Integer = 16
    Const C_F中止 As Integer = 3
    Const C_F担当 As Integer = 13

    Public Sub New()
        Dim i, j As Integer
        ' KeyPreview lets the form's KeyDown see function keys even while a text box has focus.
        Me.KeyPreview = True
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(984, 684)
        Me.Controls.Add(CntHP)
        Me.Controls.Add(CntFP)
        ' The fields are declared As New, so every text box already exists when it is placed into
        ' the table.
        mtxt = New NnsTextBox.NnsTextBox(,) {{Nothing, Nothing}, {txt店舗From, txt店舗To}, {txt年月From, txt年月To},
            {txt日付From, txt日付To}, {txt大分類From, txt大分類To}, {txt分類From, txt分類To}, {txt部門From, txt部門To},
            {txt仕入先From, txt仕入先To}, {txtメーカーFrom, txtメーカーTo}, {txt商品From, txt商品To}, {txt得意先From, txt得意先To},
            {txt担当者From, txt担当者To}, {txtクラスFrom, txtクラスTo}, {txt委託From, txt委託To}, {txtレポートFrom, txtレポートTo},
            {txtレジFrom, txtレジTo}, {txt品番From, txt品番To}, {txtカラーFrom, txtカラーTo}, {txtサイズFrom, txtサイズTo},
            {txt季節From, txt季節To}, {txt年月日From, txt年月日To}}
        For i = 1 To 20
            For j = 0 To 1
                ''イベントの番号は項目 i の From が 2i-1、To が 2i（mFrmSK5009 の C_…F / C_…T）
                mtxt(i, j).Tag = i * 2 - 1 + j
                ' Boxes stay hidden unless Load finds Flag 1 for their item, but they are still
                ' filled by sub開始値_Set.
                mtxt(i, j).Visible = False
                Me.Controls.Add(mtxt(i, j))
                AddHandler mtxt(i, j).Enter, AddressOf subTxt_Enter
                AddHandler mtxt(i, j).Leave, AddressOf subTxt_Leave
                AddHandler mtxt(i, j).TextChanged, AddressOf subTxt_Changed
            Next
        Next
        For i = 1 To 2
            For j = 1 To 6
                mchk(i, j) = New CheckBox
                ' Tag = group × 10 + box number, so group 2 box 3 is 23; the handlers recover the
                ' two parts with \ 10 and Mod 10, which works because box numbers stay below 10.
                mchk(i, j).Tag = i * 10 + j
                mchk(i, j).AutoSize = True
                AddHandler mchk(i, j).CheckedChanged, AddressOf subChk_Changed
                mrbn(i, j) = New RadioButton
                mrbn(i, j).Tag = i * 10 + j
                mrbn(i, j).AutoSize = True
                AddHandler mrbn(i, j).CheckedChanged, AddressOf subRbn_Changed
            Next
        Next
        chk1_1 = mchk(1, 1) : chk1_2 = mchk(1, 2) : chk1_3 = mchk(1, 3) : chk1_4 = mchk(1, 4)
        rbn1_1 = mrbn(1, 1) : rbn1_2 = mrbn(1, 2)
        rbn2_1 = mrbn(2, 1) : rbn2_2 = mrbn(2, 2) : rbn2_3 = mrbn(2, 3) : rbn2_4 = mrbn(2, 4) : rbn2_5 = mrbn(2, 5) : rbn2_6 = mrbn(2, 6)
        btn店舗.Visible = False
        mlbl店舗.Visible = False
        Me.Controls.Add(btn店舗)
        Me.Controls.Add(mlbl店舗)
        AddHandler btn店舗.Click, AddressOf sub店舗選択
        ' Footer clicks and keyboard keys both end in subFkey_Go, so both follow the same Fkey
        ' check.
        AddHandler CntFP.cntFP_Click, AddressOf subFkey_Go
    End Sub

    ''************************************************************************************************
    ''  画面の組み立て（定義域から）と開始時の値
    ''************************************************************************************************
    Private Sub Frmプリント範囲_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i, j, intW As Integer
        glngIni担当者 = ModSK5009_Main.glngIni担当者
        ' The snapshots must be taken before sub開始値_Set, because setting Checked writes back into
        ' the live arrays.
        mudtチェック開始 = gudtチェックボックス項目Data.Clone
        mudtラジオ開始 = gudtラジオボックス項目Data.Clone
        ' The store list and its starting selection are loaded before sub開始値_Set clears it and
        ' shows it.
        gFrm店舗選択.sub店舗_Set()
        For i = 1 To 20
            With gudt項目Data(i)
                If .mintFlag = 1 Then
                    Call sub名称_Set(.mstrName, .mintPosX, .mintPosY)
                    ' Width is (the largest of NnsMaxByte, the length of the To start value, and
                    ' 4) × 10 + 12; for example, NnsMaxByte 6 with a start value "1234/56/78"
                    ' gives 10 × 10 + 12 = 112.
                    intW = Math.Max(Math.Max(.mintNnsMaxByte, Len(fnc開始値(i, 1))), 4) * 10 + 12
                    ' The To box is placed and shown only when mintToTxtFlag is 1.
                    For j = 0 To IIf(.mintToTxtFlag = 1, 1, 0)
                        ' MaxLength is never shorter than the formatted start value, so a value
                        ' with slashes fits in the box.
                        mtxt(i, j).MaxLength = Math.Max(Math.Max(.mintNnsMaxByte, Len(fnc開始値(i, j))), 1)
                        ' The To box starts intW + 28 to the right; the "～" label fills that gap
                        ' at intW + 4, with a width of 24.
                        mtxt(i, j).SetBounds(.mintPosX + j * (intW + 28), .mintPosY, intW, 22)
                        ' Tab order runs From before To and items in index order; for item 3 the
                        ' indexes are 6 and 7.
                        mtxt(i, j).TabIndex = i * 2 + j
                        mtxt(i, j).Visible = True
                    Next
                    If .mintToTxtFlag = 1 Then Call sub名称_Set("～", .mintPosX + intW + 4, .mintPosY)
                ElseIf i = C_店舗 And (.mintFlag = 10 Or .mintFlag = 11) Then
                    Call sub名称_Set(.mstrName, .mintPosX, .mintPosY)
                    btn店舗.SetBounds(.mintPosX, .mintPosY - 2, 100, 26)
                    btn店舗.Text = "店舗選択..."
                    btn店舗.TabIndex = i * 2
                    btn店舗.Visible = True
                    mlbl店舗.SetBounds(.mintPosX + 106, .mintPosY + 2, 650, 20)
                    mlbl店舗.Visible = True
                End If
            End With
        Next
        For i = 1 To 2
            ' Group boxes take tab indexes 101-102 for checks and 111-112 for radios, after every
            ' text box (at most 41).
            Call sub枠_Set(gudtチェックボックス項目Data(i), mchk, i, 100 + i)
            Call sub枠_Set(gudtラジオボックス項目Data(i), mrbn, i, 110 + i)
        Next
        ' Runs last, with events held back, so the owner gets no change events during Load.
        Call sub開始値_Set()
    End Sub

    Private Sub Frmプリント範囲_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The owner starts its own work through this event once the form is on screen.
        RaiseEvent Frmプリント範囲_ShownGo()
    End Sub

    ''' <summary>
    ''' 閉じた後（ShowDialog が戻る直前）、起動フォーム（Enabled = False）を有効にする。Mono では無効な
    ''' フォームの Close が無視され、F1 終了でも起動フォームが閉じず設定ファイルも書かれないため。
    ''' 以後レイアウトもしない：この画面が Owner のメッセージ画面が終了時にファイナライズされると、Owner を
    ''' 外してこの画面をレイアウトし、解放済みのフォントで落ちる（終了コード 255）ため。
    ''' </summary>
    Private Sub Frmプリント範囲_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        Me.SuspendLayout()
        ' Every open form is re-enabled, not only the one that opened this form.
        For Each frm As Form In Application.OpenForms
            frm.Enabled = True
        Next
    End Sub

    ''' <summary>項目名称（入力欄の左）</summary>
    Private Sub sub名称_Set(ByVal strName As String, ByVal intX As Integer, ByVal intY As Integer)
        Dim lbl As New Label
        ' The "～" label sits right after the From box; any other name is right-aligned in a
        ' 160-pixel label ending 5 pixels left of the box.
        lbl.Text = Trim(strName)
        If lbl.Text = "～" Then
            lbl.SetBounds(intX, intY + 3, 24, 18)
        Else
            lbl.SetBounds(intX - 165, intY + 3, 160, 18)
            lbl.TextAlign = ContentAlignment.TopRight
        End If
        Me.Controls.Add(lbl)
    End Sub

    ''' <summary>チェック・ラジオのグループ枠（Flag 1 のみ）と Flag 1 のボックス</summary>
    Private Sub sub枠_Set(ByVal udt As udtボックス項目Data, ByVal ctl As Control(,), ByVal intG As Integer, ByVal intTab As Integer)
        Dim gbx As New GroupBox
        Dim n As Integer
        ' A group whose Flag is not 1 adds nothing, so its boxes are never placed on the form,
        ' though sub開始値_Set still sets their Checked.
        If udt.mintFlag <> 1 Then Exit Sub
        gbx.Text = Trim(udt.mstrGbxNm)
        gbx.SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
        gbx.TabIndex = intTab
        For n = 1 To 6
            ' Field names come from patterns with # replaced by the box number, for example
            ' "mintchkNm#_X" with n = 3 becomes "mintchkNm3_X".
            If fncBox(udt, "mblnchkNm#Flag", n) Then
                ctl(intG, n).Text = Trim(fncBox(udt, "mstrchkNm#", n))
                ' Box coordinates are relative to the group box.
                ctl(intG, n).Location = New Point(fncBox(udt, "mintchkNm#_X", n), fncBox(udt, "mintchkNm#_Y", n))
                ctl(intG, n).TabIndex = n
                gbx.Controls.Add(ctl(intG, n))
            End If
        Next
        Me.Controls.Add(gbx)
    End Sub

    ''' <summary>ボックス定義の n 番目の項目（# を n に置き換えた名前）</summary>
    Private Function fncBox(ByVal udt As Object, ByVal strNm As String, ByVal n As Integer) As Object
        ' The structure is boxed, and the public field is found by name and read; renaming a
        ' numbered field in udtボックス項目Data makes GetField return Nothing here at run time.
        Return udt.GetType.GetField(Replace(strNm, "#", n)).GetValue(udt)
    End Function

    ''' <summary>ボックスの状態を定義域へ書き戻す</summary>
    Private Sub subBox_Chk(ByVal udt() As udtボックス項目Data, ByVal sender As Object)
        ' The element is boxed into obj so that FieldInfo.SetValue changes the boxed copy, which
        ' is then stored back; the array is passed by reference value, so the caller's array sees
        ' the change.
        Dim obj As Object = udt(sender.Tag \ 10)
        ' Tag 23 writes "mblnchkNm3_Chk" in group 2.
        obj.GetType.GetField("mblnchkNm" & (sender.Tag Mod 10) & "_Chk").SetValue(obj, sender.Checked)
        udt(sender.Tag \ 10) = obj
    End Sub

    ''' <summary>開始値の表示（日付は yyyy/mm/dd、年月は yyyy/mm）</summary>
    Private Function fnc開始値(ByVal i As Integer, ByVal j As Integer) As String
        With gudt項目Data(i)
            ' 品番 uses the string start values as they are; the other items use the Long ones.
            If i = C_品番 Then Return IIf(j = 0, .mstrInitFrom, .mstrInitTo)
            Dim lng As Long = IIf(j = 0, .mlngInitFrom, .mlngInitTo)
            ' NoteFlag 2 adds slashes, with the backslash keeping each one literal: an upper bound
            ' above 999999 selects the 8-digit pattern (12345678 → "1234/56/78"), otherwise the
            ' 6-digit one (123456 → "1234/56").
            If .mintNoteFlag = 2 Then Return lng.ToString(IIf(.mlngInitTo > 999999, "0000\/00\/00", "0000\/00"))
            Return lng.ToString
        End With
    End Function

    ''' <summary>全条件を開始時の値にする（Load と中止）</summary>
    Private Sub sub開始値_Set()
        Dim i, j As Integer
        ' All forty boxes are reset, including hidden ones, and the pink error colour is cleared.
        mblnInit = True
        For i = 1 To 20
            For j = 0 To 1
                mtxt(i, j).Text = fnc開始値(i, j)
                mtxt(i, j).BackColor = SystemColors.Window
            Next
        Next
        For i = 1 To 2
            For j = 1 To 6
                ' Box states come from the snapshots taken in Load; the change handlers copy them
                ' into the live arrays, with events still held back.
                mchk(i, j).Checked = fncBox(mudtチェック開始(i), "mblnchkNm#_Chk", j)
                mrbn(i, j).Checked = fncBox(mudtラジオ開始(i), "mblnchkNm#_Chk", j)
            Next
        Next
        ' The store selection goes back to its start state too, and the label is rebuilt from it.
        gFrm店舗選択.sub店舗_Clear()
        mlbl店舗.Text = gFrm店舗選択.fnc選択店舗()
        mblnERR_On = False
        mblnInit = False
    End Sub

    ''************************************************************************************************
    ''  コントロールのイベント
    ''************************************************************************************************
    Private Sub subTxt_Enter(sender As Object, e As EventArgs)
        RaiseEvent Frmプリント範囲_TxtIn(sender.Tag)
    End Sub

    Private Sub subTxt_Leave(sender As Object, e As EventArgs)
        ''中止によるフォーカス移動・画面を閉じる時はチェックしない
        If mblnChk_Cancel = False And Me.DialogResult = DialogResult.None Then
            Call fnc入力チェック()
        End If
        RaiseEvent Frmプリント範囲_Lost(sender.Tag)
    End Sub

    Private Sub subTxt_Changed(sender As Object, e As EventArgs)
        If Not mblnInit Then RaiseEvent Frmプリント範囲_Txtchg(sender.Tag)
    End Sub

    Private Sub subChk_Changed(sender As Object, e As EventArgs)
        ' The state is recorded before the mblnInit test, so the definition arrays always follow
        ' the controls.
        Call subBox_Chk(gudtチェックボックス項目Data, sender)
        If mblnInit Then Exit Sub
        If sender.Tag \ 10 = 1 Then
            RaiseEvent Frmプリント範囲_Chk1Chg(sender.Tag Mod 10)
        Else
            RaiseEvent Frmプリント範囲_Chk2chg(sender.Tag Mod 10)
        End If
    End Sub

    Private Sub subRbn_Changed(sender As Object, e As EventArgs)
        Call subBox_Chk(gudtラジオボックス項目Data, sender)
        ' Unchecking the old radio also fires this handler; only the newly checked one raises an
        ' event, so one event is raised per change.
        If mblnInit Or sender.Checked = False Then Exit Sub
        If sender.Tag \ 10 = 1 Then
            RaiseEvent Frmプリント範囲_Rbn1Chg(sender.Tag Mod 10)
        Else
            RaiseEvent Frmプリント範囲_Rbn2Chg(sender.Tag Mod 10)
        End If
    End Sub

    ''' <summary>店舗選択（ボタン）：選択画面を開き、決定なら表示を更新する</summary>
    Public Sub sub店舗選択()
        ' The selection form updates its array only through 決定, so Cancel leaves the earlier
        ' choice, and the label is reread either way.
        gFrm店舗選択.ShowDialog(Me)
        Call subFocus_戻し()
        mlbl店舗.Text = gFrm店舗選択.fnc選択店舗()
    End Sub

    ''************************************************************************************************
    ''  入力チェック
    ''************************************************************************************************
    ''' <summary>
    ''' 表示中の From/To が数値でない（日付は / を除く）・開始値の範囲外・From＞To のとき
    ''' mblnERR_On を立ててメッセージ17を表示する。直ればメッセージを消す。
    ''' </summary>
    Public Function fnc入力チェック() As Boolean
        Dim i, j As Integer
        Dim objVal(1) As Object
        Dim blnERR As Boolean = False
        ' Only Flag 1 items are checked, and the To box only when mintToTxtFlag is 1.
        For i = 1 To 20
            If gudt項目Data(i).mintFlag = 1 Then
                For j = 0 To IIf(gudt項目Data(i).mintToTxtFlag = 1, 1, 0)
                    ' objVal is Object, so the comparison below is late-bound: as text for 品番 and
                    ' as Long for the others.
                    objVal(j) = fnc入力値(i, j)
                    mtxt(i, j).BackColor = IIf(objVal(j) Is Nothing, Color.LightPink, SystemColors.Window)
                    If objVal(j) Is Nothing Then blnERR = True
                Next
                ' Example: From 50 and To 10 colour both boxes pink.
                If gudt項目Data(i).mintToTxtFlag = 1 AndAlso objVal(0) IsNot Nothing AndAlso objVal(1) IsNot Nothing AndAlso objVal(0) > objVal(1) Then
                    mtxt(i, 0).BackColor = Color.LightPink
                    mtxt(i, 1).BackColor = Color.LightPink
                    blnERR = True
                End If
            End If
        Next
        If blnERR Then
            ' The text of message 17 comes from gobjCommDB; if the lookup fails, the previous
            ' message text is shown again.
            If gobjCommDB.FncGET_MSG(17, 17) = True Then CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            CntFP.cntsubFP_Disp(5)
        ElseIf mblnERR_On Then
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
        End If
        ' Returns True when every shown box is valid.
        mblnERR_On = blnERR
        Return Not blnERR
    End Function

    ''' <summary>入力値（誤りは Nothing）。品番は文字列のまま</summary>
    Private Function fnc入力値(ByVal i As Integer, ByVal j As Integer) As Object
        Dim str As String = mtxt(i, j).Text
        With gudt項目Data(i)
            ' 品番 accepts any text, including an empty box.
            If i = C_品番 Then Return str
            ' Slashes are removed before the digit test, so "1234/56" is checked as 123456.
            If .mintNoteFlag = 2 Then str = Replace(str, "/", "")
            ' The Like pattern matches any text with a non-digit; the 18-digit cap keeps CLng
            ' inside the Long range.
            If str = "" OrElse str Like "*[!0-9]*" OrElse Len(str) > 18 Then Return Nothing
            ' The start values double as the allowed range, so an input below mlngInitFrom or
            ' above mlngInitTo is an error.
            If CLng(str) < .mlngInitFrom Or CLng(str) > .mlngInitTo Then Return Nothing
            Return CLng(str)
        End With
    End Function

    ''************************************************************************************************
    ''  Ｆキー
    ''************************************************************************************************
    Private Sub Frmプリント範囲_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F1 to F12 are consecutive in Keys, so the key number is the offset plus 1, plus 12 with
        ' Shift (Shift+F5 → 17); Ctrl and Alt do not change the number.
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            ' Marking the key handled keeps it from reaching the focused control.
            Call subFkey_Go(e.KeyCode - Keys.F1 + 1 + IIf(e.Shift, 12, 0))
        End If
    End Sub

    ''' <summary>Ｆキーの有効・無効を Fkey に合わせてフッターに表示する</summary>
    Public Sub subFkey_Function()
        Dim i As Integer
        For i = 1 To 24
            ' The owner calls this after changing Fkey so that the footer's copy matches.
            CntFP.mcntFPintF_FUNC(i) = Fkey(i)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub

    ''' <summary>Ｆキー（キー・フッターのクリック）：3 中止 13 担当者 はここで、他は Frmプリント範囲_Out</summary>
    Public Sub subFkey_Go(ByVal intKey As Integer)
        ' Guards the computed key number before it is used as an Fkey index.
        If intKey < 1 Or intKey > 24 Then Exit Sub
        If Fkey(intKey) = False Then Exit Sub
        Select Case (intKey)
            Case C_F中止
                Call sub中止()
            Case C_F担当
                ' The default shows the current code zero-padded to five digits (42 → "00042");
                ' Cancel returns an empty string, so nothing changes.
                Dim str As String = Trim(InputBox("担当者コードを入力してください。", "担当者", Format(glngIni担当者, "00000")))
                Call subFocus_戻し()
                If str <> "" Then Call fnc担当者変更(str)
            Case Else
                ' The check runs first so that the owner can read mblnERR_On while handling the
                ' key; its result is not used here.
                Call fnc入力チェック()
                RaiseEvent Frmプリント範囲_Out(intKey)
                ' The owner may close the form while handling Out, so focus is restored only when
                ' the form is still visible.
                If Me.Visible Then Call subFocus_戻し()
        End Select
    End Sub

    ''' <summary>選択画面・入力画面のあと、キー入力をこの画面へ戻す（ウィンドウマネージャーがない時も）</summary>
    Private Sub subFocus_戻し()
        Me.Activate()
        ' Refocusing the active control after Activate returns keyboard input to the field that
        ' had it.
        If Me.ActiveControl IsNot Nothing Then Me.ActiveControl.Focus()
    End Sub

    ''' <summary>中止：全条件を開始時の値に戻し、新しい表示を求める</summary>
    Public Sub sub中止()
        Call sub開始値_Set()
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        ' The flag covers only the owner's redisplay, so focus moves during it skip validation.
        mblnChk_Cancel = True
        RaiseEvent Frmプリント範囲_Disp_New_Go()
        mblnChk_Cancel = False
    End Sub

    ''' <summary>担当者変更：担当者マスタにあれば glngIni担当者とヘッダーへ、なければ断る</summary>
    Public Function fnc担当者変更(ByVal strCd As String) As Boolean
        ' OrElse stops at the first failing test, so CLng sees only 1 to 9 digits and the master
        ' lookup runs only for such a code.
        If strCd = "" OrElse strCd Like "*[!0-9]*" OrElse Len(strCd) > 9 OrElse ModSK5009_Main.gobjTanto.fnc担当者_get(gintIni会社, CLng(strCd)) = False Then
            CntFP.mcntFPstrMsg = "担当者コード " & strCd & " は登録されていません。"
            CntFP.cntsubFP_Disp(5)
            Return False
        End If
        ' Only this form's copy and the header change; the module's glngIni担当者 is not updated
        ' here.
        glngIni担当者 = CLng(strCd)
        ' Header slot 8 shows the code padded to five digits.
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
        CntHP.mcntHP_Disp()
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        Return True
    End Function
End Class
