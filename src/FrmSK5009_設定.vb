''' <summary>
''' 設定（Shift+F5）：印字するプリンターを選び、画面定義ファイルの Xmlプリンター と gstrPrinterNm に保存する。
''' </summary>
Public Class FrmSK5009_設定
    Inherits Form

    Public lstプリンター As New ListBox
    Public WithEvents btnOK As New Button
    Public btnCancel As New Button

    Public Sub New()
        ' The title takes the program ID from the module variable gstrPGMID.
        Me.Text = gstrPGMID & " 設定"
        Me.ClientSize = New Size(420, 260)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Dim lbl As New Label With {.Text = "プリンター", .Location = New Point(12, 12), .AutoSize = True}
        lstプリンター.SetBounds(12, 36, 396, 170)
        btnOK.Text = "ＯＫ"
        btnOK.SetBounds(232, 218, 84, 30)
        btnCancel.Text = "キャンセル"
        btnCancel.SetBounds(324, 218, 84, 30)
        ' Cancel closes the dialog through its DialogResult, but OK has none, so the dialog closes
        ' only when btnOK_Click runs to its end.
        btnCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lbl, lstプリンター, btnOK, btnCancel})
    End Sub

    ''' <summary>インストールされているプリンターを並べ、今のプリンターを選んでおく。</summary>
    Private Sub FrmSK5009_設定_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The list shows the printers installed on this machine, in the order the system reports
        ' them.
        For Each strName As String In PrinterSettings.InstalledPrinters
            lstプリンター.Items.Add(strName)
        Next
        ' IndexOf returns -1 when gstrPrinterNm is not among the installed names, so no row is
        ' selected and OK does nothing until the user picks one.
        lstプリンター.SelectedIndex = lstプリンター.Items.IndexOf(gstrPrinterNm)
    End Sub

    ''' <summary>選んだプリンターを画面定義ファイルと gstrPrinterNm へ保存して閉じる。</summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' With no selection the dialog stays open, and neither the file nor gstrPrinterNm changes.
        If lstプリンター.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim serializer As New XmlSerializer(GetType(mFrmSK5009.XmlData))
        ' The file path combines gstrAPL_PATH with the file name held by gFrmプリント範囲, so both must
        ' be set before OK is pressed.
        Dim strFile As String = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
        Dim udtXml As mFrmSK5009.XmlData
        ' The whole definition is read and written back with only the printer changed, so the
        ' other settings survive the round trip; the reader is closed before the writer opens the
        ' same file, and both use Shift_JIS.
        Using xmlFile As New StreamReader(strFile, Shift_JIS)
            udtXml = CType(serializer.Deserialize(xmlFile), mFrmSK5009.XmlData)
        End Using
        udtXml.Xmlプリンター = lstプリンター.SelectedItem.ToString
        Using xmlFile As New StreamWriter(strFile, False, Shift_JIS)
            serializer.Serialize(xmlFile, udtXml)
        End Using
        ' The global changes only after the file has been written, so if the read or the write
        ' throws, gstrPrinterNm keeps its old value.
        gstrPrinterNm = udtXml.Xmlプリンター
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
