''' <summary>The print-range dialog as the launcher's Shown lays it out.</summary>
Public Class DialogTests
    ''' <summary>
    ''' Without Seed, only the layout defaults are shown.
    ''' </summary>
    <Fact>
    Public Sub Default_definition_shows_store_date_and_campaign_with_the_first_options_and_keys()
        TestEnv.Reset()
        Dim strState As String = ""
        Dim ui As New Ui
        ui.OnDialog(Sub()
                        With gFrmプリント範囲
                            strState = String.Join(",", .txt店舗From.Text, .txt店舗To.Text, .txt日付From.Text, .txt日付To.Text, .txtレポートFrom.Text, .txtレポートTo.Text,
                                                   .txt店舗To.Visible, .txt年月From.Visible, .txt部門From.Visible, .rbn1_1.Checked, .rbn1_2.Checked, .rbn3_1.Checked, .rbn3_2.Checked,
                                                   .CntFP.mcntFPintF_FUNC(1), .CntFP.mcntFPintF_FUNC(12), .CntFP.mcntFPintF_FUNC(13), .CntFP.mcntFPintF_FUNC(17), .CntFP.mcntFPintF_FUNC(5),
                                                   .mblnERR_On)
                        End With
                        Ui.Press(gFrmプリント範囲.CntFP, 1)
                    End Sub).Run()
        ' Read in order: store 0 to 99999, date 0 to 99999999 and report 0 to 999999. The store To
        ' box is shown, while the month and department boxes are hidden. The first radio buttons
        ' of groups 1 and 3 are checked. F1, F12, Shift+F1 and Shift+F5 are enabled but F5 is not,
        ' and the error flag is off.
        Assert.Equal("0,99999,0,99999999,0,999999,True,False,False,True,False,True,False,True,True,True,True,False,False", strState)
    End Sub

    <Fact>
    Public Sub Input_errors_are_marked_and_F12_reports_them_with_message_17()
        TestEnv.Reset() : TestData.Seed()
        Dim blnErr, blnReversed, blnDate As Boolean
        Dim strMsg As String = "", strLong As String = ""
        Dim ui As New Ui
        ui.OnDialog(Sub()
                        With gFrmプリント範囲
                            ' A seven-digit store code is cut to five digits.
                            .txt店舗From.Text = "1234567"
                            strLong = .txt店舗From.Text
                            .txt店舗From.Text = "5"
                            ' From 5 above To 3 is an error. Raising To to 9 clears it even with a
                            ' slashed date, and an empty From sets it again.
                            .txt店舗To.Text = "3"
                            blnReversed = .mblnERR_On
                            .txt店舗To.Text = "9"
                            .txt日付To.Text = "2026/12/31"
                            blnDate = .mblnERR_On
                            .txt店舗From.Text = ""
                            blnErr = .mblnERR_On
                        End With
                        ' With the error flag on, F12 leaves its message on the key panel and
                        ' fetches nothing, so gdtbKikakuMain stays empty.
                        Ui.Press(gFrmプリント範囲.CntFP, 12)
                        strMsg = gFrmプリント範囲.CntFP.mcntFPstrMsg
                        Ui.Press(gFrmプリント範囲.CntFP, 1)
                    End Sub).Run()
        Assert.Equal("12345", strLong)
        Assert.True(blnReversed)
        Assert.False(blnDate)
        Assert.True(blnErr)
        Assert.Equal("入力内容に誤りがあります。", strMsg)
        Assert.Equal(0, gdtbKikakuMain.Rows.Count)
    End Sub

    <Fact>
    Public Sub Single_store_terminal_fixes_the_store()
        ' Setting both the processing store and the terminal's store to 2 puts 2 in the store box
        ' and locks both store boxes.
        TestEnv.Reset(Sub(x)
                          x.Set("Xml処理店舗", "2")
                          x.Set("Xml店舗", "2")
                      End Sub)
        Dim strState As String = ""
        Dim ui As New Ui
        ui.OnDialog(Sub()
                        strState = gFrmプリント範囲.txt店舗From.Text & "," & gFrmプリント範囲.txt店舗From.Enabled & "," & gFrmプリント範囲.txt店舗To.Enabled
                        Ui.Press(gFrmプリント範囲.CntFP, 1)
                    End Sub).Run()
        Assert.Equal("2,False,False", strState)
    End Sub

    <Fact>
    Public Sub Shift_F1_takes_a_known_staff_code_which_the_settings_keep_after_closing()
        TestEnv.Reset() : TestData.Seed()
        Dim strKnown As String = "", strUnknown As String = ""
        Dim ui As New Ui
        ui.OnDialog(Sub()
                        ' Shift+F1 is key 13 and opens an input box that Ui fills with Answer.
                        ' Staff 42 is seeded, so the header shows it padded to 00042.
                        Ui.Answer = "42"
                        Ui.Press(gFrmプリント範囲.CntFP, 13)
                    End Sub) _
          .OnDialog(Sub()
                        strKnown = gFrmプリント範囲.CntHP.mcntHP_NAME(8)
                        ' 77777 is not a staff code, so the header keeps 00042. Each dialog step
                        ' waits until the one before it, input box included, has finished.
                        Ui.Answer = "77777"
                        Ui.Press(gFrmプリント範囲.CntFP, 13)
                    End Sub) _
          .OnDialog(Sub()
                        strUnknown = gFrmプリント範囲.CntHP.mcntHP_NAME(8)
                        Ui.Press(gFrmプリント範囲.CntFP, 1)
                    End Sub).Run()
        Assert.Equal("00042", strKnown)
        Assert.Equal("00042", strUnknown)
        ' This is read after the program ended, from the settings file FormClosed wrote.
        Assert.Equal("00042", TestEnv.ReadSettings().Get("Xml担当者"))
    End Sub
End Class
