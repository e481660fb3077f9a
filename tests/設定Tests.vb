''' <summary>Shift+F5 設定: the printer.</summary>
Public Class 設定Tests

    ''' <summary>Picks the printer in the settings window that is open and presses the button of that text.</summary>
    Private Function 設定(ByVal strPrinter As String, ByVal strButton As String) As Func(Of Boolean)
        Return Function()
                   ' The step returns False until the settings window exists and is visible.
                   Dim frm As FrmSK5009_設定 = Application.OpenForms.OfType(Of FrmSK5009_設定).FirstOrDefault
                   If frm Is Nothing OrElse Not frm.Visible Then
                       Return False
                   End If
                   ' The printer is chosen by setting SelectedItem to the name string; Cancel must
                   ' then leave both the global value and the file unchanged.
                   frm.lstプリンター.SelectedItem = strPrinter
                   If strButton = "OK" Then
                       frm.btnOK.PerformClick()
                   Else
                       frm.btnCancel.PerformClick()
                   End If
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub 選んだプリンターを定義ファイルに書き取消では変えない()
        subテストデータ()
        ' Deleting the file makes the first start write defaults, which hold an empty printer
        ' element.
        File.Delete(fnc画面定義File())
        Dim lst As New List(Of String)
        Dim 記録 As Func(Of Boolean) = 操作(Sub(f) lst.AddRange({gstrPrinterNm, File.ReadAllText(fnc画面定義File(), Encoding.GetEncoding("Shift_JIS"))}))
        ' After Cancel, the record holds "" and <Xmlプリンター />. After OK, it holds PDF in both the
        ' global value and the file.
        sub起動(キー(17), 設定("PDF", "Cancel"), 記録, キー(17), 設定("PDF", "OK"), 記録, キー(1))
        ' A second start reads header name 11 back as PDF, so the choice persisted.
        sub起動(操作(Sub(f) lst.Add(f.CntHP.mcntHP_NAME(11))), キー(1))
        Assert.Equal("", lst(0))
        Assert.Contains("<Xmlプリンター />", lst(1))
        Assert.Equal("PDF", lst(2))
        Assert.Contains("<Xmlプリンター>PDF</Xmlプリンター>", lst(3))
        Assert.Equal("PDF", lst(4))
        File.Delete(fnc画面定義File())
    End Sub

End Class
