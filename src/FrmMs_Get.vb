''' <summary>
''' マスタ検索画面・集計明細画面：この印字プログラムでは Load で接続を受け取るだけ（画面は開かない）。
''' </summary>
Public Class FrmMs_Get
    Inherits Form
    Public mcnnMate As NpgsqlConnection
End Class

Public Class Frm集計明細
    Inherits Form
    Public gcnnMate As NpgsqlConnection
End Class
