''' <summary>The common class and the masters, as Load and FormClosed use them.</summary>
Public Class DatabaseTests
    ''' <summary>
    ''' The program only starts and closes. The asserted values come from the seeded masters: valid
    ''' years 3 and coupon tender 7 from sname_mst, and 4 and 20 from the one systm_mst row.
    ''' </summary>
    <Fact>
    Public Sub Start_reads_the_company_and_the_name_and_system_masters()
        TestEnv.Reset() : TestData.Seed()
        Dim ui As New Ui
        ui.OnDialog(Sub() Ui.Press(gFrmプリント範囲.CntFP, 1)).Run()
        Assert.Equal(1, gintIni会社)
        Assert.Equal(3, gint有効年)
        Assert.Equal(7, gintTender)
        Assert.Equal(4, gint期首)
        Assert.Equal(20, gint締日)
        Assert.True(gintSTART_Date > 20260000)
    End Sub

    <Fact>
    Public Sub Store_lookup_and_message_lookup_tell_found_from_missing()
        TestEnv.Reset() : TestData.Seed()
        Dim blnFound, blnMissing, blnMsg As Boolean
        Dim strName As String = ""
        Dim ui As New Ui
        ' The lookups run inside a dialog step, so they use the connection Load opened. Company 1
        ' has stores 1, 2 and 99999, so code 3 is missing.
        ui.OnDialog(Sub()
                        gobjTenpo.mintKAISYA = 1
                        gobjTenpo.mintCD = 2
                        blnFound = gobjTenpo.fncTENPO_Check()
                        strName = gobjTenpo.mstrTENPO_Name
                        gobjTenpo.mintCD = 3
                        blnMissing = gobjTenpo.fncTENPO_Check()
                        blnMsg = gobjCommDB.FncGET_MSG(99, 99)
                        Ui.Press(gFrmプリント範囲.CntFP, 1)
                    End Sub).Run()
        Assert.True(blnFound)
        Assert.Equal("駅前店", strName)
        Assert.False(blnMissing)
        Assert.False(blnMsg)
    End Sub

    <Fact>
    Public Sub Database_that_does_not_exist_is_not_opened()
        ' The database name gets a suffix that subCreateDb never creates, so the settings read
        ' fine but the open fails; no Ui runs here.
        TestEnv.Reset(Sub(x) x.Set("Xmlオラクル", x.Get("Xmlオラクル").Replace("_test", "_missing")))
        Dim objCommDB As New clsCommDB With {.mstrPATH = TestEnv.AppDir}
        Assert.True(objCommDB.pfc共通開始(Nothing))
        Assert.False(objCommDB.pfcDBOpen())
    End Sub
End Class
