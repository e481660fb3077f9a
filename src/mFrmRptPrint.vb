Option Explicit On

''' <summary>
''' Report form behind F5 表示, F6 即印字 and F7 ＰＤＦ. gFrmプリント範囲_Out constructs it before the fetch fills
''' gdtbMain, so the report (which reads gdtbMain.Rows.Count when constructed) is created only in Shown. By
''' gintPrintType: 1 shows the pages until the user closes the window (Escape or close box), 2 prints them on
''' gstrPrinterNm (the default printer when blank) and closes, 3 writes the PDF to
''' gobjCommDB.mstrCSV_Write_File_Name and closes. A failure shows message 20 in the dialog's footer.
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    ''****************************************
    ''  変数定義
    ''****************************************
    ''' <summary>The report of the last run; Nothing until Shown.</summary>
    Public mRpt As RptSK5009_Out
    ''' <summary>Shows the pages (type 1).</summary>
    Public mViewer As DataDynamics.ActiveReports.Viewer.Viewer
    ''' <summary>True once the report ran and was shown, printed or written without error.</summary>
    Public mblnOK As Boolean

    Public Sub New()
        MyBase.New()
        Me.Text = "移動・ﾌｫﾛｰ・配分表印字"
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(1180, 780)
        mViewer = New DataDynamics.ActiveReports.Viewer.Viewer
        mViewer.Dock = DockStyle.Fill
        Me.Controls.Add(mViewer)
    End Sub

    ''************************************************************************************************
    ''  Load : 即印字・ＰＤＦは小さな進行表示だけの画面にする
    ''************************************************************************************************
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If gintPrintType <> 1 Then
            mViewer.Visible = False
            Me.ClientSize = New Size(320, 40)
            Me.Text = If(gintPrintType = 2, "即印字中…", "ＰＤＦ書出し中…")
        End If
    End Sub

    ''************************************************************************************************
    ''  Shown : 帳票作成 → 表示／即印字／ＰＤＦ
    ''************************************************************************************************
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            ''進行表示はプリント範囲画面のフッターへ
            gcntFP = gFrmプリント範囲.CntFP
            ''印字SEQ（1～999で循環）
            gobjCommDB.mintPrintSEQ_999 = gobjCommDB.mintPrintSEQ_999 Mod 999 + 1

            mRpt = New RptSK5009_Out
            mRpt.Run()

            Select Case gintPrintType
                Case 1
                    mViewer.Document = mRpt.Document
                Case 2
                    mRpt.Document.Printer.PrinterName = gstrPrinterNm      ''空欄は通常使うプリンター
                    mRpt.Document.Print(False, False)
                Case 3
                    Dim objPdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                    objPdf.Export(mRpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
            End Select
            mblnOK = True
        Catch ex As Exception
            With gobjCommDB
                gFrmプリント範囲.CntFP.mcntFPstrMsg = If(.FncGET_MSG(20, 20), .mstrMsg_1, ex.Message)
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        If gintPrintType <> 1 OrElse Not mblnOK Then Me.Close()
    End Sub

    ''************************************************************************************************
    ''  KeyDown : Escape で閉じる
    ''************************************************************************************************
    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
