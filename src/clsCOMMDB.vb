Namespace clsCOMMDB

    ''' <summary>
    ''' 共通クラス：共通初期設定ファイル、データベース接続、システム日時、メッセージ、ＣＳＶ書出し。
    ''' </summary>
    Public Class mclsCOMMDB

        ''共通初期設定ファイル（実行フォルダの INI 配下）
        Const C_共通設定_File As String = "\INI\SK_共通初期設定.xml"
        ''' <summary>
        ''' The same encoding is used to read and write the settings XML and to write CSV lines, so
        ''' both file kinds stay in Shift_JIS.
        ''' </summary>
        Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        ''' <summary>
        ''' One serializer serves both pfc共通開始 and psb共通終了, so the file is written back with the
        ''' same XmlCommon shape it was read with.
        ''' </summary>
        Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlCommon))

        ''' <summary>
        ''' Must be set before pfc共通開始 and should not end in a backslash: "C:\App" gives
        ''' "C:\App\INI\SK_共通初期設定.xml".
        ''' </summary>
        Public mstrPATH As String = ""
        Public Xml初期設定 As XmlCommon
        ''' <summary>
        ''' pfcDBOpen replaces this object with a new connection, so a reference copied elsewhere
        ''' before that call keeps pointing at this unopened one.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection = New NpgsqlConnection
        ''システム日時
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        ''メッセージ
        Public mstrMsg_1 As String = ""
        Public mstrMsg_2 As String = ""
        ''ＣＳＶ書出し
        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        ''' <summary>
        ''' Set by pfcCSV_Write_Main on every path; callers check it before calling
        ''' pfcCSV_Write_Item.
        ''' </summary>
        Public mintCSV_Write_Status As Integer          ''0:選択 1:フォルダエラー 2:キャンセル 9:その他
        ''帳票ＳＥＱ
        Public mintPrintSEQ_999 As Integer

        ''' <summary>共通初期設定ファイルを読み込む。読めない時は False。</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using xmlFile As New StreamReader(mstrPATH & C_共通設定_File, Shift_JIS)
                    ' Any failure (missing file, bad XML, wrong shape) is caught below and returns
                    ' False, leaving Xml初期設定 unchanged.
                    Xml初期設定 = CType(serializer.Deserialize(xmlFile), XmlCommon)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>共通初期設定ファイルへ書き戻す。</summary>
        Public Sub psb共通終了()
            ' Overwrites the whole file; there is no Try, so a write failure reaches the caller.
            Using xmlFile As New StreamWriter(mstrPATH & C_共通設定_File, False, Shift_JIS)
                serializer.Serialize(xmlFile, Xml初期設定)
            End Using
        End Sub

        ''' <summary>接続文字列（Xmlオラクル）でデータベースを開く。</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                ' Needs Xml初期設定 loaded by pfc共通開始 first; a bad connection string or an unreachable
                ' server returns False.
                mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>データベースの日付（yyyymmdd）と時刻（hhmmss）を取得する。</summary>
        Public Sub pfcGetSysdate()
            ' now() is fixed for the transaction, so date and time come from the same instant; the
            ' int cast drops leading zeros, so 09:05:07 becomes 90507.
            Using cmd As New NpgsqlCommand("SELECT to_char(now(), 'YYYYMMDD')::int, to_char(now(), 'HH24MISS')::int", mcnnMate)
                Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                    dr.Read()
                    mintSYSDATE = dr.GetInt32(0)
                    mintSYSDATE_Time = dr.GetInt32(1)
                End Using
            End Using
        End Sub

        ''' <summary>メッセージ番号 1・2 の文言を mstrMsg_1・mstrMsg_2 へ。番号 1 がない時は False。</summary>
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            mstrMsg_1 = fncMSG_Read(intNo1)
            mstrMsg_2 = fncMSG_Read(intNo2)
            ' Success depends on message 1 only; a missing message 2 leaves mstrMsg_2 empty but
            ' still returns True, and a database error looks the same as a missing message.
            Return mstrMsg_1 <> ""
        End Function

        Private Function fncMSG_Read(ByVal intNo As Integer) As String
            Try
                Using cmd As New NpgsqlCommand("SELECT msg FROM msg WHERE no = @no", mcnnMate)
                    cmd.Parameters.AddWithValue("no", intNo)
                    Dim obj As Object = cmd.ExecuteScalar()
                    ' ExecuteScalar gives Nothing when no row matches; a NULL msg comes back as
                    ' DBNull, whose ToString is also "".
                    If obj Is Nothing Then
                        Return ""
                    End If
                    Return obj.ToString
                End Using
            Catch ex As Exception
                Return ""
            End Try
        End Function

        ''' <summary>保存ダイアログで書出しファイルを選ぶ。結果は mintCSV_Write_Status と選んだフォルダ。</summary>
        Public Sub pfcCSV_Write_Main()
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        ' On cancel, mstrCSV_Write_File_Name keeps its earlier value.
                        mintCSV_Write_Status = 2
                        Exit Sub
                    End If
                    mstrCSV_Write_File_Name = dlg.FileName
                End Using
                ' The check ignores case, so with ".csv" "out.CSV" is kept and "out" becomes
                ' "out.csv"; an empty mstrCSV_Write_Filter_Chk never appends anything.
                If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                    mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
                End If
                If Not Directory.Exists(Path.GetDirectoryName(mstrCSV_Write_File_Name)) Then
                    mintCSV_Write_Status = 1
                    Exit Sub
                End If
                ' The chosen folder becomes the InitialDirectory of the next dialog.
                mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                mintCSV_Write_Status = 0
            Catch ex As Exception
                ' For example, a malformed Filter string makes the dialog throw and ends up here
                ' as 9.
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>選んだファイルへ１行を Shift_JIS で書く（blnAppend False は新規作成）。</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                ' The file is opened and closed on each call; pass blnAppend False only for the
                ' first line, because it truncates the file.
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    ' Text already ending in CRLF is written as is; anything else, including text
                    ' ending in a bare LF, gets one CRLF appended.
                    If strText.EndsWith(vbCrLf) Then
                        sw.Write(strText)
                    Else
                        sw.Write(strText & vbCrLf)
                    End If
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>共通初期設定（各項目は文字列で保存）</summary>
        Public Structure XmlCommon
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            Dim Xmlオラクル As String              ''接続文字列
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            Dim XmlLOG As String
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String
            Dim Xml検索 As String
            Dim Xml処理店舗 As String
            Dim Xmlプリンター As String
            Dim Xml週開始曜日 As String
        End Structure

    End Class

    ''' <summary>マスタクラス共通：接続と共通クラス</summary>
    Public Class mclsMASTER
        ''' <summary>
        ''' This connection is separate from mclsCOMMDB.mcnnMate and must be assigned an open
        ''' connection before fncSQL_Fill or fncSQL_Scalar is used.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As mclsCOMMDB

        ''' <summary>パラメータ付きＳＱＬの結果を DataTable に読む。</summary>
        Protected Function fncSQL_Fill(ByVal dtb As DataTable, ByVal strSQL As String, ParamArray objParam() As Object) As Boolean
            Try
                Using cmd As New NpgsqlCommand(strSQL, mcnnMate)
                    ' Parameters are named p0, p1, … in argument order to match @p0, @p1 in the
                    ' SQL; AddWithValue infers the type, so an Integer() goes as a PostgreSQL
                    ' array, as ANY() needs.
                    For i As Integer = 0 To objParam.Length - 1
                        cmd.Parameters.AddWithValue("p" & i, objParam(i))
                    Next
                    Using da As New NpgsqlDataAdapter(cmd)
                        ' Fill adds to rows already in dtb rather than replacing them, so callers
                        ' pass an empty table.
                        da.Fill(dtb)
                    End Using
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>パラメータ付きＳＱＬの最初の値（ない時は Nothing）。</summary>
        Protected Function fncSQL_Scalar(ByVal strSQL As String, ParamArray objParam() As Object) As Object
            ' Unlike fncSQL_Fill there is no Try, so database errors reach the caller; the result
            ' is Nothing for no row and DBNull for a NULL value.
            Using cmd As New NpgsqlCommand(strSQL, mcnnMate)
                For i As Integer = 0 To objParam.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, objParam(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class

End Namespace
