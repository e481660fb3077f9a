''' <summary>
''' 店舗選択：会社の店舗（店舗マスタ）から印字する店舗をチェックで選ぶ。
''' 処理店舗が 99999 以外は自店舗（gintIni店舗）のみ選べる（開始時は選択済み）。
''' 操作：↑↓で移動、Space またはクリックでチェック、Enter（決定）で確定、Esc（取消）で戻る。
''' </summary>
Public Class Frm店舗選択
    Inherits Form

    Public Structure udtTENPO_SET
        Dim intCd As Integer
        Dim strNm As String
        Dim blnTSEL As Boolean
    End Structure
    ''' <summary>
    ''' Starts empty so fnc選択店舗 works before sub店舗_Set; mintTenpo_Max is kept equal to its length.
    ''' </summary>
    Public mudtTENPO_SET() As udtTENPO_SET = {}
    Public mintTenpo_Max As Integer
    Dim clb店舗 As New CheckedListBox
    Dim mbtn決定 As New Button
    Dim mbtn取消 As New Button

    Public Sub New()
        Me.Text = "店舗選択"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(360, 400)
        clb店舗.SetBounds(10, 10, 340, 340)
        ' CheckOnClick makes a single click toggle a row's check.
        clb店舗.CheckOnClick = True
        mbtn決定.SetBounds(170, 360, 85, 30)
        mbtn決定.Text = "決定"
        ' The button's DialogResult closes the form, and sub決定 runs before ShowDialog returns.
        mbtn決定.DialogResult = DialogResult.OK
        mbtn取消.SetBounds(265, 360, 85, 30)
        mbtn取消.Text = "取消"
        ' Cancel skips sub決定, so the array keeps the earlier choices.
        mbtn取消.DialogResult = DialogResult.Cancel
        Me.AcceptButton = mbtn決定
        Me.CancelButton = mbtn取消
        Me.Controls.AddRange(New Control() {clb店舗, mbtn決定, mbtn取消})
        AddHandler mbtn決定.Click, AddressOf sub決定
    End Sub

    ''' <summary>店舗マスタから一覧を読み、開始時の選択にする</summary>
    Public Sub sub店舗_Set()
        Dim lst As New List(Of udtTENPO_SET)
        ' udt is reused across rows; List.Add stores a copy of the structure, so each entry keeps
        ' its own values.
        Dim udt As udtTENPO_SET
        For Each dROW As DataRow In ModSK5009_Main.gobjTenpo.fnc店舗一覧_get(gintIni会社).Rows
            ' With 99999 every store of the company is listed; otherwise only the row whose CD
            ' equals gintIni店舗 is listed.
            If gintIni処理店舗 = 99999 Or dROW("CD") = gintIni店舗 Then
                udt.intCd = dROW("CD")
                udt.strNm = dROW("NM").ToString
                lst.Add(udt)
            End If
        Next
        mudtTENPO_SET = lst.ToArray
        mintTenpo_Max = lst.Count
        Call sub店舗_Clear()
    End Sub

    ''' <summary>開始時の選択に戻す（全店舗可は未選択、自店舗のみは選択）</summary>
    Public Sub sub店舗_Clear()
        Dim i As Integer
        For i = 0 To mintTenpo_Max - 1
            ' With 99999 every store starts unchecked; otherwise the single listed store starts
            ' checked.
            mudtTENPO_SET(i).blnTSEL = (gintIni処理店舗 <> 99999)
        Next
    End Sub

    ''' <summary>選択中の店舗（コード 名称, …）</summary>
    Public Function fnc選択店舗() As String
        Dim i As Integer
        Dim str As String = ""
        For i = 0 To mintTenpo_Max - 1
            ' Example: stores 1 "A" and 3 "C" checked give "1 A, 3 C", without the zero padding
            ' the list uses.
            If mudtTENPO_SET(i).blnTSEL Then str = str & IIf(str = "", "", ", ") & mudtTENPO_SET(i).intCd & " " & mudtTENPO_SET(i).strNm
        Next
        Return IIf(str = "", "（未選択）", str)
    End Function

    Private Sub Frm店舗選択_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim i As Integer
        ' VisibleChanged fires on both show and hide, so the list is rebuilt only when showing;
        ' checks from a cancelled visit are dropped.
        If Not Me.Visible Then Exit Sub
        clb店舗.Items.Clear()
        For i = 0 To mintTenpo_Max - 1
            clb店舗.Items.Add(Format(mudtTENPO_SET(i).intCd, "00000") & "  " & mudtTENPO_SET(i).strNm, mudtTENPO_SET(i).blnTSEL)
        Next
        ' Selecting the first row lets the arrow keys and Space work at once.
        If mintTenpo_Max > 0 Then clb店舗.SelectedIndex = 0
        clb店舗.Focus()
    End Sub

    Private Sub sub決定(sender As Object, e As EventArgs)
        Dim i As Integer
        For i = 0 To mintTenpo_Max - 1
            ' List rows are built in array order, so row i maps to array element i.
            mudtTENPO_SET(i).blnTSEL = clb店舗.GetItemChecked(i)
        Next
    End Sub
End Class
