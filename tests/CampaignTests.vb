''' <summary>F12 in the print-range dialog and the fetch steps of the extraction form (F5 to F8).</summary>
Public Class CampaignTests
    ''' <summary>
    ''' Joins one column of a table, each value read as Decimal and shown with at most two decimals
    ''' and no trailing zeros, so 12.2807 becomes 12.28 and 1000 stays 1000; a DBNull cell makes
    ''' CDec throw.
    ''' </summary>
    Private Shared Function Rows(ByVal dtb As DataTable, ByVal strColumn As String) As String
        Return String.Join(",", dtb.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(strColumn)).ToString("0.##")))
    End Function

    ''' <summary>
    ''' The steps run in order: F12 on the dialog opens the extraction form, whose step reads both
    ''' grids and presses F1 to leave it, after which F1 on the dialog ends the program.
    ''' </summary>
    <Fact>
    Public Sub F12_lists_the_campaigns_with_their_targets_and_the_comparison_all_sales_row_first()
        TestEnv.Reset() : TestData.Seed()
        Dim intBase, intSub As Integer
        Dim strSubFirst As String = ""
        Dim ui As New Ui
        ui.OnDialog(Sub() Ui.Press(gFrmプリント範囲.CntFP, 12)) _
          .OnExtraction(Sub()
                            intBase = gFrm抽出表示.dgv基準企画.Rows.Count
                            intSub = gFrm抽出表示.dgv対比企画.Rows.Count
                            strSubFirst = CStr(gFrm抽出表示.dgv対比企画.Rows(0).Cells("MEMO1").Value)
                            Ui.Press(gFrm抽出表示.CntFP1, 1)
                        End Sub) _
          .OnDialog(Sub() Ui.Press(gFrmプリント範囲.CntFP, 1)).Run()
        ' Both seeded campaigns, 10 and 20, fall in the default range, and campaign 20 is listed
        ' first.
        Assert.Equal(2, intBase)
        Assert.Equal("20,10", String.Join(",", gdtbKikakuMain.Rows.Cast(Of DataRow)().Select(Function(r) r("CD"))))
        ' COUNT is the number of targeted customers: campaign 20 targets customers 58 to 60,
        ' giving 3, and campaign 10 targets 1 to 77, giving 77.
        Assert.Equal("3,77", Rows(gdtbKikakuMain, "COUNT"))
        ' The comparison grid has one row more than the base grid, and its first row is the
        ' all-sales row.
        Assert.Equal(3, intSub)
        Assert.Equal("基準企画と同一で全売上", strSubFirst)
    End Sub
End Class

