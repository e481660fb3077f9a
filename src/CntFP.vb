''' <summary>
''' 共通フッター：Ｆキー24個（1-12:F1-F12 13-24:Shift+F1-F12）、メッセージ行、プログレスバー。
''' キーのクリックは cntFP_Click(キー番号) で知らせる（有効なキーのみ）。
''' </summary>
Public Class CntFP
    Inherits UserControl

    ''' <summary>
    ''' The per-key arrays hold indexes 0 to 24 so that a key number is its own index (1-12 plain,
    ''' 13-24 with Shift); index 0 is reset by mcntFP_Init but cntsubFP_Disp never shows it.
    ''' </summary>
    Public mcntFPintF_FUNC(24) As Boolean       ''Fキー有効
    Public mcntFPstrL_NAME(24) As String        ''Fキー表示（F1 等）
    Public mcntFPstrB_NAME(24) As String        ''Fキー名称（終了 等）
    Public mcntFPcolBColor(24) As Color         ''背景色
    Public mcntFPcolFColor(24) As Color         ''文字色
    Public mcntFPstrMsg As String = ""          ''メッセージ
    Public mcntFPintPbar(1) As Integer          ''0:最大 1:現在
    Public Event cntFP_Click(ByVal intKey As Integer)
    ''' <summary>
    ''' Only elements 1 to 24 are created in New, so mlblKey(0) stays Nothing.
    ''' </summary>
    Dim mlblKey(24) As Label
    Dim mlblMsg As New Label
    Dim mpbr As New ProgressBar

    Public Sub New()
        Dim i As Integer
        Me.Dock = DockStyle.Bottom
        Me.Height = 112
        For i = 1 To 24
            mlblKey(i) = New Label
            With mlblKey(i)
                .Tag = i
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = ContentAlignment.MiddleCenter
                ' Keys are placed twelve to a row with an 81-pixel pitch and a 34-pixel row step;
                ' for key 13, (13-1) Mod 12 = 0 and (13-1) \ 12 = 1, so it lands at (4, 36), the
                ' start of the second row.
                .SetBounds(4 + ((i - 1) Mod 12) * 81, 2 + ((i - 1) \ 12) * 34, 78, 32)
                AddHandler .Click, AddressOf subKey_Click
            End With
            Me.Controls.Add(mlblKey(i))
        Next
        mlblMsg.SetBounds(4, 72, 969, 20)
        mlblMsg.BorderStyle = BorderStyle.Fixed3D
        mlblMsg.TextAlign = ContentAlignment.MiddleLeft
        mpbr.SetBounds(4, 95, 969, 14)
        Me.Controls.Add(mlblMsg)
        Me.Controls.Add(mpbr)
        ' mcntFP_Init only resets the public arrays; the labels change only when a caller runs
        ' cntsubFP_Disp with the matching mode.
        Call mcntFP_Init()
    End Sub

    ''' <summary>表示内容の初期化</summary>
    Public Sub mcntFP_Init()
        Dim i As Integer
        For i = 0 To 24
            mcntFPintF_FUNC(i) = False
            mcntFPstrL_NAME(i) = ""
            mcntFPstrB_NAME(i) = ""
            mcntFPcolBColor(i) = SystemColors.Control
            mcntFPcolFColor(i) = Color.Black
        Next
        mcntFPstrMsg = ""
        mcntFPintPbar(0) = 0
        mcntFPintPbar(1) = 0
    End Sub

    ''' <summary>表示：1 Fキー 5 メッセージ 6 プログレスバー</summary>
    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        Dim i As Integer
        ' Callers fill the public fields first and then pass the mode to redraw; a mode other than
        ' 1, 5 or 6 changes nothing.
        Select Case (intMode)
            Case 1
                For i = 1 To 24
                    mlblKey(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                    mlblKey(i).BackColor = mcntFPcolBColor(i)
                    mlblKey(i).ForeColor = mcntFPcolFColor(i)
                    ' A key whose flag is False is shown disabled, and subKey_Click checks the
                    ' same flag again before raising the event.
                    mlblKey(i).Enabled = mcntFPintF_FUNC(i)
                Next
            Case 5
                mlblMsg.Text = mcntFPstrMsg
                ' Refresh repaints at once, so the message shows even while the caller keeps the
                ' UI thread busy.
                mlblMsg.Refresh()
            Case 6
                ' Maximum is at least 1 and Value is clamped into 0..Maximum; for example, a
                ' maximum of 0 with a current value of 5 gives Maximum 1 and Value 1.
                mpbr.Maximum = Math.Max(mcntFPintPbar(0), 1)
                mpbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbr.Maximum)
                mpbr.Refresh()
        End Select
    End Sub

    Private Sub subKey_Click(sender As Object, e As EventArgs)
        ' Tag holds the key number 1-24 set in New, so the event reports the same number that the
        ' flag arrays use.
        If mcntFPintF_FUNC(sender.Tag) Then RaiseEvent cntFP_Click(sender.Tag)
    End Sub
End Class
