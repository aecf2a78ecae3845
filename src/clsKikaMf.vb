''' <summary>
''' 企画マスタ：企画の検索、対象顧客数、店舗別・担当者別の投函数
''' </summary>
Public Class clsKikaMf
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mintKaisya As Integer
    Public mintCd As Integer
    ''' <summary>
    ''' Filled by fncKIKATR_KMF_Count. It stays 0 when the query fails.
    ''' </summary>
    Public mintKIKATR_MAX As Integer

    ''' <summary>
    ''' 店舗・開始日付・企画番号の範囲にある企画（CD, NM, STRDATE, ENDDATE, KEIHI, MEMO1）
    ''' </summary>
    Public Function FncKIKAMF_DataTable_Get1(ByVal dtb As DataTable, _
                                             ByVal intTenpo_S As Integer, ByVal intTenpo_E As Integer, _
                                             ByVal intDate_S As Integer, ByVal intDate_E As Integer, _
                                             ByVal intKikaku_S As Integer, ByVal intKikaku_E As Integer) As Boolean
        ' Reset removes both rows and columns, so the table ends up with exactly the six columns
        ' below.
        dtb.Reset()
        ' Parameters bind in order: mintKaisya, the store range, the start-date range and the
        ' kikaku range. Rows are ordered newest start date first, then by cd and tenpo.
        Return fncSQL_Fill(mcnnMate, dtb, _
            "SELECT cd AS ""CD"", nm AS ""NM"", strdate AS ""STRDATE"", enddate AS ""ENDDATE"", keihi AS ""KEIHI"", memo1 AS ""MEMO1"" FROM kikaku_mst" & _
            " WHERE kaisya = @p0 AND tenpo BETWEEN @p1 AND @p2 AND strdate BETWEEN @p3 AND @p4 AND cd BETWEEN @p5 AND @p6 ORDER BY strdate DESC, cd, tenpo", _
            mintKaisya, intTenpo_S, intTenpo_E, intDate_S, intDate_E, intKikaku_S, intKikaku_E)
    End Function

    ''' <summary>
    ''' 企画 mintCd の対象顧客のうち顧客マスタにある人数を mintKIKATR_MAX へ
    ''' </summary>
    Public Sub fncKIKATR_KMF_Count()
        Dim dtb As New DataTable
        mintKIKATR_MAX = 0
        If fncSQL_Fill(mcnnMate, dtb, _
            "SELECT COUNT(*) FROM kikaku_tr t JOIN kokyaku_mst k ON k.kaisya = t.kaisya AND k.cd = t.kokyaku WHERE t.kaisya = @p0 AND t.kikaku = @p1", _
            mintKaisya, mintCd) Then
            ' COUNT(*) always returns exactly one row, so Rows(0) exists whenever the fill
            ' succeeded.
            mintKIKATR_MAX = CInt(dtb.Rows(0)(0))
        End If
    End Sub

    ''' <summary>
    ''' 企画の対象顧客数（投函数）を顧客の店舗別(1)・担当者別(2)に CD, COUNT で
    ''' </summary>
    Public Function Fnc企画顧客数取得(ByVal intType As Integer, ByVal dtb As DataTable, ByVal intKikaku As Integer) As Boolean
        ' 2 groups by the customer's tanto, and any other value by tenpo. The inner join counts
        ' only customers found in kokyaku_mst.
        Dim strCD As String = If(intType = 2, "k.tanto", "k.tenpo")
        dtb.Reset()
        Return fncSQL_Fill(mcnnMate, dtb, _
            "SELECT " & strCD & " AS ""CD"", COUNT(*) AS ""COUNT"" FROM kikaku_tr t JOIN kokyaku_mst k ON k.kaisya = t.kaisya AND k.cd = t.kokyaku" & _
            " WHERE t.kaisya = @p0 AND t.kikaku = @p1 GROUP BY " & strCD & " ORDER BY 1", _
            mintKaisya, intKikaku)
    End Function
End Class
