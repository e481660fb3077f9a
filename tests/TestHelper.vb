
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: database rows, and a run of the real program (Sub Main's objects, mFrmSK5009, the dialog) on a UI
''' thread, driven by a script of user actions. Each step returns False while what it waits for (a message box, the
''' save dialog) is not open yet, and is tried again on the next tick.
''' </summary>
Public Module TestHelper

    Public Const C_接続 As String = "Host=localhost;Port=5432;Database=sk5009;Username=sk5009;Password=sk5009"
    Public gstrメッセージ As New List(Of String)     ''message boxes seen, in order
    Public gstr設定置換 As String()                   ''(from, to) in the shipped settings, for the next start only

    Public Sub subSQL(ByVal strSQL As String)
        Using cnn As New NpgsqlConnection(C_接続)
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function fncSQL(ByVal strSQL As String) As Object
        Using cnn As New NpgsqlConnection(C_接続)
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Company 1's masters and allocation rows for the tests: two source stores, a fold, a zero line.</summary>
    Public Sub subテストデータ()
        subSQL("DELETE FROM tenpo; DELETE FROM bumon; DELETE FROM tanto; DELETE FROM syohn; DELETE FROM sname; DELETE FROM bunpai;" &
               "INSERT INTO tenpo VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '港店');" &
               "INSERT INTO bumon VALUES (1, 10, 'シャツ'), (1, 20, 'パンツ');" &
               "INSERT INTO tanto VALUES (1, 1, '山田'), (1, 7, '鈴木');" &
               "INSERT INTO syohn VALUES (1, 1, 4900000000011, '半袖シャツ', 120, 10), (1, 2, 4900000000028, 'チノパン', 130, 20);" &
               "INSERT INTO sname VALUES (1, 6, 3, 'Ｍ'), (1, 8, 5, 'ホワイト');" &
               "INSERT INTO bunpai (kaisya, bflag, sdate, denp, tenpo, hinban, jan, sizeno, colono, outtenpo, kosu) VALUES" &
               " (1, 1, 20261210, 1001, 1, 'SH-100', 4900000000011, 3, 5, 3, 2)," &
               " (1, 1, 20261210, 1001, 1, 'SH-100', 4900000000011, 3, 5, 3, 1500)," &
               " (1, 2, 20261211, 2001, 2, 'PT-200', 4900000000028, 3, 5, 1, 4)," &
               " (1, 1, 20261212, 1002, 2, 'ZR-000', 4900000000028, 0, 0, 1, 0)")
    End Sub

    ''' <summary>Runs a command (xdotool, pdftotext) and returns what it printed.</summary>
    Public Function fncコマンド(ByVal strFile As String, ByVal strArgs As String) As String
        Dim psi As New ProcessStartInfo(strFile, strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using prc As Process = Process.Start(psi)
            Dim str As String = prc.StandardOutput.ReadToEnd()
            prc.WaitForExit()
            Return str.Trim()
        End Using
    End Function

    Public Function fnc共通設定File() As String
        Return Path.Combine(Application.StartupPath, "INI", "SK_共通初期設定.xml")
    End Function

    Public Function fnc画面定義File() As String
        Return Path.Combine(Application.StartupPath, "INI", "SK5009_移動・ﾌｫﾛｰ・配分表印字.xml")
    End Function

    ''' <summary>
    ''' Starts the program as Sub Main does and runs the steps once the dialog is shown. Returns when the program
    ''' has ended (F1, or a close), or fails after 60 seconds.
    ''' </summary>
    Public Sub sub起動(ByVal ParamArray steps() As Object)
        Dim queue As New List(Of Func(Of Boolean))
        For Each obj As Object In steps
            If TypeOf obj Is Func(Of Boolean)() Then
                queue.AddRange(CType(obj, Func(Of Boolean)()))
            Else
                queue.Add(CType(obj, Func(Of Boolean)))
            End If
        Next
        Dim exError As Exception = Nothing
        gstrメッセージ.Clear()
        ''the program reads INI\ beside the running exe (here the test host): put the shipped settings there
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "INI"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "SK_共通初期設定.xml"), fnc共通設定File(), True)
        If gstr設定置換 IsNot Nothing Then
            Dim sjis As Encoding = Encoding.GetEncoding("Shift_JIS")
            File.WriteAllText(fnc共通設定File(), File.ReadAllText(fnc共通設定File(), sjis).Replace(gstr設定置換(0), gstr設定置換(1)), sjis)
            gstr設定置換 = Nothing
        End If
        Dim th As New Thread(
            Sub()
                Try
                    subオブジェクト生成()
                    Dim tmr As New Windows.Forms.Timer With {.Interval = 150}
                    Dim ctl As New Control
                    ctl.CreateControl()
                    Dim intRunning As Integer = 0           ''steps begun and not yet returned
                    AddHandler tmr.Tick,
                        Sub()
                            If queue.Count = 0 OrElse Not (fncモーダル有り() OrElse (gFrmプリント範囲 IsNot Nothing AndAlso gFrmプリント範囲.Visible)) Then
                                Exit Sub
                            End If
                            If intRunning > 0 And Not fncモーダル有り() Then
                                Exit Sub
                            End If
                            Dim fnc As Func(Of Boolean) = queue(0)
                            queue.RemoveAt(0)
                            intRunning += 1
                            ''posted, so that a step that opens a modal window does not hold the timer
                            ctl.BeginInvoke(Sub()
                                                Dim blnDone As Boolean = True
                                                Try
                                                    blnDone = fnc()
                                                Catch ex As Exception
                                                    exError = ex
                                                End Try
                                                If Not blnDone Then
                                                    queue.Insert(0, fnc)
                                                End If
                                                intRunning -= 1
                                            End Sub)
                        End Sub
                    tmr.Start()
                    Application.Run(New mFrmSK5009)
                    tmr.Stop()
                Catch ex As Exception
                    exError = ex
                End Try
            End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        If Not th.Join(60000) Then
            th.Abort()
            Throw New TimeoutException("program did not end; steps left: " & queue.Count & "; open: " & String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType.Name & " " & f.Text)))
        End If
        If exError IsNot Nothing Then
            Throw New Exception("step failed", exError)
        End If
        Assert.Empty(queue)
    End Sub

    Private Function fncモーダル有り() As Boolean
        Return Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal AndAlso f.Visible AndAlso Not TypeOf f Is Frmプリント範囲)
    End Function

    Private Function fncForm(ByVal strType As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = strType AndAlso f.Visible)
    End Function

    Private Function fncボタン(ByVal frm As Form, ByVal strText As String) As Button
        Return frm.Controls.OfType(Of Button).First(Function(b) b.Text = strText)
    End Function

    ''' <summary>Runs an action on the dialog (typing, ticking boxes) and goes on.</summary>
    Public Function 操作(ByVal act As Action(Of Frmプリント範囲)) As Func(Of Boolean)
        Return Function()
                   act(gFrmプリント範囲)
                   Return True
               End Function
    End Function

    ''' <summary>Presses a function key on the dialog: slot 1..12 = F1..F12, 13..24 = Shift+F1..F12.</summary>
    Public Function キー(ByVal intSlot As Integer) As Func(Of Boolean)
        Return Function()
                   Dim k As Keys = Keys.F1 + ((intSlot - 1) Mod 12)
                   If intSlot > 12 Then
                       k = k Or Keys.Shift
                   End If
                   GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(gFrmプリント範囲, New Object() {New KeyEventArgs(k)})
                   Return True
               End Function
    End Function

    ''' <summary>Opens the store choice (its button), ticks the stores at these places of the list and presses 決定.</summary>
    Public Function 店舗選択(ByVal ParamArray intIdx() As Integer) As Func(Of Boolean)()
        Return {操作(Sub(f) f.btn店舗.PerformClick()),
                Function()
                    Dim frm As Form = fncForm("Frm店舗選択")
                    If frm Is Nothing OrElse Not fncボタン(frm, "決定").CanSelect Then
                        Return False
                    End If
                    For Each i As Integer In intIdx
                        frm.Controls.OfType(Of CheckedListBox).First.SetItemChecked(i, True)
                    Next
                    fncボタン(frm, "決定").PerformClick()
                    Return True
                End Function}
    End Function

    ''' <summary>Types the date range into the dialog.</summary>
    Public Function 日付(ByVal strFrom As String, ByVal strTo As String) As Func(Of Boolean)
        Return 操作(Sub(f)
                      f.txt日付From.Text = strFrom
                      f.txt日付To.Text = strTo
                  End Sub)
    End Function

    ''' <summary>Answers the message box that is open with the button of that text (Yes, No, OK).</summary>
    Public Function 応答(ByVal strButton As String) As Func(Of Boolean)
        Return Function()
                   Dim frm As Form = fncForm("MessageBoxForm")
                   If frm Is Nothing Then
                       Return False
                   End If
                   gstrメッセージ.Add(String.Join("|", frm.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(frm)))))
                   If Not fncボタン(frm, strButton).CanSelect Then
                       Return False
                   End If
                   fncボタン(frm, strButton).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Types a file name into the save dialog and presses Return (xdotool, as a user types), or presses Cancel when strFile is Nothing.</summary>
    Public Function 保存(ByVal strFile As String) As Func(Of Boolean)
        Return Function()
                   Dim frm As Form = fncForm("DialogForm")
                   If frm Is Nothing OrElse Not fncボタン(frm, "Save").CanSelect Then
                       Return False
                   End If
                   If strFile Is Nothing Then
                       fncボタン(frm, "Cancel").PerformClick()
                   Else
                       Thread.Sleep(300)
                       Process.Start("xdotool", "type --delay 20 " & strFile).WaitForExit()
                       Process.Start("xdotool", "key Return").WaitForExit()
                   End If
                   Return True
               End Function
    End Function

End Module
