''' <summary>
''' 分配データ：SK5009 の抽出（FncSK5009_分配_To_DataTable）と印字済みの更新（fnc分配_変更）。
''' </summary>
Namespace clsBUNPAI
    ''' <summary>
    ''' Search fields (mintKAISYA and the mintSK_ fields) feed FncSK5009_分配_To_DataTable, while the
    ''' key fields, mintTNMTNO, mstrPGMID and element 0 of mudtBUNPAI feed fnc分配_変更; both run on the
    ''' mcnnMate field inherited from mclsMASTER.
    ''' </summary>
    Public Class mclsBUNPAI
        Inherits clsCOMMDB.mclsMASTER

        ''抽出条件
        Public mintKAISYA As Integer
        ''' <summary>
        ''' Bound as an array and matched with ANY, so a row qualifies when its bflag equals any
        ''' element; an empty array matches no row, and mintSK_TENPO works the same way for tenpo.
        ''' </summary>
        Public mintSK_BFLAG() As Integer                ''1:発注 2:仕入 3:ﾌｫﾛｰ 4:在庫（0 は対象外）
        Public mintSK_TENPO() As Integer                ''出荷店舗（0 は対象外）
        Public mintSK_S_SDATE As Integer
        Public mintSK_E_SDATE As Integer
        Public mintSK_PRINT_FLAG As Integer             ''0:未印字 1:印字済み
        ''更新
        Public mudtBUNPAI() As udtBUNPAI
        Public mintBUNPAI_Max As Integer
        Public mintBFLAG As Integer
        Public mintSDATE As Integer
        Public mintDENP As Integer
        Public mbln有効(19) As Boolean                  ''19:印字日
        Public mintTNMTNO As Integer
        Public mstrPGMID As String = ""

        Public Structure udtBUNPAI
            Dim mintPRDATE As Integer
        End Structure

        ''' <summary>条件に合う分配データを dtb へ読む。</summary>
        Public Function FncSK5009_分配_To_DataTable(ByVal dtb As DataTable) As Boolean
            ' Only the value 1 selects printed rows (prdate <> 0); every other value, not just 0,
            ' selects rows whose prdate is 0.
            Dim strPrint As String = " AND prdate = 0"
            If mintSK_PRINT_FLAG = 1 Then
                strPrint = " AND prdate <> 0"
            End If
            ' The sdate range includes both ends, so a start date after the end date returns no
            ' rows; the quoted aliases give the DataTable upper-case columns such as BFLAG, and
            ' the five values bind to @p0 to @p4 in order.
            Return fncSQL_Fill(dtb, "SELECT bflag AS ""BFLAG"", tenpo AS ""TENPO"", hinban AS ""HINBAN"", jan AS ""JAN"", sizeno AS ""SIZENO"", colono AS ""COLONO"", outtenpo AS ""OUTTENPO"", kosu AS ""KOSU"", denp AS ""DENP"", sdate AS ""SDATE""" &
                               " FROM bunpai WHERE kaisya = @p0 AND bflag = ANY(@p1) AND tenpo = ANY(@p2) AND sdate BETWEEN @p3 AND @p4" & strPrint,
                               mintKAISYA, mintSK_BFLAG, mintSK_TENPO, mintSK_S_SDATE, mintSK_E_SDATE)
        End Function

        ''' <summary>会社・分配・日付・伝票の分配データへ、有効な項目（19:印字日）を書く。</summary>
        Public Function fnc分配_変更() As Boolean
            If mbln有効(19) = False Then
                Return True
            End If
            Try
                ' Every row with this company, bflag, sdate and denp gets the same prdate, so a
                ' whole slip is marked at once; matching no row still returns True.
                Using cmd As New NpgsqlCommand("UPDATE bunpai SET prdate = @prdate, tnmtno = @tnmtno, pgmid = @pgmid WHERE kaisya = @kaisya AND bflag = @bflag AND sdate = @sdate AND denp = @denp", mcnnMate)
                    ' Only element 0 is read; a Nothing or empty mudtBUNPAI throws here, and the
                    ' Catch turns that into False.
                    cmd.Parameters.AddWithValue("prdate", mudtBUNPAI(0).mintPRDATE)
                    cmd.Parameters.AddWithValue("tnmtno", mintTNMTNO)
                    cmd.Parameters.AddWithValue("pgmid", mstrPGMID)
                    cmd.Parameters.AddWithValue("kaisya", mintKAISYA)
                    cmd.Parameters.AddWithValue("bflag", mintBFLAG)
                    cmd.Parameters.AddWithValue("sdate", mintSDATE)
                    cmd.Parameters.AddWithValue("denp", mintDENP)
                    cmd.ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
