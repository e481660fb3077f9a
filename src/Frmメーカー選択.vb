''' <summary>
''' メーカー選択：選択結果の受け渡し域のみ（subMainTable_New_Set が参照、実行時は未使用）。
''' </summary>
Public Class Frmメーカー選択
    Inherits Form

    Public Structure udtmaker_SET
        Dim intCd As Integer
        Dim blnSEL As Boolean
    End Structure
    ''' <summary>
    ''' Starts as an empty array, so loops over it run zero times before any assignment.
    ''' </summary>
    Public mudtmaker_SET() As udtmaker_SET = {}
    Public mintmaker_Max As Integer
End Class
