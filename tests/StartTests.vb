<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The start: Load writes and reads the screen definition.</summary>
Public Class StartTests
    <Fact>
    Public Sub Load_without_screen_definition_writes_it_and_fills_the_items()
        ' After Reset no screen definition exists, so Load writes one and fills gudt項目Data from
        ' it.
        TestEnv.Reset()
        Dim ui As New Ui
        ui.OnDialog(Sub() Ui.Press(gFrmプリント範囲.CntFP, 1)).Run()
        Assert.True(File.Exists(TestEnv.LayoutFile))
        Assert.Equal("企画回収率表", gudt項目Data(0).mstrMemo1.Trim)
        Assert.Equal("店舗コード*:", gudt項目Data(1).mstrName.Trim)
        Assert.Equal(99999, gudt項目Data(1).mlngInitTo)
    End Sub
End Class

Public Class StartErrorTests
    <Fact>
    Public Sub Broken_screen_definition_gives_message_90_and_ends_after_load()
        TestEnv.Reset(Sub(x) x.Set("Xml担当者", "1"))
        ' The file stops inside an element, so it cannot load. Run has no steps and returns once
        ' the program ends after the message.
        File.WriteAllText(TestEnv.LayoutFile, "<XmlData><Xml名称>", Encoding.GetEncoding("Shift_JIS"))
        Dim ui As New Ui
        ui.Run()
        ' The staff code 1 from the settings is written back padded to five digits.
        Assert.Contains("画面定義ファイルが読み込めません。", Ui.Messages)
        ' FormClosed still writes the settings back
        Assert.Equal("00001", TestEnv.ReadSettings().Get("Xml担当者"))
    End Sub
End Class