Public Class CampaignFetchTests
    ''' <summary>
    ''' Formats the values as Rows in CampaignTests does, but over the fetched result table
    ''' gdtbMain.
    ''' </summary>
    Private Shared Function Col(ByVal strColumn As String) As String
        Return String.Join(",", gdtbMain.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(strColumn)).ToString("0.##")))
    End Function

    ''' <summary>Runs F12 with the given dialog settings, then the given key on the extraction form over campaign 10.</summary>
    Public Shared Function Fetch(ByVal setup As Action, ByVal intKey As Integer, Optional ByVal choose As Action = Nothing) As Ui
        ' The script is returned unrun so that callers can add steps before Finish. The dialog
        ' step applies setup and then presses F12. The extraction step clicks row 1 of the base
        ' grid, which with the order 20,10 is campaign 10, and then makes the optional choice and
        ' presses the key.
        Dim ui As New Ui
        ui.OnDialog(Sub()
                        setup()
                        Ui.Press(gFrmプリント範囲.CntFP, 12)
                    End Sub) _
          .OnExtraction(Sub()
                            Ui.ClickRow(gFrm抽出表示.dgv基準企画, 1)
                            If choose IsNot Nothing Then choose()
                            Ui.Press(gFrm抽出表示.CntFP1, intKey)
                        End Sub)
        Return ui
    End Function

    ''' <summary>
    ''' Leaves the extraction form and then the dialog with F1 each, and only then runs the whole
    ''' script.
    ''' </summary>
    Public Shared Sub Finish(ByVal ui As Ui)
        ui.OnExtraction(Sub() Ui.Press(gFrm抽出表示.CntFP1, 1)) _
          .OnDialog(Sub() Ui.Press(gFrmプリント範囲.CntFP, 1)).Run()
    End Sub

    <Fact>
    Public Sub F5_in_store_mode_merges_and_derives_the_figures_in_the_chosen_order()
        TestEnv.Reset() : TestData.Seed()
        Dim ui As Ui = Fetch(Sub() gFrmプリント範囲.rbn3_4.Checked = True, 5)
        ' F5 opens a print preview form, and closing it here lets the script go on.
        ui.OnForm(Of mFrmRptPrint)(Sub(f) f.Close())
        Finish(ui)
        ' 金額 ascending: the 99999 stock (no campaign sales), store 2, store 1
        Assert.Equal("99999,2,1", Col("CD"))
        ' Store 1 has 57 targeted customers, and 7 of them came back with the coupon tender over
        ' 13 sales of 19 items for 13000. That gives a return rate of 7/57 = 12.28 %, a sale price
        ' of 13000/13 = 1000, a set rate of 19/13 = 1.46 and an item price of 13000/19 = 684.21.
        ' Store 2 gives 5/20 = 25 %.
        Assert.Equal("0,20,57", Col("HAKKOU1"))
        Assert.Equal("0,5,7", Col("KAISYUU1"))
        Assert.Equal("0,5,13", Col("KYAKU1"))
        Assert.Equal("0,5,19", Col("TENSUU1"))
        Assert.Equal("0,10000,13000", Col("KINGAKU1"))
        Assert.Equal("0,25,12.28", Col("KRITU1"))
        Assert.Equal("0,2000,1000", Col("KTANKA1"))
        Assert.Equal("0,1,1.46", Col("SETTO1"))
        Assert.Equal("0,2000,684.21", Col("HEIKIN1"))
        ' comparison CD 0: every sale of the base period, with no issued count
        Assert.Equal("1,5,14", Col("KYAKU2"))
        Assert.Equal("100,10000,18000", Col("KINGAKU2"))
        Assert.Equal("0,0,0", Col("HAKKOU2"))
        Assert.Equal("本部在庫,駅前店,本店", String.Join(",", gdtbMain.Rows.Cast(Of DataRow)().Select(Function(r) r("NAME"))))
    End Sub

    <Fact>
    Public Sub F5_in_staff_mode_counts_by_staff_member_with_the_store()
        TestEnv.Reset() : TestData.Seed()
        Dim ui As Ui = Fetch(Sub() gFrmプリント範囲.rbn1_2.Checked = True, 5)
        ui.OnForm(Of mFrmRptPrint)(Sub(f) f.Close())
        Finish(ui)
        ' Staff 0 is the staff of the stock sale and has no name and store 0. Here the rows come
        ' by code, although staff 102 sold less than staff 101.
        Assert.Equal("0,101,102", Col("CD"))
        Assert.Equal("0,57,20", Col("HAKKOU1"))
        Assert.Equal("0,7,5", Col("KAISYUU1"))
        Assert.Equal("0,1,2", Col("TENPO"))
        Assert.Equal(",山田,佐藤", String.Join(",", gdtbMain.Rows.Cast(Of DataRow)().Select(Function(r) r("NAME"))))
    End Sub

    <Fact>
    Public Sub F8_writes_the_csv()
        TestEnv.Reset() : TestData.Seed()
        ' Keeps the default dialog settings.
        Dim ui As Ui = Fetch(Sub() Return, 8)
        Finish(ui)
        ' In store 1's comparison, 18000 over 14 customers rounds to 1286, 22 items over 14
        ' customers to 1.6, and 18000 over 22 items to 818. The CSV rounds rates to one decimal
        ' where the fetched table held 12.28 and 1.46. The stock row is not written, and the file
        ' ends with an empty line.
        Dim lines() As String = File.ReadAllLines(Path.Combine(TestEnv.OutDir, "企画回収率表(店舗)_SK2911.csv"), Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal({"企画回収率表(店舗)(SK2911)", "",
                      ",,,基準企画,春の企画,20260401,20260430,77,,,,対比企画,基準企画と同一で全売上,20260401,20260430,全顧客,",
                      "店舗,店舗名称,,投函,客数,点数,金額,回収,客単価,セット,商品単,投函,客数,点数,金額,回収,客単価,セット,商品単,",
                      "1,本店,,57,13,19,13000,12.3,1000,1.5,684,0,14,22,18000,0.0,1286,1.6,818,",
                      "2,駅前店,,20,5,5,10000,25.0,2000,1.0,2000,0,5,5,10000,0.0,2000,1.0,2000,",
                      ""}, lines)
    End Sub

    <Fact>
    Public Sub F8_cancelled_and_refused_overwrite_write_nothing_and_say_so()
        TestEnv.Reset() : TestData.Seed()
        Dim strFile As String = Path.Combine(TestEnv.OutDir, "企画回収率表(店舗)_SK2911.csv")
        ' Because a file is already there, the second F8 runs into the overwrite question, which
        ' the Ui script answers no.
        File.WriteAllText(strFile, "old")
        Dim strCancelled As String = "", strRefused As String = ""
        Dim ui As Ui = Fetch(Sub() Ui.CancelFile = True, 8)
        ' This step waits until Fetch's extraction step, with its cancelled save dialog, has
        ' finished.
        ui.OnExtraction(Sub()
                            strCancelled = gFrm抽出表示.CntFP1.mcntFPstrMsg
                            Ui.CancelFile = False
                            Ui.Press(gFrm抽出表示.CntFP1, 8)
                            strRefused = gFrm抽出表示.CntFP1.mcntFPstrMsg
                        End Sub)
        Finish(ui)
        Assert.Equal("処理を中止しました。", strCancelled)
        Assert.Equal("ファイルの上書きが許可されませんでした。", strRefused)
        Assert.Equal("old", File.ReadAllText(strFile))
    End Sub

    <Fact>
    Public Sub F12_without_a_campaign_in_the_range_shows_message_15()
        TestEnv.Reset() : TestData.Seed()
        Dim ui As New Ui
        ui.OnDialog(Sub()
                        ' No seeded campaign belongs to store 3 or above, so F12 finds nothing,
                        ' shows a message box and stays on the dialog for the second step.
                        gFrmプリント範囲.txt店舗From.Text = "3"
                        Ui.Press(gFrmプリント範囲.CntFP, 12)
                    End Sub) _
          .OnDialog(Sub() Ui.Press(gFrmプリント範囲.CntFP, 1)).Run()
        Assert.Equal({"対象データがありません。"}, Ui.Messages)
    End Sub
End Class
