''' <summary>
''' マスタクラス：店舗・部門・担当者・システム・名称・商品ほか。各クラスは Load で接続と共通クラスを受け取る。
''' </summary>
Namespace clsTENPO
    Public Class mclsTENPO
        Inherits clsCOMMDB.mclsMASTER

        ''' <summary>店舗名称（ない時は空）</summary>
        Public Function fnc店舗名称_get(ByVal intKaisya As Integer, ByVal intCd As Integer) As String
            ' If(…, "") covers a missing row; a NULL nm is DBNull, whose ToString is also "", so
            ' both cases give "".
            Return If(fncSQL_Scalar("SELECT nm FROM tenpo WHERE kaisya = @p0 AND cd = @p1", intKaisya, intCd), "").ToString
        End Function

        ''' <summary>会社の店舗一覧（CD, NM　店舗順）</summary>
        Public Function fnc店舗一覧_get(ByVal intKaisya As Integer) As DataTable
            Dim dtb As New DataTable
            ' The result of fncSQL_Fill is ignored: a failed query returns a table with no
            ' columns, while a query that matches nothing returns CD and NM with no rows.
            Call fncSQL_Fill(dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM tenpo WHERE kaisya = @p0 ORDER BY cd", intKaisya)
            Return dtb
        End Function
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits clsCOMMDB.mclsMASTER

        ''' <summary>部門名称（ない時は空）</summary>
        Public Function fnc部門名称_get(ByVal intKaisya As Integer, ByVal intCd As Integer) As String
            Return If(fncSQL_Scalar("SELECT nm FROM bumon WHERE kaisya = @p0 AND cd = @p1", intKaisya, intCd), "").ToString
        End Function
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits clsCOMMDB.mclsMASTER

        ''' <summary>担当者マスタにあれば True</summary>
        Public Function fnc担当者_get(ByVal intKaisya As Integer, ByVal lngCd As Long) As Boolean
            ' Any matching row gives True; lngCd is bound as a Long, and a query error propagates
            ' because fncSQL_Scalar does not catch.
            Return fncSQL_Scalar("SELECT 1 FROM tanto WHERE kaisya = @p0 AND cd = @p1", intKaisya, lngCd) IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits clsCOMMDB.mclsMASTER

        Public mudtSYSTM() As udtSYSTM
        Public Structure udtSYSTM
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer           ''期首
            Dim mintSIME As Integer             ''締日
        End Structure

        Public Sub subシステム_Clear_All()
            ' Creates the single element that fncシステム_get reads and writes; call this and set
            ' mintKAISYA first, because the Nothing array would throw outside any Try.
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>mudtSYSTM(0).mintKAISYA の期首・締日を読む。ない時は False。</summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb As New DataTable
            ' If several rows match, the first one the query returns is used, with no ordering.
            If fncSQL_Fill(dtb, "SELECT hajime, sime FROM systm WHERE kaisya = @p0", mudtSYSTM(0).mintKAISYA) = False OrElse dtb.Rows.Count = 0 Then
                Return False
            End If
            ' Converting Object to Integer throws on a NULL column, and this is outside any Try.
            mudtSYSTM(0).mintHAJIME = dtb.Rows(0)("hajime")
            mudtSYSTM(0).mintSIME = dtb.Rows(0)("sime")
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Inherits clsCOMMDB.mclsMASTER

        Public mintKaisya As Integer

        ''' <summary>会社の名称（MAIN, SUB, NM）をテーブルへ読む。</summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            ' Like every fncSQL_Fill caller, the rows are added to whatever dtb already holds.
            Return fncSQL_Fill(dtb, "SELECT main AS ""MAIN"", sub AS ""SUB"", nm AS ""NM"" FROM sname WHERE kaisya = @p0", mintKaisya)
        End Function
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Inherits clsCOMMDB.mclsMASTER

        Public mudtSYOHN() As udtSYOHN
        Public Structure udtSYOHN
            Dim mintKAISYA As Integer
            Dim mintTENPO As Integer
            Dim mlngCD As Long                  ''ＪＡＮ
            Dim mstrNAME As String
            Dim mintMAKER As Integer
            Dim mintBUMON As Integer
        End Structure

        Public Sub sub商品_Clear_All()
            ' Like subシステム_Clear_All, this must run and the key fields must be set before
            ' fnc商品_get.
            ReDim mudtSYOHN(0)
        End Sub

        ''' <summary>会社・店舗・ＪＡＮで商品を読む。ない時は False。</summary>
        Public Function fnc商品_get() As Boolean
            Dim dtb As New DataTable
            With mudtSYOHN(0)
                ' The three key fields of element 0 are the inputs; on success the same element
                ' receives the results.
                If fncSQL_Fill(dtb, "SELECT cd, nm, maker, bumon FROM syohn WHERE kaisya = @p0 AND tenpo = @p1 AND cd = @p2", .mintKAISYA, .mintTENPO, .mlngCD) = False OrElse dtb.Rows.Count = 0 Then
                    Return False
                End If
                .mlngCD = dtb.Rows(0)("cd")
                ' A NULL name becomes "" through ToString, while a NULL maker or bumon throws on
                ' conversion to Integer.
                .mstrNAME = dtb.Rows(0)("nm").ToString
                .mintMAKER = dtb.Rows(0)("maker")
                .mintBUMON = dtb.Rows(0)("bumon")
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Inherits clsCOMMDB.mclsMASTER

        ''' <summary>
        ''' mFrmSK5009.subMainTable_New_Set からだけ呼ばれ、その処理はどこからも呼ばれない。宣言のみ。
        ''' </summary>
        Public Function FncMAKER_DT_Get_Print(ByVal dtb As DataTable, ByVal blnItemTenpo As Boolean, ByVal blnAllTenpo As Boolean, ByVal strWhere1 As String, ByVal strWhere2 As String) As Boolean
            Return False
        End Function
    End Class
End Namespace

''Load で接続と共通クラスだけを受け取るマスタ
Namespace clsDBNRI
    ''' <summary>
    ''' These classes add nothing to mclsMASTER: they offer only its connection and common-class
    ''' fields and the protected fncSQL_Fill and fncSQL_Scalar.
    ''' </summary>
    Public Class mclsDBNRI
        Inherits clsCOMMDB.mclsMASTER
    End Class
End Namespace
Namespace clsBUNRI
    Public Class mclsBUNRI
        Inherits clsCOMMDB.mclsMASTER
    End Class
End Namespace
Namespace clsSIIRE
    Public Class mclsSIIRE
        Inherits clsCOMMDB.mclsMASTER
    End Class
End Namespace
Namespace clsKMF
    Public Class mclsKMF
        Inherits clsCOMMDB.mclsMASTER
    End Class
End Namespace
Namespace clsCLASS
    Public Class mclsCLASS
        Inherits clsCOMMDB.mclsMASTER
    End Class
End Namespace
Namespace clsREGMF
    Public Class mclsREGMF
        Inherits clsCOMMDB.mclsMASTER
    End Class
End Namespace
