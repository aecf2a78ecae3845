''' <summary>
''' Form that compares a base plan and a comparison plan, picked in two grids, per store or per
''' staff member, and sends the result to screen, printer, PDF or CSV. Function keys are routed
''' through the CntFP1 panel into CntFP1_cntFkey_Down. Each output key first runs Fncデータ取得実行, which
''' fills the shared table gdtbMain in fixed stages: issue counts, collected counts, sales figures,
''' derived ratios, then sorting. The same global variables (gintKIKAKU1/2, gintDate_S1/E1/S2/E2,
''' gintKyaku1/2, gHeaderTitle) are set by that fetch and then read by the CSV and PDF writers and
''' the title rows, so the fetch must run before any output.
''' </summary>
Public Class FrmSK2911_抽出表示

    Public strPrinter As String = ""  '使用するプリンター名をセット

    ''' <summary>
    ''' Enabled state per function key, indexed by key number 1 to 24; index 0 is never set or read
    ''' in this form. It is copied to and from CntFP1.mcntFPintF_FUNC in the Shown handler.
    ''' </summary>
    Private Fkey(24) As Boolean

    ''' <summary>
    ''' Row count of gdtbMain after the latest fetch; zero makes Fncデータ取得実行 show the no-data message
    ''' and return False.
    ''' </summary>
    Private mdecRec_Cnt As Integer = 0

    ''' <summary>
    ''' Passes this program's connection and common DB object to the detail form gfrm集計明細 before the
    ''' form is shown.
    ''' </summary>
    Private Sub FrmSK2911_抽出表示_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 呼出元のレコードコネクショントをセット
        gfrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gfrm集計明細.gobjCommDB = gobjCommDB
        ' Lets the form see key presses before the focused control does, so F-keys reach
        ' Frm抽出表示_KeyDown even while a grid has focus.
        Me.KeyPreview = True


    End Sub

    ''' <summary>
    ''' Builds the header title and the function-key panel once the form is on screen, then enables
    ''' the base-plan grid.
    ''' </summary>
    Private Sub FrmSK2911_抽出表示_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim intLoop As Integer
        ' The title is the trimmed memo of the first item record plus a suffix for the grouping
        ' mode: 1 adds the store suffix, 2 the staff suffix, and any other value adds none. The
        ' same title later names the CSV and PDF files.
        gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
        Select Case gintRbn1_Type
            Case 1
                gHeaderTitle = gHeaderTitle & "(店舗)"
            Case 2
                gHeaderTitle = gHeaderTitle & "(担当者)"
        End Select

        ' The header panel is reset, given the title as its first name and then drawn.
        Me.CntHP1.mcntHP_Init()
        Me.CntHP1.mcntHP_NAME(0) = gHeaderTitle
        Me.CntHP1.mcntHP_Disp()

        '***************************** Fキー設定 *****************************
        Me.CntFP1.mcntFP_Init()

        ' Slot 0 is enabled on the panel itself, but the copy loops below start at 1, so Fkey(0)
        ' is not affected.
        Me.CntFP1.mcntFPintF_FUNC(0) = True

        Me.CntFP1.mcntFPintF_FUNC(1) = True
        Me.CntFP1.mcntFPstrL_NAME(1) = "F1"
        Me.CntFP1.mcntFPstrB_NAME(1) = "戻る"
        Me.CntFP1.mcntFPcolBColor(1) = Color.LightCoral
        Me.CntFP1.mcntFPcolFColor(1) = Color.Black

        Me.CntFP1.mcntFPintF_FUNC(3) = False
        Me.CntFP1.mcntFPstrL_NAME(3) = "F3"
        Me.CntFP1.mcntFPstrB_NAME(3) = "中止"
        Me.CntFP1.mcntFPcolBColor(3) = Color.LightPink
        Me.CntFP1.mcntFPcolFColor(3) = Color.Red

        Me.CntFP1.mcntFPintF_FUNC(5) = True
        Me.CntFP1.mcntFPstrL_NAME(5) = "F5"
        Me.CntFP1.mcntFPstrB_NAME(5) = "表示"
        Me.CntFP1.mcntFPcolBColor(5) = gcolB表示
        Me.CntFP1.mcntFPcolFColor(5) = gcolF表示

        Me.CntFP1.mcntFPintF_FUNC(6) = True
        Me.CntFP1.mcntFPstrL_NAME(6) = "F6"
        Me.CntFP1.mcntFPstrB_NAME(6) = "即印字"
        Me.CntFP1.mcntFPcolBColor(6) = gcolB即印字
        Me.CntFP1.mcntFPcolFColor(6) = gcolF即印字

        Me.CntFP1.mcntFPintF_FUNC(7) = True
        Me.CntFP1.mcntFPstrL_NAME(7) = "F7"
        Me.CntFP1.mcntFPstrB_NAME(7) = "ＰＤＦ"
        Me.CntFP1.mcntFPcolBColor(7) = gcolBＰＤＦ
        Me.CntFP1.mcntFPcolFColor(7) = gcolFＰＤＦ

        Me.CntFP1.mcntFPintF_FUNC(8) = True
        Me.CntFP1.mcntFPstrL_NAME(8) = "F8"
        Me.CntFP1.mcntFPstrB_NAME(8) = "ＣＳＶ"
        Me.CntFP1.mcntFPcolBColor(8) = gcolBＣＳＶ
        Me.CntFP1.mcntFPcolFColor(8) = gcolFＣＳＶ

        Me.CntFP1.mcntFPintF_FUNC(9) = False
        Me.CntFP1.mcntFPstrL_NAME(9) = "F9"
        Me.CntFP1.mcntFPstrB_NAME(9) = "再分析"
        Me.CntFP1.mcntFPcolBColor(9) = gcolBＣＳＶ
        Me.CntFP1.mcntFPcolFColor(9) = gcolFＣＳＶ

        Me.CntFP1.mcntFPintF_FUNC(12) = False
        Me.CntFP1.mcntFPstrL_NAME(12) = "F12"
        Me.CntFP1.mcntFPstrB_NAME(12) = "実行"
        Me.CntFP1.mcntFPcolBColor(12) = Color.White
        Me.CntFP1.mcntFPcolFColor(12) = Color.Black

        Me.CntFP1.mcntFPintF_FUNC(13) = False
        Me.CntFP1.mcntFPstrL_NAME(13) = "F1 "
        Me.CntFP1.mcntFPstrB_NAME(13) = "担当者"
        Me.CntFP1.mcntFPcolBColor(13) = Color.LightGray
        Me.CntFP1.mcntFPcolFColor(13) = Color.Black

        Me.CntFP1.mcntFPintF_FUNC(17) = False
        Me.CntFP1.mcntFPstrL_NAME(17) = "F5 "
        Me.CntFP1.mcntFPstrB_NAME(17) = "設定"
        Me.CntFP1.mcntFPcolBColor(17) = Color.LightGray
        Me.CntFP1.mcntFPcolFColor(17) = Color.Black

        ' The panel's enabled flags for keys 1 to 24 are copied into Fkey so they can be
        ' overridden below and written back.
        For intLoop = 1 To 24
            Me.Fkey(intLoop) = Me.CntFP1.mcntFPintF_FUNC(intLoop)
        Next intLoop

        Me.CntFP1.cntsubFP_Disp(1)

        Me.CntHP1.mcntHP_Disp()

        '***** ファンクションキー設定 *****
        Me.Fkey(1) = True       '1:戻る
        Me.Fkey(3) = False       '3:中止
        Me.Fkey(5) = True       '5:表示
        Me.Fkey(6) = True       '6:印刷
        Me.Fkey(7) = True       '7:ＰＤＦ
        Me.Fkey(8) = True       '8:CSV
        Me.Fkey(9) = False       '9:再分析
        Me.Fkey(12) = False      '12:実行
        Me.Fkey(13) = False       '13:担当者
        Me.Fkey(17) = False      '17:設定

        ' Writes the overridden Fkey values back. The result is that only F1, F5, F6, F7 and F8
        ' are active; F3, F9, F12 and the slots 13 and 17 show their labels but stay disabled.
        For intLoop = 1 To 24
            Me.CntFP1.mcntFPintF_FUNC(intLoop) = Me.Fkey(intLoop)
        Next intLoop

        ' The panel is redrawn a second time so the final enabled state replaces the one drawn
        ' earlier.
        Me.CntFP1.cntsubFP_Disp(1)
        Me.Refresh()
        ' The base-plan grid becomes clickable only after the panel is ready.
        dgv基準企画.Enabled = True


    End Sub


    ''' <summary>
    ''' Converts a key code to a function-key number and lets the panel decide whether that key is
    ''' enabled.
    ''' </summary>
    Private Sub Frm抽出表示_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim intFucKeyNo As Integer

        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' Keys.F1 to Keys.F24 are consecutive codes, so subtracting Keys.F1 and adding 1 gives
            ' the key number; for example F5 gives 5.
            intFucKeyNo = e.KeyCode - Keys.F1 + 1
            Me.CntFP1.cntFkey_Down_Chk(intFucKeyNo)
        End If

    End Sub

    ''' <summary>
    ''' Runs the action for a function-key number raised by the panel. F1 closes the form. F5, F6,
    ''' F7 and F8 all run the condition check and then the data fetch before doing anything else.
    ''' Other numbers do nothing.
    ''' </summary>
    Private Sub CntFP1_cntFkey_Down(ByVal e As Integer) Handles CntFP1.cntFkey_Down
        Dim mFrmRptPrint As mFrmRptPrint
        Dim IntRtn As Integer

        '***** 1:戻る *****
        If e = 1 Then
            ' Exit Sub follows every branch so no second key block runs after the first match.
            Me.Close()
            Exit Sub
        End If

        '***** 5:表示 *****
        If e = 5 Then
            ' Display path: the print dialog is opened only when the fetch returns rows.
            ' gintPrintType 1 tells the dialog which mode to use.
            If fnc実行条件チェック() Then
                If Fncデータ取得実行() Then
                    gintPrintType = 1
                    ' A new dialog is created for each press and disposed after it closes, so no
                    ' state carries over between outputs.
                    mFrmRptPrint = New mFrmRptPrint
                    mFrmRptPrint.ShowDialog()
                    mFrmRptPrint.Dispose()
                    mFrmRptPrint = Nothing
                End If
            End If
            Exit Sub
        End If

        '***** 6:即印字 *****
        If e = 6 Then
            If fnc実行条件チェック() Then
                If Fncデータ取得実行() Then
                    With gobjCommDB
                        ' Immediate print shows one status message before printing and another one
                        ' after, redrawing the panel each time so the text is visible during the
                        ' modal dialog.
                        If .FncGET_MSG(24, 24) Then
                            Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    Me.CntFP1.cntsubFP_Disp(5)
                    Me.CntFP1.Refresh()

                    ' gintPrintType 2 is the immediate-print mode passed to the same dialog used
                    ' by F5 and F7.
                    gintPrintType = 2
                    mFrmRptPrint = New mFrmRptPrint
                    mFrmRptPrint.ShowDialog()
                    mFrmRptPrint.Dispose()
                    mFrmRptPrint = Nothing

                    With gobjCommDB
                        If .FncGET_MSG(25, 25) Then
                            Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    Me.CntFP1.cntsubFP_Disp(5)
                    Me.CntFP1.Refresh()
                End If
            End If
            Exit Sub
        End If

        '***** 7:ＰＤＦ *****
        If e = 7 Then
            If fnc実行条件チェック() Then
                If Fncデータ取得実行() Then
                    With gobjCommDB
                        If .FncGET_MSG(28, 28) Then
                            Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    Me.CntFP1.cntsubFP_Disp(5)

                    ' subPDFFile_Out asks for the output file. Only status 0 opens the dialog in
                    ' PDF mode (gintPrintType 3); for other statuses the message set inside
                    ' subPDFFile_Out is left on the panel.
                    IntRtn = subPDFFile_Out()
                    If IntRtn = 0 Then
                        gintPrintType = 3
                        mFrmRptPrint = New mFrmRptPrint
                        mFrmRptPrint.ShowDialog()
                        mFrmRptPrint.Dispose()
                        mFrmRptPrint = Nothing
                    End If
                Else
                    ' When the fetch fails or finds no rows, the status line set above is cleared.
                    With gobjCommDB
                        Me.CntFP1.mcntFPstrMsg = ""
                    End With
                    Me.CntFP1.cntsubFP_Disp(5)
                End If
            End If
            Exit Sub
        End If

        '***** 8:ＣＳＶ *****
        If e = 8 Then
            ' CSV output writes directly from gdtbMain through subＣＳＶ書出処理 and does not open the
            ' print dialog.
            If fnc実行条件チェック() Then       '実行条件のﾁｪｯｸ(True = OK、False = エラー)
                If Fncデータ取得実行() Then
                    subＣＳＶ書出処理()
                End If
            Else
                Me.CntFP1.mcntFPstrMsg = ""
                Me.CntFP1.cntsubFP_Disp(5)
            End If
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Gate used by every output key. It returns whatever FncFlag_Check returns.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim blnReturn As Boolean = True

        blnReturn = FncFlag_Check()

        Return blnReturn
    End Function

    ''' <summary>
    ''' Returns True as written, so every output key goes on to the data fetch.
    ''' </summary>
    Private Function FncFlag_Check() As Boolean
        Dim blnReturn As Boolean = True


        Return blnReturn
    End Function


    ''' <summary>
    ''' Makes the clicked base-plan row the only row with Flag 1 and copies its name and dates into
    ''' the first row of the comparison grid. A header click gives RowIndex -1, which matches no
    ''' row, so every Flag becomes 0 and nothing is copied.
    ''' </summary>
    Private Sub dgv基準企画_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv基準企画.CellClick
        Dim intCur_RowIndex As Integer = e.RowIndex
        Dim intSetIndex As Integer = 0

        ' Every row is visited so the Flag of any previously selected row is reset to 0.
        For intSetIndex = 0 To Me.dgv基準企画.Rows.Count - 1
            If intCur_RowIndex = intSetIndex Then
                Me.dgv基準企画.Rows(intSetIndex).Cells("Flag").Value = 1
                ' Only NM1, STRDATE1 and ENDDATE1 of comparison row 0 are overwritten; CD1 and
                ' COUNT1 keep their values. Fncデータ取得実行 later reads the comparison values from that
                ' grid's current row, not from row 0 specifically.
                Me.dgv対比企画.Rows(0).Cells("NM1").Value = Me.dgv基準企画.Rows(intSetIndex).Cells("NM").Value
                Me.dgv対比企画.Rows(0).Cells("STRDATE1").Value = Me.dgv基準企画.Rows(intSetIndex).Cells("STRDATE").Value
                Me.dgv対比企画.Rows(0).Cells("ENDDATE1").Value = Me.dgv基準企画.Rows(intSetIndex).Cells("ENDDATE").Value
            Else
                Me.dgv基準企画.Rows(intSetIndex).Cells("Flag").Value = 0
            End If
        Next intSetIndex
    End Sub

    ''' <summary>
    ''' Marks the clicked comparison row with Flag1 = 1 and clears the flag on every other row; a
    ''' header click clears all of them.
    ''' </summary>
    Private Sub dgv対比企画_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv対比企画.CellClick
        Dim intCur_RowIndex As Integer = e.RowIndex
        Dim intSetIndex As Integer = 0

        For intSetIndex = 0 To Me.dgv対比企画.Rows.Count - 1
            If intCur_RowIndex = intSetIndex Then
                Me.dgv対比企画.Rows(intSetIndex).Cells("Flag1").Value = 1
            Else
                Me.dgv対比企画.Rows(intSetIndex).Cells("Flag1").Value = 0
            End If
        Next intSetIndex

    End Sub

    ''' <summary>
    ''' Fetch stage 1: per-key customer counts for the base plan are merged into gdtbMain under code
    ''' 11 (HAKKOU1), then, when a comparison plan is set, under code 12 (HAKKOU2). Returns False if
    ''' either lookup fails.
    ''' </summary>
    Private Function Fnc企画発行数取得() As Boolean
        Dim blnReturn As Boolean = True
        Dim DtbMainTyusyutu As New DataTable

        With gobjKikaMf
            .mintKaisya = gintIni会社

            '企画顧客数取得
            If .Fnc企画顧客数取得(gintRbn1_Type, DtbMainTyusyutu, gintKIKAKU1) Then
                ' The store-or-staff mode is passed through so new rows get their name from the
                ' matching master.
                Call subDataTable_To_dtbMain_Syori(11, gintRbn1_Type, DtbMainTyusyutu)
                ' A comparison plan code of 0 means no comparison plan, so the second lookup is
                ' skipped and the HAKKOU2 column is not filled here.
                If gintKIKAKU2 <> 0 Then
                    If .Fnc企画顧客数取得(gintRbn1_Type, DtbMainTyusyutu, gintKIKAKU2) Then
                        Call subDataTable_To_dtbMain_Syori(12, gintRbn1_Type, DtbMainTyusyutu)
                    Else
                        blnReturn = False
                    End If
                End If
            Else
                blnReturn = False
            End If

        End With

        Return blnReturn
    End Function

    ''' <summary>
    ''' Fetch stage 2: collected counts for each plan, taken from the modal form gfrm特別集計. The form
    ''' is given the mode, plan, tender and date range, shown as a dialog, and then read. gintOutMax
    ''' below 0 counts as failure; otherwise its output table is merged under code 21 or 22.
    ''' </summary>
    Private Function Fnc企画回収数取得() As Boolean
        Dim blnReturn As Boolean = True
        Dim DtbMainTyusyutu As New DataTable

        With gfrm特別集計
            '集計Ｆｒｍ形成

            DtbMainTyusyutu.Clear()
            ' The same form instance is reused for both plans, so every input property is set
            ' again before each ShowDialog.
            .PintType = gintRbn1_Type
            .PintKikaku = gintKIKAKU1
            .PintTender = gintTender
            .PintDate_S = gintDate_S1
            .PintDate_E = gintDate_E1
            ' The input type 291101 here differs from the 291102 used by the sales stage. The form
            ' receives the same inputs otherwise.
            .gintInType = 291101
            .ShowDialog()
            ' A failure on the base plan sets the result to False, but the comparison pass below
            ' still runs.
            If .gintOutMax >= 0 Then
                DtbMainTyusyutu = .gdtbOutDataTable
                Call subDataTable_To_dtbMain_Syori(21, gintRbn1_Type, DtbMainTyusyutu)
            Else
                blnReturn = False
            End If

            DtbMainTyusyutu.Clear()
            ' As in stage 1, the comparison pass is skipped when no comparison plan is selected,
            ' leaving KAISYUU2 unset.
            If gintKIKAKU2 <> 0 Then
                .PintType = gintRbn1_Type
                .PintKikaku = gintKIKAKU2
                .PintTender = gintTender
                .PintDate_S = gintDate_S2
                .PintDate_E = gintDate_E2
                .gintInType = 291101
                .ShowDialog()
                If .gintOutMax >= 0 Then
                    DtbMainTyusyutu = .gdtbOutDataTable
                    Call subDataTable_To_dtbMain_Syori(22, gintRbn1_Type, DtbMainTyusyutu)
                Else
                    blnReturn = False
                End If
            End If

        End With

        Return blnReturn
    End Function

    ''' <summary>
    ''' Fetch stage 3: customers, items and amounts per key for both plans, merged under codes 31
    ''' and 32 into KYAKU, TENSUU and KINGAKU columns.
    ''' </summary>
    Private Function Fnc企画売上取得() As Boolean
        Dim blnReturn As Boolean = True
        Dim DtbMainTyusyutu As New DataTable

        With gfrm特別集計
            '集計Ｆｒｍ形成

            DtbMainTyusyutu.Clear()
            .PintType = gintRbn1_Type
            .PintKikaku = gintKIKAKU1
            .PintTender = gintTender
            .PintDate_S = gintDate_S1
            .PintDate_E = gintDate_E1
            .gintInType = 291102
            .ShowDialog()
            If .gintOutMax >= 0 Then
                DtbMainTyusyutu = .gdtbOutDataTable
                Call subDataTable_To_dtbMain_Syori(31, gintRbn1_Type, DtbMainTyusyutu)
            Else
                blnReturn = False
            End If


            ' Unlike the other stages, the comparison pass always runs. With plan code 0 the
            ' tender is also sent as 0, which matches the CSV title text for that case, where all
            ' sales with the base plan's settings are used.
            DtbMainTyusyutu.Clear()
            .PintType = gintRbn1_Type
            .PintKikaku = gintKIKAKU2
            ' Example: gintKIKAKU2 = 0 sends plan 0 and tender 0 with the comparison dates; any
            ' other plan sends the chosen tender.
            If gintKIKAKU2 = 0 Then
                .PintTender = 0
            Else
                .PintTender = gintTender
            End If
            .PintDate_S = gintDate_S2
            .PintDate_E = gintDate_E2
            .gintInType = 291102
            .ShowDialog()
            ' A failed comparison pass here only skips the merge; the function still returns True
            ' as long as the base pass succeeded.
            If .gintOutMax >= 0 Then
                DtbMainTyusyutu = .gdtbOutDataTable
                Call subDataTable_To_dtbMain_Syori(32, gintRbn1_Type, DtbMainTyusyutu)
            End If

        End With

        Return blnReturn
    End Function

    ''' <summary>
    ''' Writes gdtbMain to a CSV file. The common routine asks for the path and file, and it returns
    ''' a status: 0 continues with the header and data rows, 1 is a cancel, 2 refuses to overwrite,
    ''' and anything else is an error. Each non-zero status only shows its message.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim intCSV_Status As Integer
        ' MSGの設定    
        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        Me.CntFP1.cntsubFP_Disp(5)

        ' CSV出力概要の設定   

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' When the last-used setting is 1, the dialog starts in the folder saved after the
        ' previous successful export; otherwise it starts in the configured CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' The default file name is the stripped title, an underscore, the program ID and ".csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        ' CSVコモン呼出し
        gobjCommDB.pfcCSV_Write_Main()

        ' ステータスの設定
        intCSV_Status = gobjCommDB.mintCSV_Write_Status

        ' Rows are written in a fixed order: the header line, then two title rows, then one line
        ' per record. Each step runs only if the previous one succeeded.
        If intCSV_Status = 0 Then
            '見出しの設定
            If fncCSV_Write_Head() Then

                ' データの設定    
                If fncCSV_Write_Item() Then
                    ' 処理終了メッセージ
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) Then
                            Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    ' After a complete export, the chosen path is kept in
                    ' gstrIniCSV_WRITE_PATHLast so the next export can start there when the
                    ' last-path setting is 1.
                    Me.CntFP1.cntsubFP_Disp(5)

                    ' パス名退避
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If
        ElseIf intCSV_Status = 1 Then
            'キャンセルボタン押下
            With gobjCommDB
                If .FncGET_MSG(21, 21) Then        ' 中止メッセージ
                    Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP1.cntsubFP_Disp(5)
            End With

        ElseIf intCSV_Status = 2 Then
            'ファイル上書きエラー
            With gobjCommDB
                If .FncGET_MSG(22, 22) Then        ' 上書き不許可
                    Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP1.cntsubFP_Disp(5)
            End With

        Else   'その他エラー
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then        ' その他エラーメッセージ
                    Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP1.cntsubFP_Disp(5)
            End With

        End If
    End Sub

    ''' <summary>
    ''' Writes the first CSV line, the stripped title followed by the program ID in parentheses. If
    ''' that succeeds, it goes on to the two title rows. On a write failure it shows the general
    ''' error message in a box and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        ' 見出し設定処理
        Dim blnRtn As Boolean = True
        ' A CR/LF is appended to this line. The header call also passes False as its second
        ' argument, where every later write passes True.
        Dim w_str As String = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, w_str) Then

            ' タイトル設定処理
            If fncCSV_Write_Title() Then
                blnRtn = True
            Else
                blnRtn = False
            End If

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then        ' その他エラーメッセージ
                    MsgBox(.mstrMsg_1)
                End If
            End With
            blnRtn = False
        End If

        Return blnRtn

    End Function

    ''' <summary>
    ''' Writes the plan summary row and then the column-label row, stopping at the first failure.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        '項目説明処理
        Dim blnRtn As Boolean = True

        If fncCSV_Write_Title_1() Then
            If fncCSV_Write_Title_2() Then
            Else
                blnRtn = False
            End If
        Else
            blnRtn = False
        End If

        Return blnRtn

    End Function

    ''' <summary>
    ''' Builds the plan summary row so that each plan's block lines up with its data columns. Three
    ''' empty fields are followed by the base label, plan name, start, end and customer count in
    ''' columns 4 to 8. Three more empty fields follow, then the comparison block starting at column
    ''' 12, the same column where the comparison figures begin in the data rows.
    ''' </summary>
    Private Function fncCSV_Write_Title_1() As Boolean
        Dim blnRtn As Boolean = True
        Dim strItemR As String
        Dim W_index As Integer = 0

        strItemR = ""

        W_index = 1
        ' The leading ",,," leaves columns 1 to 3 empty, above the code, name and store columns of
        ' the data rows.
        strItemR = strItemR & ",,,"

        strItemR = strItemR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm1 & ","
        strItemR = strItemR & gstrKIKAKUNm1 & ","
        strItemR = strItemR & Format(gintDate_S1, "0") & ","
        strItemR = strItemR & Format(gintDate_E1, "0") & ","
        strItemR = strItemR & Format(gintKyaku1, "0") & ","


        ' Columns 9 to 11 are left empty so the comparison block starts at column 12, after the
        ' eight base-plan figures in columns 4 to 11.
        strItemR = strItemR & ",,,"
        strItemR = strItemR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm2 & ","

        ' With no comparison plan, fixed texts replace the plan name and customer count; the dates
        ' are still written from gintDate_S2 and gintDate_E2.
        If gintKIKAKU2 = 0 Then
            strItemR = strItemR & "基準企画と同一で全売上,"
            strItemR = strItemR & Format(gintDate_S2, "0") & ","
            strItemR = strItemR & Format(gintDate_E2, "0") & ","
            strItemR = strItemR & "全顧客,"
        Else
            strItemR = strItemR & gstrKIKAKUNm2 & ","
            strItemR = strItemR & Format(gintDate_S2, "0") & ","
            strItemR = strItemR & Format(gintDate_E2, "0") & ","
            strItemR = strItemR & Format(gintKyaku2, "0") & ","
        End If

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strItemR) Then
            blnRtn = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then        ' その他エラーメッセージ
                    MsgBox(.mstrMsg_1)
                End If
            End With
            blnRtn = False
        End If

        Return blnRtn
    End Function

    ''' <summary>
    ''' Builds the column-label row: three key labels from header record 1, then the eight figure
    ''' labels from header record 2, written twice (once for each plan). That gives 3 + 16 columns,
    ''' matching the data rows.
    ''' </summary>
    Private Function fncCSV_Write_Title_2() As Boolean
        Dim blnRtn As Boolean = True
        Dim strITEMR As String = ""
        Dim W_index As Integer = 0

        W_index = 1
        ' In store mode only two key labels exist, so an empty third column stands where the staff
        ' mode puts its store label. A mode other than 1 or 2 writes no key labels and shifts the
        ' row left.
        Select Case gintRbn1_Type
            Case 1
                strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm3 & ","
                strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm4 & ","
                strITEMR = strITEMR & ","
            Case 2
                strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm5 & ","
                strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm6 & ","
                strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm7 & ","
        End Select

        W_index = 2

        ' Header record 2 supplies the labels for the eight figures in data order: issued,
        ' customers, items, amount, collection rate, unit price, items per customer, average
        ' price.
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm1 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm2 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm3 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm4 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm5 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm6 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm7 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm8 & ","

        ' The same eight labels are repeated for the comparison plan's block.
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm1 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm2 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm3 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm4 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm5 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm6 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm7 & ","
        strITEMR = strITEMR & gudt帳票ヘッダー項目Data(W_index).mstrHeaderNm8 & ","

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strITEMR) Then
            blnRtn = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then        ' その他エラーメッセージ
                    MsgBox(.mstrMsg_1)
                End If
            End With
            blnRtn = False
        End If

        Return blnRtn
    End Function

    ''' <summary>
    ''' Writes one CSV line per gdtbMain row in its sorted order and moves the progress bar with
    ''' each row. It returns True unless a write fails; on failure it shows the error message and
    ''' stops, so the remaining rows are not written.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim intLoop As Integer                   ' ループカウンター
        Dim Record_Cnt As Integer                   ' 件数カウンター
        Dim recTarget As System.Data.DataRow
        Dim strItemR As String

        Record_Cnt = gdtbMain.Rows.Count
        intLoop = 0

        ' The bar's maximum is the last index, so the final row fills it. gdtbMain has at least
        ' one row here, because the fetch returns False when it is empty.
        Me.CntFP1.mcntFPintPbar(0) = Record_Cnt - 1
        Me.CntFP1.mcntFPintPbar(1) = 0

        fncCSV_Write_Item = True

        '項目パート
        For intLoop = 0 To Record_Cnt - 1
            Me.CntFP1.mcntFPintPbar(1) = intLoop
            Me.CntFP1.cntsubFP_Disp(6)

            'レコードデータ取得
            recTarget = gdtbMain.Rows(intLoop)

            strItemR = ""

            ' In store mode a row with code 99999 produces an empty string, which is still passed
            ' to the writer below.
            If gintRbn1_Type = 1 And CType(recTarget("CD"), Integer) = 99999 Then
            Else
                ' Code and name come first. In staff mode the store code follows; in store mode
                ' that column is left empty to keep the 19-column layout.
                strItemR = strItemR & Format(CType(recTarget("CD"), Integer), "0") & ","
                strItemR = strItemR & CType(recTarget("NAME"), String) & ","
                If gintRbn1_Type = 1 Then
                    strItemR = strItemR & ","
                Else
                    strItemR = strItemR & Format(CType(recTarget("TENPO"), Integer), "0") & ","
                End If
                ' Counts and amounts use format "0", which rounds the Decimal to a whole number,
                ' while rates and items per customer use "0.0"; for example 25 becomes 25.0 and
                ' 2.5 stays 2.5.
                strItemR = strItemR & Format(CType(recTarget("HAKKOU1"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("KYAKU1"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("TENSUU1"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("KINGAKU1"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("KRITU1"), Decimal), "0.0") & ","
                strItemR = strItemR & Format(CType(recTarget("KTANKA1"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("SETTO1"), Decimal), "0.0") & ","
                strItemR = strItemR & Format(CType(recTarget("HEIKIN1"), Decimal), "0") & ","

                strItemR = strItemR & Format(CType(recTarget("HAKKOU2"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("KYAKU2"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("TENSUU2"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("KINGAKU2"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("KRITU2"), Decimal), "0.0") & ","
                strItemR = strItemR & Format(CType(recTarget("KTANKA2"), Decimal), "0") & ","
                strItemR = strItemR & Format(CType(recTarget("SETTO2"), Decimal), "0.0") & ","
                strItemR = strItemR & Format(CType(recTarget("HEIKIN2"), Decimal), "0") & ","


            End If

            ' The common writer's boolean result decides whether the loop continues; the first
            ' failure ends the export.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strItemR) Then
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then        ' その他エラーメッセージ
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                fncCSV_Write_Item = False
                Exit For
            End If
        Next intLoop

    End Function

    ''' <summary>
    ''' Maps a rank number to a letter: 3, 2, 1 and 0 give A, B, C and Z when the type is 1, and the
    ''' lower-case letters for any other type. Any other rank number gives an empty string.
    ''' </summary>
    Private Function FncRANK_Nmae(ByVal intType As Integer, _
                                  ByVal intRanku As Integer) As String
        Dim strSelct_NM As String = ""

        '順位名称セット
        If intType = 1 Then
            Select Case intRanku
                Case 3
                    strSelct_NM = "A"
                Case 2
                    strSelct_NM = "B"
                Case 1
                    strSelct_NM = "C"
                Case 0
                    strSelct_NM = "Z"
            End Select
        Else
            Select Case intRanku
                Case 3
                    strSelct_NM = "a"
                Case 2
                    strSelct_NM = "b"
                Case 1
                    strSelct_NM = "c"
                Case 0
                    strSelct_NM = "z"
            End Select
        End If

        Return strSelct_NM

    End Function

    ''' <summary>
    ''' Sends every row of a fetched table to subDataRow_dtbMain_Syori with the same stage code and
    ''' mode. An empty table changes nothing.
    ''' </summary>
    Private Sub subDataTable_To_dtbMain_Syori(ByVal intSyori As Integer, _
                                              ByVal intType As Integer, _
                                              ByVal dtbTable As DataTable)
        Dim intLOOP As Integer

        For intLOOP = 0 To dtbTable.Rows.Count - 1
            Dim rowDB As DataRow = dtbTable.Rows(intLOOP)

            Call subDataRow_dtbMain_Syori(intSyori, intType, rowDB)

        Next intLOOP

    End Sub


    ''' <summary>
    ''' Only the six known stage codes (11, 12, 21, 22, 31, 32) reach subMain_Set; any other code is
    ''' ignored.
    ''' </summary>
    Private Sub subDataRow_dtbMain_Syori(ByVal intsyori As Integer, _
                                         ByVal intType As Integer, _
                                         ByVal Row As DataRow)
        Select Case intsyori
            Case 11, 12, 21, 22, 31, 32
                Call subMain_Set(intsyori, intType, Row)
        End Select
    End Sub

    ''' <summary>
    ''' Merges one fetched row into gdtbMain, keyed by its CD value. The first stage to see a key
    ''' creates the row and looks up its name; later stages find that row and only add their own
    ''' columns. Each key therefore ends up as one row holding the figures for both plans.
    ''' </summary>
    Private Sub subMain_Set(ByVal intsyori As Integer, _
                            ByVal intType As Integer, _
                            ByVal Row As DataRow)
        Dim aryKey(0) As Object
        Dim Key As Integer
        Dim RowMain As DataRow

        '項目セット
        Key = CType(Row("CD"), Integer)
        ' Rows.Find needs the key as an object array and requires gdtbMain to have a primary key
        ' on CD.
        aryKey(0) = Key
        RowMain = gdtbMain.Rows.Find(aryKey)

        ' New rows fill only the name columns and this stage's figures. The Decimal casts in
        ' Fnc内部計算 and fncCSV_Write_Item therefore depend on the other figure columns having
        ' non-null defaults in gdtbMain's schema.
        If RowMain Is Nothing = True Then
            '新規行作成
            RowMain = gdtbMain.NewRow

            '項目セット
            RowMain("CD") = Key

            ' Store mode takes the name from the store master; staff mode takes both the name and
            ' the staff member's store. If a lookup fails, those columns keep their defaults.
            Select Case intType
                Case 1
                    With gobjTenpo
                        .mintKAISYA = gintIni会社
                        .mintCD = Key

                        If .fncTENPO_Check() Then
                            RowMain("NAME") = .mstrTENPO_Name
                        End If
                    End With
                Case 2
                    With gobjTanto
                        .sub_Clear_All()

                        .mudtTANTO(0).mintKAISYA = gintIni会社
                        .mudtTANTO(0).mlngCD = Key
                        If .fnc担当者_get() Then
                            RowMain("NAME") = .mudtTANTO(0).mstrNM
                            RowMain("TENPO") = .mudtTANTO(0).mintTENPO
                        End If
                    End With
            End Select

            ' Stage codes 11 and 12 set the issue count and 21 and 22 the collected count, all
            ' from COUNT. Codes 31 and 32 set customers, items and amount from DATA1 to DATA3. A
            ' final digit of 1 fills the base-plan columns and 2 the comparison columns.
            Select Case intsyori
                Case 11
                    RowMain("HAKKOU1") = CType(Row("COUNT"), Decimal)
                Case 12
                    RowMain("HAKKOU2") = CType(Row("COUNT"), Decimal)
                Case 21
                    RowMain("KAISYUU1") = CType(Row("COUNT"), Decimal)
                Case 22
                    RowMain("KAISYUU2") = CType(Row("COUNT"), Decimal)
                Case 31
                    RowMain("KYAKU1") = CType(Row("DATA1"), Decimal)
                    RowMain("TENSUU1") = CType(Row("DATA2"), Decimal)
                    RowMain("KINGAKU1") = CType(Row("DATA3"), Decimal)

                Case 32
                    RowMain("KYAKU2") = CType(Row("DATA1"), Decimal)
                    RowMain("TENSUU2") = CType(Row("DATA2"), Decimal)
                    RowMain("KINGAKU2") = CType(Row("DATA3"), Decimal)
            End Select

            'データセットに書き込み
            gdtbMain.Rows.Add(RowMain)
        Else
            ' For an existing row the same column assignments are made, overwriting any value a
            ' previous pass set for the same stage and key.
            Select Case intsyori
                Case 11
                    RowMain("HAKKOU1") = CType(Row("COUNT"), Decimal)
                Case 12
                    RowMain("HAKKOU2") = CType(Row("COUNT"), Decimal)
                Case 21
                    RowMain("KAISYUU1") = CType(Row("COUNT"), Decimal)
                Case 22
                    RowMain("KAISYUU2") = CType(Row("COUNT"), Decimal)
                Case 31
                    RowMain("KYAKU1") = CType(Row("DATA1"), Decimal)
                    RowMain("TENSUU1") = CType(Row("DATA2"), Decimal)
                    RowMain("KINGAKU1") = CType(Row("DATA3"), Decimal)

                Case 32
                    RowMain("KYAKU2") = CType(Row("DATA1"), Decimal)
                    RowMain("TENSUU2") = CType(Row("DATA2"), Decimal)
                    RowMain("KINGAKU2") = CType(Row("DATA3"), Decimal)
            End Select

        End If


    End Sub

    ''' <summary>
    ''' Rebuilds gdtbMain for the plans selected in the two grids and reports whether there is
    ''' anything to output. It reads both grids' current rows into globals, clears gdtbMain, and
    ''' then runs the three fetch stages, the derived-value calculation and the sort in order. Each
    ''' stage runs only while the previous ones returned True. The six progress steps match those
    ''' stages.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean
        Dim blnReturn As Boolean = True
        Dim intLoop As Integer
        Dim strSort As String = ""
        intLoop = 0
        Dim l_dtbMainTemp As DataTable
        Dim l_dtvMain As DataView
        Dim l_drDbMain As DataRowView

        '処理中メッセージ
        With gobjCommDB
            If .FncGET_MSG(37, 37) Then
                Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
            End If
            Me.CntFP1.cntsubFP_Disp(5)
        End With

        ' The bar maximum of 6 matches the six progress steps set below.
        Me.CntFP1.mcntFPintPbar(0) = 6
        Me.CntFP1.mcntFPintPbar(1) = 0
        Me.CntFP1.cntsubFP_Disp(6)
        Me.CntFP1.Refresh()

        ' Both plans are taken from each grid's current row. Both grids need a current row, or
        ' CurrentRow is Nothing and these reads fail.
        gintKIKAKU1 = dgv基準企画.CurrentRow.Cells("CD").Value
        gstrKIKAKUNm1 = dgv基準企画.CurrentRow.Cells("NM").Value
        ' Slashes are removed from the date text and the remaining digits are parsed as an
        ' Integer, so slash-separated date text becomes one number used by the fetch and the CSV
        ' title.
        gintDate_S1 = CType(Replace(dgv基準企画.CurrentRow.Cells("STRDATE").Value, "/", ""), Integer)
        gintDate_E1 = CType(Replace(dgv基準企画.CurrentRow.Cells("ENDDATE").Value, "/", ""), Integer)
        gintKyaku1 = dgv基準企画.CurrentRow.Cells("COUNT").Value


        ' A CD1 value of 0 is treated throughout as "no comparison plan".
        gintKIKAKU2 = dgv対比企画.CurrentRow.Cells("CD1").Value
        gstrKIKAKUNm2 = dgv対比企画.CurrentRow.Cells("NM1").Value
        gintDate_S2 = CType(Replace(dgv対比企画.CurrentRow.Cells("STRDATE1").Value, "/", ""), Integer)
        gintDate_E2 = CType(Replace(dgv対比企画.CurrentRow.Cells("ENDDATE1").Value, "/", ""), Integer)
        gintKyaku2 = dgv対比企画.CurrentRow.Cells("COUNT1").Value

        ' Clearing first makes every merge start from an empty table, so figures from an earlier
        ' run cannot mix in.
        gdtbMain.Clear()

        If blnReturn Then
            Me.CntFP1.mcntFPintPbar(1) = 1
            Me.CntFP1.cntsubFP_Disp(6)
            Me.CntFP1.Refresh()
            ' Stage order matters: stage 1 creates most rows and their names, and the calculation
            ' needs all three stages' figures.
            blnReturn = Fnc企画発行数取得()
        End If

        If blnReturn Then
            Me.CntFP1.mcntFPintPbar(1) = 2
            Me.CntFP1.cntsubFP_Disp(6)
            Me.CntFP1.Refresh()
            blnReturn = Fnc企画回収数取得()
        End If

        If blnReturn Then
            Me.CntFP1.mcntFPintPbar(1) = 3
            Me.CntFP1.cntsubFP_Disp(6)
            Me.CntFP1.Refresh()
            blnReturn = Fnc企画売上取得()
        End If


        ' Derived ratios are computed after all stages so every input column is already merged.
        If blnReturn Then
            Me.CntFP1.mcntFPintPbar(1) = 4
            Me.CntFP1.cntsubFP_Disp(6)
            Me.CntFP1.Refresh()
            blnReturn = Fnc内部計算()
        End If

        '並び替え
        If blnReturn Then
            Me.CntFP1.mcntFPintPbar(1) = 5
            Me.CntFP1.cntsubFP_Disp(6)
            Me.CntFP1.Refresh()
            ' Sort modes 1 to 8 pick the main key and tie-breakers, all ascending because no
            ' direction is given; for example mode 4 sorts by base amount, then items, then
            ' customers. Any other mode leaves the sort empty, which keeps the existing row order.
            Select Case gintRbn3_Type
                Case 1
                    strSort = " CD "
                Case 2
                    strSort = " KYAKU1 , KINGAKU1 , TENSUU1 "
                Case 3
                    strSort = " TENSUU1 , KINGAKU1 , KYAKU1 "
                Case 4
                    strSort = " KINGAKU1 , TENSUU1 , KYAKU1 "
                Case 5
                    strSort = " KRITU1 , KINGAKU1 , TENSUU1 "
                Case 6
                    strSort = " KTANKA1 , KINGAKU1 , TENSUU1 "
                Case 7
                    strSort = " SETTO1 , KINGAKU1 , TENSUU1 "
                Case 8
                    strSort = " HEIKIN1 , KINGAKU1 , TENSUU1 "
            End Select

            ' The sorted view is copied row by row into an empty clone with the same schema, so
            ' gdtbMain itself holds the rows in sorted order for the CSV loop and the print
            ' dialog.
            l_dtvMain = gdtbMain.DefaultView
            ' Clone copies the schema, including the CD primary key, so later calls to subMain_Set
            ' can still use Rows.Find on the replaced table.
            l_dtbMainTemp = gdtbMain.Clone
            l_dtvMain.Sort = strSort
            For Each l_drDbMain In l_dtvMain
                l_dtbMainTemp.ImportRow(l_drDbMain.Row)
            Next

            ' The old table is cleared and the global is pointed at the sorted copy.
            gdtbMain.Clear()
            gdtbMain = l_dtbMainTemp
        End If

        If blnReturn Then
            Me.CntFP1.mcntFPintPbar(1) = 6
            Me.CntFP1.cntsubFP_Disp(6)
            Me.CntFP1.Refresh()

            ' An empty result makes the fetch return False, so no output key goes on to print, PDF
            ' or CSV.
            mdecRec_Cnt = gdtbMain.Rows.Count

            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) Then
                        MsgBox(.mstrMsg_1)  '対象データなしメッセージ表示
                    End If
                End With
                blnReturn = False
            End If
        End If


        ' The status message is cleared at the end whether the fetch succeeded or not.
        Me.CntFP1.mcntFPstrMsg = ""
        Me.CntFP1.cntsubFP_Disp(5)
        Me.CntFP1.Refresh()

        Return blnReturn

    End Function

    ''' <summary>
    ''' Computes per-plan ratios for each gdtbMain row from the merged counts. Each ratio is written
    ''' only when both of its inputs are above zero; otherwise the column keeps its previous value,
    ''' which avoids division by zero. It always returns True.
    ''' </summary>
    Private Function Fnc内部計算() As Boolean
        Dim blnReturn As Boolean = True
        Dim decHakkou1 As Decimal
        Dim decKaisyuu1 As Decimal
        Dim decKyaku1 As Decimal
        Dim decTenSuu1 As Decimal
        Dim decKingaku1 As Decimal

        Dim decHakkou2 As Decimal
        Dim decKaisyuu2 As Decimal
        Dim decKyaku2 As Decimal
        Dim decTenSuu2 As Decimal
        Dim decKingaku2 As Decimal

        Dim intLOOP As Integer
        Dim rowYet As DataRow

        For intLOOP = 0 To gdtbMain.Rows.Count - 1
            rowYet = gdtbMain.Rows(intLOOP)

            decHakkou1 = CType(rowYet("HAKKOU1"), Decimal)
            decKaisyuu1 = CType(rowYet("KAISYUU1"), Decimal)
            decKyaku1 = CType(rowYet("KYAKU1"), Decimal)
            decTenSuu1 = CType(rowYet("TENSUU1"), Decimal)
            decKingaku1 = CType(rowYet("KINGAKU1"), Decimal)

            ' Collection rate = collected / issued × 100; for example 30 collected out of 120
            ' issued gives 25.
            If decHakkou1 > 0 And decKaisyuu1 > 0 Then
                rowYet("KRITU1") = (decKaisyuu1 / decHakkou1) * 100
            End If
            ' Unit price per customer = amount / customers; for example 50000 over 40 customers
            ' gives 1250.
            If decKingaku1 > 0 And decKyaku1 > 0 Then
                rowYet("KTANKA1") = decKingaku1 / decKyaku1
            End If
            ' Items per customer = items / customers; for example 100 items over 40 customers
            ' gives 2.5.
            If decKyaku1 > 0 And decTenSuu1 > 0 Then
                rowYet("SETTO1") = decTenSuu1 / decKyaku1
            End If
            ' Average price per item = amount / items; for example 50000 over 100 items gives 500.
            If decKingaku1 > 0 And decTenSuu1 > 0 Then
                rowYet("HEIKIN1") = decKingaku1 / decTenSuu1
            End If


            ' The comparison plan's ratios use the same formulas and the same zero guards on the
            ' columns with suffix 2.
            decHakkou2 = CType(rowYet("HAKKOU2"), Decimal)
            decKaisyuu2 = CType(rowYet("KAISYUU2"), Decimal)
            decKyaku2 = CType(rowYet("KYAKU2"), Decimal)
            decTenSuu2 = CType(rowYet("TENSUU2"), Decimal)
            decKingaku2 = CType(rowYet("KINGAKU2"), Decimal)

            If decHakkou2 > 0 And decKaisyuu2 > 0 Then
                rowYet("KRITU2") = (decKaisyuu2 / decHakkou2) * 100
            End If
            If decKingaku2 > 0 And decKyaku2 > 0 Then
                rowYet("KTANKA2") = decKingaku2 / decKyaku2
            End If
            If decKyaku2 > 0 And decTenSuu2 > 0 Then
                rowYet("SETTO2") = decTenSuu2 / decKyaku2
            End If
            If decKingaku2 > 0 And decTenSuu2 > 0 Then
                rowYet("HEIKIN2") = decKingaku2 / decTenSuu2
            End If

        Next intLOOP

        Return blnReturn

    End Function

    ''' <summary>
    ''' Asks for the PDF output file through the same common routine used for CSV, with a PDF title,
    ''' name and filter, and shows the message that matches the returned status. It returns that
    ''' status, which is 0 when a file was chosen; the caller opens the print dialog only in that
    ''' case.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        Dim intCSV_Status As Integer

        ' CSV出力概要の設定   
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        ' The dialog always starts in the configured PDF folder, and unlike the CSV export the
        ' chosen path is not saved back.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        ' CSVコモン呼出し
        gobjCommDB.pfcCSV_Write_Main()

        ' ステータスの設定
        intCSV_Status = gobjCommDB.mintCSV_Write_Status

        ' Status codes follow the CSV routine: 0 is a chosen file, 1 a cancel, 2 an overwrite
        ' refusal, and anything else a general error.
        If intCSV_Status = 0 Then
            'ファイルセットOK

            With gobjCommDB
                If .FncGET_MSG(29, 29) Then        ' PDF書出し中メッセージ
                    Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            Me.CntFP1.cntsubFP_Disp(5)

        ElseIf intCSV_Status = 1 Then
            'キャンセルボタン押下
            With gobjCommDB
                If .FncGET_MSG(21, 21) Then        ' 中止メッセージ
                    Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP1.cntsubFP_Disp(5)
            End With

        ElseIf intCSV_Status = 2 Then
            'ファイル上書きエラー
            With gobjCommDB
                If .FncGET_MSG(22, 22) Then        ' 上書き不許可
                    Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP1.cntsubFP_Disp(5)
            End With

        Else   'その他エラー
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then        ' その他エラーメッセージ
                    Me.CntFP1.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP1.cntsubFP_Disp(5)
            End With
        End If

        ' The raw status is returned so the F7 handler can tell success (0) from the other
        ' outcomes.
        Return intCSV_Status

    End Function

End Class
