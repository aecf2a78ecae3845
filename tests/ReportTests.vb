''' <summary>The report of the extraction form: F7 PDF, F6 print, and the settings dialog (Shift+F5).</summary>
Public Class ReportTests
    ''' <summary>
    ''' Runs pdftotext with the layout kept, writing to standard output. The output is read to its
    ''' end before waiting, so a full pipe cannot block the child process.
    ''' </summary>
    Private Shared Function PdfText(ByVal strFile As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & strFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Encoding.UTF8})
        Dim strText As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return strText
    End Function

    ''' <summary>
    ''' Runs Fetch and Finish with key 7, then returns the text of the one PDF in the output folder;
    ''' Single fails if there are none or several.
    ''' </summary>
    Private Shared Function F7(ByVal setup As Action, Optional ByVal choose As Action = Nothing) As String
        Dim ui As Ui = CampaignFetchTests.Fetch(setup, 7, choose)
        CampaignFetchTests.Finish(ui)
        Return PdfText(Directory.GetFiles(TestEnv.OutDir, "*.PDF").Single())
    End Function

    <Fact>
    Public Sub F7_writes_a_pdf_with_the_title_the_conditions_and_the_figures_of_each_store()
        TestEnv.Reset() : TestData.Seed()
        Dim strText As String = F7(Sub() Return)
        Assert.Contains("企画回収率表(店舗)", strText)
        Assert.Matches("店舗コード:\s+0\s+～\s+99999", strText)
        ' The PDF shows the set rate with two decimals (1.46) where the CSV rounds it to 1.5, and
        ' it shows amounts with thousands separators.
        Assert.Matches("1\s+本店\s+57\s+13\s+19\s+13,000\s+12\.3%\s+1,000\s+1\.46\s+684", strText)
        Assert.Matches("2\s+駅前店\s+20\s+5\s+5\s+10,000\s+25\.0%", strText)
        ' the 99999 stock row is fetched but not printed in store mode
        Assert.DoesNotContain("本部在庫", strText)
        ' with the all-sales comparison (CD 0) its issued count and return rate are hidden
        Assert.Contains("基準企画と同一で全売上", strText)
        ' 投函 appears just once, in the base campaign's heading.
        Assert.Single(Text.RegularExpressions.Regex.Matches(strText, "投函").Cast(Of Object)())
    End Sub

    <Fact>
    Public Sub F7_in_staff_mode_prints_the_store_column_and_a_comparison_campaign_its_issued_count()
        TestEnv.Reset() : TestData.Seed()
        ' Choosing row 1 of the comparison grid puts 夏の企画 in the report. With a campaign compared,
        ' both halves carry the issued-count heading, hence two matches.
        Dim strText As String = F7(Sub() gFrmプリント範囲.rbn1_2.Checked = True, Sub() Ui.ClickRow(gFrm抽出表示.dgv対比企画, 1))
        Assert.Contains("企画回収率表(担当者)", strText)
        Assert.Matches("101\s+山田\s+1\s+57\s+13", strText)
        Assert.Matches("102\s+佐藤\s+2\s+20\s+5", strText)
        Assert.Contains("夏の企画", strText)
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(strText, "投函").Count)
    End Sub

    <Fact>
    Public Sub F6_prints_through_the_printer_of_the_common_settings()
        TestEnv.Reset() : TestData.Seed()
        Dim ui As Ui = CampaignFetchTests.Fetch(Sub() Return, 6)
        CampaignFetchTests.Finish(ui)
        ' Reset points ACTIVEREPORTS_PRINT_DIR at the printer folder under OutDir, where the print
        ' is looked for as a PDF whose name starts with PRINTER1.
        Dim strFile As String = Directory.GetFiles(Path.Combine(TestEnv.OutDir, "printer"), "PRINTER1_*.pdf").Single()
        Assert.Contains("12.3%", PdfText(strFile))
    End Sub

    <Fact>
    Public Sub F6_and_F7_again_and_again_under_a_window_manager_each_reach_their_result()
        TestEnv.Reset() : TestData.Seed()
        ' Each step below waits for the extraction form to be on top and for the step before it to
        ' finish, while the window manager activates each new form some time after it is shown.
        Dim wm As Process = TestEnv.StartWindowManager()
        Try
            Dim ui As Ui = CampaignFetchTests.Fetch(Sub() Return, 6)
            For ii As Integer = 1 To 3
                ui.OnExtraction(Sub() Ui.Press(gFrm抽出表示.CntFP1, 6))
            Next
            ui.OnExtraction(Sub() Ui.Press(gFrm抽出表示.CntFP1, 7))
            CampaignFetchTests.Finish(ui)
        Finally
            ' The window manager is stopped even when a step fails.
            wm.Kill()
            wm.WaitForExit()
        End Try
        ' One print from Fetch and three from the loop make four printer files, while F7 writes
        ' one PDF.
        Assert.Equal(4, Directory.GetFiles(Path.Combine(TestEnv.OutDir, "printer"), "PRINTER1_*.pdf").Length)
        Assert.Single(Directory.GetFiles(TestEnv.OutDir, "*.PDF"))
    End Sub

    <Fact>
    Public Sub Settings_dialog_stores_the_printer_that_the_next_start_reads()
        TestEnv.Reset() : TestData.Seed()
        Dim ui As New Ui
        ' Shift+F5 is key 17 and opens the settings form.
        ui.OnDialog(Sub() Ui.Press(gFrmプリント範囲.CntFP, 17)) _
          .OnForm(Of FrmSK2911_設定)(Sub(f)
                                         f.cmbプリンター.Text = "PRN-2F"
                                         f.btnOK.PerformClick()
                                     End Sub) _
          .OnDialog(Sub() Ui.Press(gFrmプリント範囲.CntFP, 1)).Run()
        ' The printer is kept in the Shift_JIS screen definition file.
        Assert.Contains("<Xmlプリンター>PRN-2F</Xmlプリンター>", File.ReadAllText(TestEnv.LayoutFile, Encoding.GetEncoding("Shift_JIS")))
        Dim strHeader As String = ""
        ' A second start reads it back into gstrPrinterNm and header item 11.
        Dim ui2 As New Ui
        ui2.OnDialog(Sub()
                         strHeader = gFrmプリント範囲.CntHP.mcntHP_NAME(11)
                         Ui.Press(gFrmプリント範囲.CntFP, 1)
                     End Sub).Run()
        Assert.Equal("PRN-2F", gstrPrinterNm)
        Assert.Equal("PRN-2F", strHeader)
    End Sub
End Class
