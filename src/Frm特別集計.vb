''' <summary>
''' 特別集計：gintInType の集計を実行し、進捗を見せて、結果を gdtbOutDataTable に残して閉じる。
''' 291101 回収数（期間内に売上のある対象顧客数）、291102 売上（客数・点数・金額）。
''' </summary>
Public Class Frm特別集計
    Inherits Form

    Public gcnnMate As NpgsqlConnection
    Public gobjCommDB As clsCommDB
    Public gintInType As Integer
    ''' <summary>
    ''' In both queries a value of 2 groups by tanto, and any other value groups by tenpo.
    ''' </summary>
    Public PintType As Integer
    ''' <summary>
    ''' In 291102 a value of 0 drops the kikaku_tr filter, so sales of all customers are summed.
    ''' </summary>
    Public PintKikaku As Integer
    Public PintTender As Integer
    Public PintDate_S As Integer
    Public PintDate_E As Integer
    Public gdtbOutDataTable As DataTable
    ''' <summary>
    ''' Holds the row count on success. It is -1 for an unknown gintInType or a failed query, so 0
    ''' means the query ran and found no rows.
    ''' </summary>
    Public gintOutMax As Integer

    Private WithEvents lblMsg As New Label
    Private pbr As New ProgressBar

    Public Sub New()
        Me.Text = "集計中"
        Me.ClientSize = New Size(320, 70)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        lblMsg.SetBounds(10, 8, 300, 20)
        pbr.SetBounds(10, 34, 300, 20)
        ' Two steps: the bar is set to 1 when work starts and to 2 when it ends.
        pbr.Maximum = 2
        Me.Controls.Add(lblMsg)
        Me.Controls.Add(pbr)
    End Sub

    ''' <summary>
    ''' Shown comes only at the first showing, and the form is shown again for every fetch.
    ''' </summary>
    Private Sub Frm特別集計_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ' BeginInvoke queues sub集計 on the UI thread to run after the form has finished
            ' becoming visible, so the dialog is on screen before the query blocks.
            Me.BeginInvoke(New MethodInvoker(AddressOf sub集計))
        End If
    End Sub

    Private Sub sub集計()
        Dim strCD As String
        Dim strSQL As String = ""

        lblMsg.Text = "集計中です。(" & gintInType & ")"
        pbr.Value = 1
        ' Paints the label and bar now, because the query that follows blocks the UI thread and
        ' nothing repaints until it returns.
        Me.Refresh()

        ' A fresh table each run keeps the columns of one type from mixing with those of the
        ' other.
        gdtbOutDataTable = New DataTable
        Select Case gintInType
            Case 291101
                strCD = If(PintType = 2, "k.tanto", "k.tenpo")
                ' A target customer counts once per CD if it has at least one sale in the range,
                ' however many sales it has. For example, three sales give a count of 1.
                strSQL = "SELECT " & strCD & " AS ""CD"", COUNT(*) AS ""COUNT"" FROM kikaku_tr t JOIN kokyaku_mst k ON k.kaisya = t.kaisya AND k.cd = t.kokyaku" & _
                         " WHERE t.kaisya = @p0 AND t.kikaku = @p1 AND EXISTS (SELECT 1 FROM uriage_tr u WHERE u.kaisya = t.kaisya AND u.kokyaku = t.kokyaku" & _
                         " AND u.hiduke BETWEEN @p2 AND @p3 AND (@p4 = 0 OR u.tender = @p4)) GROUP BY " & strCD & " ORDER BY 1"
            Case 291102
                strCD = If(PintType = 2, "u.tanto", "u.tenpo")
                strSQL = "SELECT " & strCD & " AS ""CD"", COUNT(*) AS ""DATA1"", SUM(u.tensu) AS ""DATA2"", SUM(u.kingaku) AS ""DATA3"" FROM uriage_tr u" & _
                         " WHERE u.kaisya = @p0 AND (@p1 = 0 OR u.kokyaku IN (SELECT t.kokyaku FROM kikaku_tr t WHERE t.kaisya = u.kaisya AND t.kikaku = @p1))" & _
                         " AND u.hiduke BETWEEN @p2 AND @p3 AND (@p4 = 0 OR u.tender = @p4) GROUP BY " & strCD & " ORDER BY 1"
        End Select

        ' The values bind by position to @p0..@p4: 会社, 企画, start, end, tender. An empty strSQL
        ' skips the query and yields -1.
        If strSQL <> "" AndAlso fncSQL_Fill(gcnnMate, gdtbOutDataTable, strSQL, gintIni会社, PintKikaku, PintDate_S, PintDate_E, PintTender) Then
            gintOutMax = gdtbOutDataTable.Rows.Count
        Else
            gintOutMax = -1
        End If
        pbr.Value = 2
        ' Mono ignores Close while another modal form (the extraction form) is still the active
        ' form; the dialog result ends ShowDialog whichever form is active.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
