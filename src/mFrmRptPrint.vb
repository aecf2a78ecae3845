''' <summary>
''' 帳票の実行：gintPrintType 1 表示（閉じるまでプレビュー）、2 即印字、3 ＰＤＦ書出し
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    Private Viewer1 As New DataDynamics.ActiveReports.ReportViewer

    Public Sub New()
        Me.Text = "印刷プレビュー"
        Me.ClientSize = New Size(1016, 708)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.KeyPreview = True
        Viewer1.Dock = DockStyle.Fill
        Me.Controls.Add(Viewer1)
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim rpt As RptSK2911_Out
        Dim strPrinter As String

        '進捗は抽出表示画面のファンクションキー欄へ
        gcntFP = gFrm抽出表示.CntFP1

        With gobjCommDB
            ' Advances the shared sequence from 1 to 999 and wraps: 998 becomes 999, while 999 or
            ' any higher value goes back to 1.
            .mintPrintSEQ_999 = If(.mintPrintSEQ_999 >= 999, 1, .mintPrintSEQ_999 + 1)
        End With

        rpt = New RptSK2911_Out
        ' Run fills rpt.Document before the Select below, so each print type works on the finished
        ' pages.
        rpt.Run()

        Select Case gintPrintType
            Case 1
                Me.Text = gHeaderTitle
                Viewer1.Document = rpt.Document
            Case 2
                strPrinter = gstrPrinterNm
                If strPrinter = "" Then
                    strPrinter = gstrIniプリンター
                End If
                rpt.Document.Print(strPrinter)
                ' As in Frm特別集計: Mono ignores Close while the extraction form is the active form.
                Me.DialogResult = DialogResult.OK
            Case 3
                rpt.Document.ExportPdf(gobjCommDB.mstrCSV_Write_File_Name)
                ' When the form was opened with ShowDialog, setting DialogResult ends it, so types
                ' 2 and 3 close without user action, while type 1 stays open until Escape or F1.
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.F1 Then
            Me.Close()
        End If
    End Sub
End Class
