''' <summary>
''' 共通ヘッダー：mcntHP_NAME(0..11) を mcntHP_Disp で表示する。
''' 0:表題 1:名称 2:Ver 3-10:店舗番号・端末番号・担当者 11:プリンター
''' </summary>
Public Class CntHP
    Inherits UserControl

    ''' <summary>
    ''' Callers fill these slots and then call mcntHP_Disp; Frmプリント範囲 writes slot 8 when the 担当者
    ''' changes.
    ''' </summary>
    Public mcntHP_NAME(11) As String
    Dim mlbl(11) As Label

    Public Sub New()
        Dim i As Integer
        Dim flp As New FlowLayoutPanel
        Me.Dock = DockStyle.Top
        Me.Height = 80
        Me.BackColor = Color.Navy
        flp.Dock = DockStyle.Fill
        flp.Padding = New Padding(6)
        For i = 0 To 11
            mlbl(i) = New Label
            mlbl(i).AutoSize = True
            mlbl(i).ForeColor = Color.White
            mlbl(i).Margin = New Padding(4, 6, 12, 4)
            flp.Controls.Add(mlbl(i))
        Next
        ' Only slot 0 gets the larger bold font; the others keep the control font in white.
        mlbl(0).Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)
        flp.SetFlowBreak(mlbl(2), True)         ''2行目は店舗番号から
        Me.Controls.Add(flp)
        ' The labels stay blank until mcntHP_Disp copies the array into them.
        Call mcntHP_Init()
    End Sub

    ''' <summary>表示内容の初期化</summary>
    Public Sub mcntHP_Init()
        Dim i As Integer
        For i = 0 To 11
            mcntHP_NAME(i) = ""
        Next
    End Sub

    ''' <summary>mcntHP_NAME を表示する</summary>
    Public Sub mcntHP_Disp()
        Dim i As Integer
        For i = 0 To 11
            mlbl(i).Text = mcntHP_NAME(i)
        Next
    End Sub
End Class
