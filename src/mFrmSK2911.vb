' Runs a report screen: at start it loads shared settings and a database connection, then drives a
' separate print-range form through its events and builds plan tables for a result display. During
' Load it reads a comma-delimited screen definition from an XML file beside the executable,
' writing default rows when the file is absent. It parses that definition into the shared item,
' checkbox, radio and header arrays and splits the command line into gudtCommandData. When shown,
' it hands these arrays to gFrmプリント範囲 and opens it modally; F12 there fills gdtbKikakuMain and
' gdtbKikakuSub and opens gFrm抽出表示. Closing writes staff settings back and releases the shared
' objects.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text

Partial Public Class mFrmSK2911
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed closes the connection in that
    ''' case alone, so a connection that was already open when this form loaded is left open for
    ''' whoever opened it.
    ''' </summary>
    Private mblnDBOpen As Boolean

    ''' <summary>
    ''' Relative path of the screen definition file. subXml_画面定義_Read puts the startup folder in
    ''' front of it, so the file is looked for in an INI subfolder beside the executable.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\SK2911_顧客企画実績表.xml"
    Private mstrXml画面定義_File As String

    ''' <summary>
    ''' The same encoding is used to read and to write the definition file, so the file must be in
    ''' Shift_JIS for its Japanese captions and prompts to come back intact.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    '↓XmlDataが定義されているので当然必要
    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' One serializer serves both the read in subXml_画面定義_Read and the default write in
    ''' subXML_NoFile. Each public field of XmlData therefore becomes one XML element named after
    ''' the field, and renaming a field means existing files no longer fill it.
    ''' </summary>
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(mFrmSK2911.XmlData))


    'Xmlファイルデータ定義
    Public Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        ''' <summary>
        ''' This is the only item row whose InitFrom and InitTo fields are text rather than numbers.
        ''' It is parsed into index 16, which sub各項目定義変換処理 handles separately for that reason.
        ''' </summary>
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        ''' <summary>
        ''' Unlike the other fields this is a plain value, not a delimited row. It is copied to
        ''' gstrPrinterNm, and it appears in the print-range header only when it is not blank.
        ''' </summary>
        Dim Xmlプリンター As String
    End Structure

    '処理件数
    Private mdecRec_Cnt As Decimal = 0
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    ''' <summary>
    ''' Raw command-line text. It is captured in Load before the definition is read, because
    ''' subXml_to_項目Data splits it into gudtCommandData as its last step.
    ''' </summary>
    Private mstrCommand As String

    ''' <summary>
    ''' Holds the last focus code passed to gFrmプリント範囲_Got, so a repeat of the same code returns at
    ''' once. It starts at 0, so a first code of 0 is ignored as well.
    ''' </summary>
    Private mintBakGot_e As Integer

    ''' <summary>
    ''' Each flag makes its free-selection list load once only, on the first focus of the matching
    ''' field in gFrmプリント範囲_Got, rather than again on every later visit.
    ''' </summary>
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnkisetFree_Get As Boolean = False

    ''' <summary>
    ''' Raised when Me.Close runs after the print-range dialog returns. The operator code and level
    ''' are formatted back into the shared initial settings before psb共通終了 is called, so that call
    ''' sees this session's values. For example, staff 123 is stored as "00123" and level 5 as "5".
    ''' </summary>
    Private Sub mFrmSK2911_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' ---------------------------------------------------------------------------------------------------------------
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' The CSV write path last used in this session is written back next to the staff values.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()

        '================================================================================       
        'MateDBのクローズ
        '================================================================================       
        If mblnDBOpen = True Then
            ' The connection is closed only when Load opened it, and this happens before
            ' gobjCommDB is released, because the connection is reached through that object.
            gobjCommDB.mcnnMate.Close()
        End If

        '================================================================================       
        ' オブジェクト開放
        '================================================================================       
        gobjCommDB = Nothing

        ' Clears the shared references so the helper objects and sub-forms set up by Load are no
        ' longer reachable through these globals.
        gobjTenpo = Nothing
        gobjSystm = Nothing
        gobjSname = Nothing

        gobjKikaMf = Nothing
        gobjTanto = Nothing
        gFrmMs_Get = Nothing
        gFrmプリント範囲 = Nothing
        gfrm特別集計 = Nothing
    End Sub

    ''' <summary>
    ''' The order of steps matters here: common start, connection, handing the connection and
    ''' gobjCommDB to every helper, copying settings into globals, name-master lookups, command-line
    ''' capture, definition read, system master read, then the table schemas. Later steps rely on
    ''' earlier ones. For example, the name lookups need gintIni会社, and the definition parser needs
    ''' mstrCommand.
    ''' </summary>
    Private Sub mFrmSK2911_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This version text later becomes the third header entry of the print-range form.
        gstrVER = "Ver " & Me.ProductVersion

        '================================================================================       
        ' カレントフォルダの取得
        '================================================================================       
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath
        ' The common object is given the startup folder before pfc共通開始 is called, so it already
        ' holds the folder when the common start runs.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '================================================================================       
        'アプリケーション開始                                                                                            
        '================================================================================       
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' If the common start fails, End stops the program at once, so none of the steps below
            ' run.
            MsgBox("プログラム開始できませんでした。強制終了いたします。", MsgBoxStyle.OkOnly)
            End
        Else
            '================================================================================       
            ' ＤＢオープン
            '================================================================================       
            If mcnnMate.State = ConnectionState.Closed Then
                If gobjCommDB.pfcDBOpen() = False Then
                    MsgBox("データベースに接続できませんでした。強制終了いたします。", MsgBoxStyle.OkOnly)
                    End
                Else
                    mcnnMate = gobjCommDB.mcnnMate
                    mblnDBOpen = True
                End If
            Else
                gobjCommDB.mcnnMate = mcnnMate
                mblnDBOpen = False
            End If

            ' Every helper object and sub-form receives this same connection and, further down,
            ' the same gobjCommDB, so all of their queries go through one connection.
            gobjTenpo.mcnnMate = gobjCommDB.mcnnMate

            gobjTanto.mcnnMate = gobjCommDB.mcnnMate

            gobjKmf.mcnnMate = gobjCommDB.mcnnMate

            gobjSname.mcnnMate = gobjCommDB.mcnnMate

            gobjKikaMf.mcnnMate = gobjCommDB.mcnnMate

            gobjSystm.mcnnMate = gobjCommDB.mcnnMate
            gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
            gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
            gfrm特別集計.gcnnMate = gobjCommDB.mcnnMate

            gobjTenpo.mobjcommDB = gobjCommDB

            gobjTanto.mobjcommDB = gobjCommDB

            gobjSystm.mobjcommDB = gobjCommDB
            gobjKmf.mobjcommDB = gobjCommDB

            gobjKikaMf.mobjcommDB = gobjCommDB

            gobjSname.mobjcommDB = gobjCommDB
            gFrmプリント範囲.gobjCommDB = gobjCommDB
            gfrm特別集計.gobjCommDB = gobjCommDB
            ' Reads the database date and time and keeps them as the start date and time of this
            ' run.
            gobjCommDB.pfcGetSysdate()
            gintSTART_Date = gobjCommDB.mintSYSDATE
            gintSTART_Time = gobjCommDB.mintSYSDATE_Time

            ' Copies the initial settings into globals using CInt, CLng and CBool. A blank or
            ' non-numeric value in a numeric setting throws an InvalidCastException here. CBool
            ' accepts numeric text, so "1" becomes True.
            gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)  '会社コードセット
            gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
            gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
            gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
            gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
            gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
            gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
            gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
            gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
            gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
            gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
            gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
            gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
            gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
            gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
            gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
            gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
            gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
            gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
            gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
            gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
            gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
            gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
            gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
            gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
            gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
            gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
            gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)
        End If
        ' Reset to 0 first so that a failed lookup leaves 0. The name-master entry for this
        ' company with main code 999 and sub code 1 supplies VALUE1. Convert.ToInt32 rounds a
        ' decimal to the nearest integer with ties going to the even value, so 2.5 becomes 2 and
        ' 3.5 becomes 4.
        gint有効年 = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 1

            '================================================================================       
            '副フォーム用共通項目設定 
            '================================================================================    
            If .fncその他名_get() = True Then
                gint有効年 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        ' Same pattern with sub code 150, feeding gintTender. The value stays 0 when the lookup
        ' returns False.
        gintTender = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 150

            '================================================================================       
            '副フォーム用共通項目設定 
            '================================================================================    
            If .fncその他名_get() = True Then
                gintTender = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        ' Command() returns the text after the program name. It must be captured before the
        ' definition read below, because that read ends by splitting this text.
        mstrCommand = Command()  '引数取得セット

        Call subXml_画面定義_Read()

        ' Clears the system record and sets only the company before reading. The fiscal start and
        ' closing day are then taken from record 0.
        Call gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' Builds the column schemas of the three tables. Each can run only once per table
        ' instance, because adding a column name that already exists throws a
        ' DuplicateNameException.
        Call subKikakuMainDataTable_Set()
        Call subKikakuSubDataTable_Set()
        Call subMianDataTable_set()
    End Sub

    Private Sub mFrmSK2911_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus

    End Sub

    ''' <summary>
    ''' Attaches handlers to the print-range form's events, hands it the parsed definitions, builds
    ''' its header and footer, and then shows it modally. All report work happens inside those
    ''' handlers while ShowDialog waits. When the dialog returns, this form closes itself, which
    ''' raises FormClosed.
    ''' </summary>
    Private Sub FrmSK2911_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        With gFrmプリント範囲
            ' Each event the print-range form raises is routed to the handler of the same name
            ' below. The key codes, field codes and option numbers arrive as the Integer argument.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf Me.gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf Me.gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf Me.gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf Me.gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf Me.gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf Me.gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf Me.gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf Me.gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf Me.gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf Me.gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf Me.gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf Me.gFrmプリント範囲_Chk2Chg
            .mstr画面定義_File = mstr画面定義_File
            ' After each ReDim, the assignment makes the child's field refer to the same array
            ' object as this form's array. A change made through either name is therefore seen
            ' through both, including the radio defaults set further down.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            '画面の定義(項目のON/OFF等)を読込み
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            ' The window caption is the program id followed by the title with every half-width and
            ' full-width space removed.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            '共通Headerセット
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' The printer name goes into header slot 11 only when the definition gives one. The
            ' default definition leaves it blank, so the slot is skipped.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            'Footer作成
            .CntFP.mcntFP_Init()
            ' Footer slot settings: a True mcntFPintF_FUNC shows the key as active with its label,
            ' caption and colours. F3, F13 and F17 are defined but start inactive on the footer.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red
            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            .CntFP.mcntFPintF_FUNC(9) = True
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再表示"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = True
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black
            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Copies the footer's active flags into Fkey for keys 1 to 24, before the block below
            ' overrides several of them.
            For ii As Integer = 1 To 24
                .Fkey(ii) = .CntFP.mcntFPintF_FUNC(ii)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False
            ' The header is shown again with the operator code zero-padded to five digits,
            ' replacing the "####0" form set above. For example, 123 shows as 00123.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
            ' Final key state: F1, F3, F12, F13 and F17 are enabled. F5 to F9 are disabled even
            ' though the footer defined them as active. subFkey_Function applies this state to the
            ' form.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False
            .Fkey(8) = False
            .Fkey(9) = False
            .Fkey(12) = True
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()

            ' Forces the first option of radio groups 1 and 3 to be checked, whatever the
            ' definition file says. Because the array is shared, this also changes the global
            ' gudtラジオボックス項目Data.
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(3).mblnchkNm1_Chk = True

            ' gudtCommandData was filled during Load, so gint処理タイプ can be set here. The master
            ' lookups are loaded into memory before the dialog opens, so they are ready when its
            ' handlers run.
            Call subCommand_処理()
            Call subMF_Index_Get()
            .ShowDialog()
            Me.Close()
        End With
    End Sub
    ''' <summary>
    ''' An empty first argument gives type 0. Otherwise Val reads the leading number: "3" gives 3,
    ''' "12abc" gives 12, and text with no leading number gives 0.
    ''' </summary>
    Private Sub subCommand_処理()
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If


    End Sub
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


    End Sub

    ''' <summary>
    ''' If the definition file exists, it is deserialized and parsed. Any exception, including one
    ''' thrown by the parsing in subXml_to_項目Data because it runs inside the Try, shows message 90,
    ''' 90 and closes the form. If the file is missing, defaults are built and saved first and then
    ''' parsed the same way.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        If System.IO.File.Exists(mstrXml画面定義_File) Then
            Dim reader As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                'オブジェクトのデシリアライズ
                mXml画面定義 = CType(serializer.Deserialize(reader), XmlData)

                ' The reader is closed before parsing, so the file is not held open during it. The
                ' Catch closes it too, for the case where deserialization itself failed.
                reader.Close()
                Call subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                reader.Close()

                Me.Close()
            End Try
        Else
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If
    End Sub

    ''' <summary>
    ''' Builds the default definition rows in memory and saves them to the definition path, so later
    ''' runs read them from the file. Every item row follows the column order given in the Xml名称
    ''' row: Name, Flag, Key, PosX, PosY, Inde, Tabs, Home, Order, Note, NoteContents, ToTxtFlag,
    ''' InitFrom, InitTo, NnsMaxByte, CopyFlag, Memo1, Meno2.
    ''' </summary>
    Private Sub subXML_NoFile()


        ' This row records the column order of the item rows below. Parsing goes by field
        ' position, not by these names.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,企画回収率表                                             ,                  ,"
        ' Worked through sub各項目定義変換処理, this row gives Flag 1, Key 3, position 220,110, Home 3 and
        ' Order 1. ToTxtFlag is 1, kept because Flag is 1. InitFrom is 0 and InitTo is 99999, with
        ' a 5-byte maximum and CopyFlag 1, and the prompt text goes in Memo1.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        ' With Flag 0, this row's ToTxtFlag field of 1 is replaced by 0 during parsing.
        mXml画面定義.Xml年月 = "Dummy,開始年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,開始日付*:     ,0001,001,0220,0160,0002,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000099999999,0000000010,00000000,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      　 ,0000,006,0220,0215,0000,0000,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0265,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0315,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0365,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0415,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000001,9999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

        ' NoteContents holds two captions in one string here. InitFrom and InitTo parse to 70 and
        ' 90, with a two-byte maximum.
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0000,00001,0001,　　累積構成比(Ａランク)　　　　　累積構成比(Ｂランク)    ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,企画番号 : ,0001,000,0220,0215,0003,0001,0069,00001,0000,レポート　            ,000000001,0000000000000,0000000999999,0000000006,00000001,企画番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' InitFrom is blanks and InitTo is a run of z characters, neither of which CLng can
        ' convert. This row is parsed into index 16, where both are kept as text instead.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0340,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0308,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,年月日２*: ,0000,001,0220,0436,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        ' Checkbox and radio rows: after the placeholder come the flag, the group caption, X, Y,
        ' width and height. Then follow eight options of four fields each (enabled 0 or 1, X, Y,
        ' caption), 39 fields in all.
        mXml画面定義.Xmlチェック1 = "Dummy,0,表示タイプ　,220,520,590,055,1,152,020,商品毎に表示,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"
        ' Radio rows start with a full-width space before Dummy. Field 0 is never read, so this
        ' has no effect on parsing.
        mXml画面定義.Xmlラジオ1 = "　Dummy,1,プリントタイプ,220,410,590,062,1,152,024,店舗レポート,1,388,024,担当者レポート,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,040,210,ｾｯﾄ率 ,0,040,240,商品単価,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,表示順　　　,220,520,590,055,1,152,024,売上順  ,1,300,024,店舗・売上順  ,0,040,080,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"
        ' Radio group 3 supplies the eight ranking captions. sub表示実行 copies one of them to lbl順位
        ' according to gintRbn3_Type.
        mXml画面定義.Xmlラジオ3 = "　Dummy,1,表示順位　　,820,100,180,300,1,040,030,コード  ,1,040,060,客数　　,1,040,090,点数　　,1,040,120,金額　　,1,040,150,回収率　,1,040,180,客単価　,1,040,210,ｾｯﾄ率 ,1,040,240,商品単価,"

        ' Header rows: fields 1 to 30 become mstrHeaderNm1 to mstrHeaderNm30, and empty positions
        ' give empty captions. Each row must split into at least 31 fields.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,基準企画,対比企画,店舗,店舗名称,担当,担当者名称,店舗,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,投函,客数,点数,金額,回収,客単価,セット,商品単,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        mXml画面定義.Xmlプリンター = ""

        ' With append set to False, the StreamWriter replaces any existing file. The INI folder
        ' must already exist, or the constructor throws.
        Dim writer As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        serializer.Serialize(writer, mXml画面定義)
        writer.Close()
    End Sub

    ''' <summary>
    ''' Splits each definition row on commas and stores it at a fixed index: item rows go to
    ''' gudt項目Data 0 to 23, checkbox rows to slots 1 and 2, radio rows to 1 to 3, and header rows to
    ''' 1 to 4. Other code reads these arrays by the same indexes, so moving a row to another index
    ''' changes which screen field it drives. The command line is split last.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        gudt項目Data(0).mintHome = 14
        '画面の定義(項目のON/OFF等)をセット
        Dim strXml() As String
        ' Split keeps empty fields, so a run such as ",," still yields empty strings at fixed
        ' positions, and the field numbers stay aligned.
        strXml = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strXml, 0)
        strXml = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strXml, 1)
        strXml = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strXml, 2)
        strXml = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strXml, 3)
        strXml = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strXml, 4)
        strXml = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strXml, 5)
        strXml = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strXml, 6)
        strXml = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strXml, 7)
        strXml = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strXml, 8)
        strXml = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strXml, 9)
        strXml = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strXml, 10)
        strXml = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strXml, 11)
        strXml = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strXml, 12)
        strXml = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strXml, 13)
        strXml = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strXml, 14)
        strXml = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strXml, 15)
        strXml = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strXml, 16)
        strXml = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strXml, 17)
        strXml = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strXml, 18)
        strXml = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strXml, 19)
        strXml = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strXml, 20)
        strXml = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strXml, 21)
        strXml = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strXml, 22)
        strXml = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strXml, 23)


        strXml = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strXml, 1)
        strXml = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strXml, 2)


        strXml = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strXml, 1)

        strXml = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strXml, 2)

        strXml = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strXml, 3)

        strXml = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strXml, 1)
        strXml = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strXml, 2)
        strXml = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strXml, 3)
        strXml = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strXml, 4)
        ' The printer name is copied as it is, without splitting.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' Splitting an empty command line gives one empty string. gudtCommandData(1) then becomes
        ' empty, and subCommand_処理 later sets type 0.
        strXml = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strXml)
    End Sub

    ''' <summary>
    ''' Fields 1 to 6 describe the group box, and fields 7 to 38 are eight repeats of enabled flag,
    ''' X, Y and caption. CInt and CBool throw on non-numeric text, and fewer than 39 fields throws
    ''' IndexOutOfRangeException. Example with Xmlチェック1: flag 0, the box at 220,520 sized 590 by 55,
    ''' and option 1 enabled at 152,20 with the caption 商品毎に表示.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        gudtチェックボックス項目Data(intIndex).mintFlag = CInt(strData(1))
        ' The group caption is kept untrimmed, so the trailing full-width space in 表示タイプ survives.
        ' Option captions below are trimmed, and that trimming removes full-width spaces too.
        gudtチェックボックス項目Data(intIndex).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(intIndex).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(intIndex).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(intIndex).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(intIndex).mintSizeHeight = CInt(strData(6))
        gudtチェックボックス項目Data(intIndex).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(intIndex).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(intIndex).mintchkNm1_Y = CInt(strData(9))
        gudtチェックボックス項目Data(intIndex).mstrchkNm1 = strData(10).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(intIndex).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(intIndex).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(intIndex).mstrchkNm2 = strData(14).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(intIndex).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(intIndex).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(intIndex).mstrchkNm3 = strData(18).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(intIndex).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(intIndex).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(intIndex).mstrchkNm4 = strData(22).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(intIndex).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(intIndex).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(intIndex).mstrchkNm5 = strData(26).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(intIndex).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(intIndex).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(intIndex).mstrchkNm6 = strData(30).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(intIndex).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(intIndex).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(intIndex).mstrchkNm7 = strData(34).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(intIndex).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(intIndex).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(intIndex).mstrchkNm8 = strData(38).Trim

    End Sub

    ''' <summary>
    ''' Uses the same 39-field layout as the checkbox parser, but fills gudtラジオボックス項目Data. Example
    ''' with Xmlラジオ3: group 表示順位 at 820,100 sized 180 by 300, and option 4 enabled at 40,120 with
    ''' the caption 金額 once its full-width padding is trimmed.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        gudtラジオボックス項目Data(intIndex).mintFlag = CInt(strData(1))
        gudtラジオボックス項目Data(intIndex).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intIndex).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(intIndex).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(intIndex).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(intIndex).mintSizeHeight = CInt(strData(6))
        gudtラジオボックス項目Data(intIndex).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(intIndex).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(intIndex).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(intIndex).mstrchkNm1 = strData(10).Trim

        gudtラジオボックス項目Data(intIndex).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(intIndex).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(intIndex).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(intIndex).mstrchkNm2 = strData(14).Trim

        gudtラジオボックス項目Data(intIndex).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(intIndex).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(intIndex).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(intIndex).mstrchkNm3 = strData(18).Trim

        gudtラジオボックス項目Data(intIndex).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(intIndex).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(intIndex).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(intIndex).mstrchkNm4 = strData(22).Trim

        gudtラジオボックス項目Data(intIndex).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(intIndex).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(intIndex).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(intIndex).mstrchkNm5 = strData(26).Trim

        gudtラジオボックス項目Data(intIndex).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(intIndex).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(intIndex).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(intIndex).mstrchkNm6 = strData(30).Trim

        gudtラジオボックス項目Data(intIndex).mblnchkNm7Flag = CBool(strData(31))
        gudtラジオボックス項目Data(intIndex).mintchkNm7_X = CInt(strData(32))
        gudtラジオボックス項目Data(intIndex).mintchkNm7_Y = CInt(strData(33))
        gudtラジオボックス項目Data(intIndex).mstrchkNm7 = strData(34).Trim

        gudtラジオボックス項目Data(intIndex).mblnchkNm8Flag = CBool(strData(35))
        gudtラジオボックス項目Data(intIndex).mintchkNm8_X = CInt(strData(36))
        gudtラジオボックス項目Data(intIndex).mintchkNm8_Y = CInt(strData(37))
        gudtラジオボックス項目Data(intIndex).mstrchkNm8 = strData(38).Trim
    End Sub
    ''' <summary>
    ''' Maps fields 1 to 18 of an item row into gudt項目Data(intIndex), skipping field 0, so the row
    ''' needs at least 19 fields. Name, NoteContents, Memo1 and Memo2 are kept untrimmed, so their
    ''' padding survives. Code that displays Memo1 trims it itself, as FrmSK2911_Shown does for the
    ''' title.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        gudt項目Data(intIndex).mstrName = strData(1)
        gudt項目Data(intIndex).mintFlag = CInt(strData(2))
        gudt項目Data(intIndex).mintKey = CInt(strData(3))
        gudt項目Data(intIndex).mintPosX = CInt(strData(4))
        gudt項目Data(intIndex).mintPosY = CInt(strData(5))
        gudt項目Data(intIndex).mintIndex = CInt(strData(6))
        gudt項目Data(intIndex).mintTabStop = CInt(strData(7))
        gudt項目Data(intIndex).mintHome = CInt(strData(8))
        gudt項目Data(intIndex).mintOrder = CInt(strData(9))
        gudt項目Data(intIndex).mintNoteFlag = CInt(strData(10))
        gudt項目Data(intIndex).mstrNoteContents = strData(11)
        ' ToTxtFlag is taken from the row only when the item's Flag is 1; otherwise it is forced
        ' to 0. For example, the 年月 row has Flag 0 and gets 0, even though its field reads 1.
        If gudt項目Data(intIndex).mintFlag = 1 Then
            gudt項目Data(intIndex).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(intIndex).mintToTxtFlag = 0
        End If
        ' Index 16 holds the 品番 row, whose range bounds are text. Only InitTo is trimmed there, so
        ' InitFrom keeps its blanks. Every other index converts the bounds with CLng, so
        ' "0000000099999" becomes 99999, and non-numeric text would throw.
        If intIndex = 16 Then
            gudt項目Data(intIndex).mstrInitFrom = strData(13)
            gudt項目Data(intIndex).mstrInitTo = strData(14).Trim
        Else
            gudt項目Data(intIndex).mlngInitFrom = CLng(strData(13))
            gudt項目Data(intIndex).mlngInitTo = CLng(strData(14))
        End If
        gudt項目Data(intIndex).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(intIndex).mintCopyFlag = CInt(strData(16))
        gudt項目Data(intIndex).mstrMemo1 = strData(17)
        gudt項目Data(intIndex).mstrMemo2 = strData(18)
    End Sub
    ''' <summary>
    ''' Copies up to five comma-separated command-line arguments into gudtCommandData 1 to 5, each
    ''' one slot above its position. Extra arguments are ignored, and slots beyond the given count
    ''' keep their previous value.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        For intCount As Integer = 0 To strData.GetUpperBound(0)
            Select Case intCount
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next intCount

    End Sub
    ''' <summary>
    ''' Copies fields 1 to 30 of a header row into the 30 caption slots of
    ''' gudt帳票ヘッダー項目Data(intIndex). Captions are not trimmed, and a row that splits into fewer than
    ''' 31 fields throws IndexOutOfRangeException.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm30 = strData(30)

    End Sub

    ''' <summary>
    ''' Loads store, staff and name-master rows for the company into in-memory tables. Each helper
    ''' adds columns, so each can run only once per table instance.
    ''' </summary>
    Private Sub subMF_Index_Get()
        Call subMF_Index_Get_Tenpo()
        Call subMF_Index_Get_Tanto()
        Call subMF_Index_Get_SName()

    End Sub
    ''' <summary>
    ''' Store codes are Int32 and form the primary key, so the rows filled in by the helper can be
    ''' searched with Rows.Find.
    ''' </summary>
    Private Sub subMF_Index_Get_Tenpo()
        Dim KeyColumns(0) As DataColumn

        '================================================================================
        ' メモリーに店舗マスタデータ保存
        '================================================================================
        KeyColumns(0) = gdtbTenpo.Columns.Add("CD", System.Type.GetType("System.Int32"))
        gdtbTenpo.PrimaryKey = KeyColumns
        gdtbTenpo.Columns.Add("NM", System.Type.GetType("System.String"))

        With gobjTenpo
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbTenpo)
        End With
    End Sub

    ''' <summary>
    ''' Staff codes use Int64 rather than Int32, so a Find on this table needs a Long key value.
    ''' </summary>
    Private Sub subMF_Index_Get_Tanto()
        Dim KeyColumns(0) As DataColumn

        '================================================================================
        ' メモリーに担当者マスタデータ保存
        '================================================================================
        KeyColumns(0) = gdtbTanto.Columns.Add("CD", System.Type.GetType("System.Int64"))
        gdtbTanto.PrimaryKey = KeyColumns
        gdtbTanto.Columns.Add("NM", System.Type.GetType("System.String"))

        With gobjTanto
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbTanto)
        End With
    End Sub

    ''' <summary>
    ''' The name master uses a two-part key of MAIN and SUB. A Find on it must pass both values in
    ''' that order.
    ''' </summary>
    Private Sub subMF_Index_Get_SName()
        Dim KeyColumns(1) As DataColumn

        '================================================================================
        ' メモリーに名称マスタデータ保存
        '================================================================================
        KeyColumns(0) = gdtbsname.Columns.Add("MAIN", System.Type.GetType("System.Int32"))
        KeyColumns(1) = gdtbsname.Columns.Add("SUB", System.Type.GetType("System.Int64"))
        gdtbsname.PrimaryKey = KeyColumns
        gdtbsname.Columns.Add("NM", System.Type.GetType("System.String"))

        With gobjSname
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbsname)
        End With
    End Sub

    Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e

        End Select

    End Sub
    ''' <summary>
    ''' Runs when the print-range form is shown. It refreshes the header title, widens the first two
    ''' type options to 200 so their captions fit, and puts focus on the starting store field.
    ''' </summary>
    Sub gFrmプリント範囲_ShownGo()
        With gFrmプリント範囲

            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            .rbn1_1.Width = 200
            .rbn1_2.Width = 200
            .txt店舗From.Focus()

        End With
    End Sub

    ''' <summary>
    ''' Chooses where input starts when the print-range form is reset. When gintIni処理店舗 is 99999 and
    ''' the store item's Flag is 1, focus goes to the store field. If that flag is not 1, focus goes
    ''' to the period field and the store free selection runs. Any other setting starts at the date
    ''' field.
    ''' </summary>
    Sub gFrmプリント範囲_Disp_New_Go()
        With gFrmプリント範囲
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    Call .Sub店舗自由選択()
                End If
            Else
                .txt日付From.Focus()
            End If

        End With
    End Sub

    Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        Dim ii As Integer

        With gFrmプリント範囲
            ii = e
        End With

    End Sub
    Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If (gFrmプリント範囲 Is Nothing) = True Then
            Exit Sub
        End If

        With gFrmプリント範囲
            Dim ii As Integer
            If .mblnChk_Cancel = False Then
                ii = e
            End If

            ' The cancel flag is cleared on every lost-focus event, so a cancel affects only the
            ' one event that follows it.
            .mblnChk_Cancel = False
        End With
    End Sub


    Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub
    Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5
        End Select
    End Sub
    Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub
    Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub

    ''' <summary>
    ''' Handles focus entering a field of the print-range form, identified by code. Codes 102, 104
    ''' and 105 load the department, maker and season free-selection lists, each guarded by its own
    ''' flag so it loads only on first entry. A repeat of the previous code is dropped before any
    ''' check.
    ''' </summary>
    Sub gFrmプリント範囲_Got(ByVal e As Integer)

        If mintBakGot_e = e Then
            Exit Sub
        End If

        mintBakGot_e = e

        With gFrmプリント範囲

            Select Case e

                Case 102

                    If mblnBumonFree_Get = False Then
                        .Sub部門自由選択()
                        mblnBumonFree_Get = True
                    End If

                Case 104

                    If mblnMakerFree_Get = False Then
                        .Subメーカー自由選択()
                        mblnMakerFree_Get = True
                    End If
                Case 105

                    If mblnkisetFree_Get = False Then
                        .Sub季節自由選択()
                        mblnkisetFree_Get = True
                    End If

            End Select

        End With
    End Sub

    ''' <summary>
    ''' Reads the range inputs into globals and fills two plan tables. gdtbKikakuMain receives plans
    ''' that match the store, date and plan-number ranges. gdtbKikakuSub receives a fixed code 0 row
    ''' followed by every plan for the store range, whatever its date or number. Each row's COUNT is
    ''' fetched from the helper per plan.
    ''' </summary>
    Private Function Fnc企画データ取得() As Boolean
        Dim Rtn As Boolean = True

        Dim tblKikaku As New DataTable

        Dim ii As Integer
        Dim drMain As DataRow
        Dim ArCd(0) As Object

        With gFrmプリント範囲
            If gintIni処理店舗 = 99999 Then
                ' With gintIni処理店舗 at 99999, the store range comes from both From and To fields.
                ' Otherwise both ends take the From field, so only one store is covered. CInt
                ' throws on empty or non-numeric text.
                gintTenpo_S = CInt(.txt店舗From.Text) '店舗開始
                gintTenpo_E = CInt(.txt店舗To.Text) '店舗終了

            Else
                gintTenpo_S = CInt(.txt店舗From.Text) '店舗開始
                gintTenpo_E = CInt(.txt店舗From.Text) '店舗終了

            End If
            ' Slashes are removed before conversion, so a date typed as yyyy/MM/dd becomes the
            ' integer yyyyMMdd. A date typed without slashes passes through unchanged.
            gintDate_S = CInt(Replace(.txt日付From.Text, "/", "")) '
            gintDate_E = CInt(Replace(.txt日付To.Text, "/", "")) '

            gintKikaku_S = CInt(.txtレポートFrom.Text)
            gintKikaku_E = CInt(.txtレポートTo.Text)

        End With

        ' Only the rows are removed and the schema stays, so each F12 run starts with an empty
        ' table.
        gdtbKikakuMain.Clear()

        tblKikaku.Clear()

        With gobjKikaMf
            .mintKaisya = gintIni会社
            If .FncKIKAMF_DataTable_Get1(tblKikaku, _
                                         gintTenpo_S, gintTenpo_E, gintDate_S, gintDate_E, _
                                         gintKikaku_S, gintKikaku_E) = True Then

                If tblKikaku.Rows.Count > 0 Then
                    For ii = 0 To tblKikaku.Rows.Count - 1 Step 1
                        drMain = tblKikaku.Rows(ii)
                        ' The one-element key array is reused for every Rows.Find on the
                        ' single-column primary key CD.
                        ArCd(0) = CInt(drMain.Item("CD"))
                        .mintCd = CInt(drMain.Item("CD"))
                        ' The helper's count is fetched for every returned row, before the
                        ' duplicate check, and stored as COUNT when a new row is added.
                        Call .fncKIKATR_KMF_Count()

                        With gdtbKikakuMain
                            Dim dr As DataRow
                            dr = .Rows.Find(ArCd)


                            ' A plan code already in the table is skipped, so when the query
                            ' returns the same code more than once, only its first row is kept.
                            If dr Is Nothing Then
                                dr = .NewRow()
                                dr.Item("COUNT") = gobjKikaMf.mintKIKATR_MAX
                                dr.Item("CD") = CInt(drMain.Item("CD"))
                                dr.Item("NM") = CStr(drMain.Item("NM"))
                                dr.Item("STRDATE") = CInt(drMain.Item("STRDATE"))
                                dr.Item("ENDDATE") = CInt(drMain.Item("ENDDATE"))
                                dr.Item("KEIHI") = CInt(drMain.Item("KEIHI"))
                                dr.Item("MEMO") = CStr(drMain.Item("MEMO1"))
                                .Rows.Add(dr)
                            End If


                        End With
                    Next ii
                End If
            End If

            ' The comparison table is rebuilt whether or not the first query succeeded. It always
            ' starts with code 0, captioned as the same plan as the base with all sales, so that
            ' row is first in order.
            gdtbKikakuSub.Clear()
            Dim drCD0 As DataRow

            drCD0 = gdtbKikakuSub.NewRow()
            drCD0.Item("CD") = 0
            drCD0.Item("MEMO") = "基準企画と同一で全売上"
            gdtbKikakuSub.Rows.Add(drCD0)
            tblKikaku.Clear()

            ' The comparison query keeps the store range but widens the date range to 0 to
            ' 99999999 and the plan range to 0 to 999999.
            If .FncKIKAMF_DataTable_Get1(tblKikaku, _
                                         gintTenpo_S, gintTenpo_E, 0, 99999999, _
                                         0, 999999) = True Then

                If tblKikaku.Rows.Count > 0 Then
                    For ii = 0 To tblKikaku.Rows.Count - 1 Step 1
                        drMain = tblKikaku.Rows(ii)
                        ArCd(0) = CInt(drMain.Item("CD"))
                        .mintCd = CInt(drMain.Item("CD"))
                        Call .fncKIKATR_KMF_Count()

                        With gdtbKikakuSub

                            Dim dr As DataRow
                            dr = .Rows.Find(ArCd)


                            ' A plan whose code is 0 would be found as the fixed row added above,
                            ' and so would not be added.
                            If dr Is Nothing Then
                                dr = .NewRow()
                                dr.Item("COUNT") = gobjKikaMf.mintKIKATR_MAX
                                dr.Item("CD") = CInt(drMain.Item("CD"))
                                dr.Item("NM") = CStr(drMain.Item("NM"))
                                dr.Item("STRDATE") = CInt(drMain.Item("STRDATE"))
                                dr.Item("ENDDATE") = CInt(drMain.Item("ENDDATE"))
                                dr.Item("KEIHI") = CInt(drMain.Item("KEIHI"))
                                dr.Item("MEMO") = CStr(drMain.Item("MEMO1"))

                                .Rows.Add(dr)
                            End If


                        End With
                    Next ii
                End If

            End If

        End With

        ' Rtn never changes, so the function always returns True. The caller decides what to show
        ' from the row count of gdtbKikakuMain.
        Return Rtn
    End Function

    ''' <summary>
    ''' Copies the chosen ranges and the rank caption into gFrm抽出表示, binds both plan tables to its
    ''' grids, and shows it modally. The caller runs this only when gdtbKikakuMain has at least one
    ''' row, because row 0 of the base grid is read below.
    ''' </summary>
    Private Sub sub表示実行()

        With gFrm抽出表示
            ' Field captions are taken from the print-range form's labels with the marker asterisk
            ' removed. For the plan label, " :" becomes ":".
            .lblTenpo.Text = Replace(gFrmプリント範囲.lbl店舗.Text, "*", "")
            .lblTenpo_S.Text = Format(gintTenpo_S, "#0")
            .lblTenpo_E.Text = Format(gintTenpo_E, "#0")

            .lblDATE.Text = Replace(gFrmプリント範囲.lbl日付.Text, "*", "")
            ' The "0000/00/00" format inserts slashes into the integer date, so 12345678 shows as
            ' 1234/56/78.
            .lblDATE_S.Text = Format(gintDate_S, "0000/00/00")
            .lblDATE_E.Text = Format(gintDate_E, "0000/00/00")
            .lblKIKAKU.Text = Replace(gFrmプリント範囲.lblレポート.Text, " :", ":")
            .lblKIKAKU_S.Text = Format(gintKikaku_S, "#0")
            .lblKIKAKU_E.Text = Format(gintKikaku_E, "#0")

            ' The caption chosen matches the checked rank option set by fnc実行条件チェック. For example,
            ' type 4 shows 金額 from the default definition. A type outside 1 to 8 leaves the label
            ' unchanged.
            Select Case gintRbn3_Type
                Case 1
                    .lbl順位.Text = gudtラジオボックス項目Data(3).mstrchkNm1
                Case 2
                    .lbl順位.Text = gudtラジオボックス項目Data(3).mstrchkNm2
                Case 3
                    .lbl順位.Text = gudtラジオボックス項目Data(3).mstrchkNm3
                Case 4
                    .lbl順位.Text = gudtラジオボックス項目Data(3).mstrchkNm4
                Case 5
                    .lbl順位.Text = gudtラジオボックス項目Data(3).mstrchkNm5
                Case 6
                    .lbl順位.Text = gudtラジオボックス項目Data(3).mstrchkNm6
                Case 7
                    .lbl順位.Text = gudtラジオボックス項目Data(3).mstrchkNm7
                Case 8
                    .lbl順位.Text = gudtラジオボックス項目Data(3).mstrchkNm8
            End Select

            .dgv基準企画.AutoGenerateColumns = False
            ' Each grid is made 857 wide when it holds more rows than fit, more than 5 for the
            ' base grid and more than 14 for the comparison grid, and 841 otherwise.
            If gdtbKikakuMain.Rows.Count > 5 Then
                .dgv基準企画.Width = 857
            Else
                .dgv基準企画.Width = 841
            End If
            .dgv基準企画.DataSource = gdtbKikakuMain
            ' Marks the first base plan as selected.
            .dgv基準企画.Rows(0).Cells("Flag").Value = 1

            .dgv対比企画.AutoGenerateColumns = False
            If gdtbKikakuSub.Rows.Count > 14 Then
                .dgv対比企画.Width = 857
            Else
                .dgv対比企画.Width = 841
            End If
            .dgv対比企画.DataSource = gdtbKikakuSub
            ' The first comparison row is the fixed code 0 entry. It is marked and given the base
            ' plan's name and dates, so it reads as the base plan itself.
            .dgv対比企画.Rows(0).Cells("Flag1").Value = 1
            .dgv対比企画.Rows(0).Cells("NM1").Value = .dgv基準企画.Rows(0).Cells("NM").Value
            .dgv対比企画.Rows(0).Cells("STRDATE1").Value = .dgv基準企画.Rows(0).Cells("STRDATE").Value

            .dgv対比企画.Rows(0).Cells("ENDDATE1").Value = .dgv基準企画.Rows(0).Cells("ENDDATE").Value

            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Schema for the base plan table: CD is an Int32 primary key, and every column has a default
    ''' so new rows start at 0, False or an empty string. Fnc企画データ取得 relies on this key for
    ''' Rows.Find.
    ''' </summary>
    Private Sub subKikakuMainDataTable_Set()
        Dim Column(0) As DataColumn

        gdtbKikakuMain.Clear()

        Column(0) = gdtbKikakuMain.Columns.Add("CD", System.Type.GetType("System.Int32"))
        gdtbKikakuMain.Columns("CD").DefaultValue = 0
        gdtbKikakuMain.PrimaryKey = Column

        gdtbKikakuMain.Columns.Add("FLAG", System.Type.GetType("System.Boolean"))
        gdtbKikakuMain.Columns("FLAG").DefaultValue = False

        gdtbKikakuMain.Columns.Add("TENPONM", System.Type.GetType("System.String"))
        gdtbKikakuMain.Columns("TENPONM").DefaultValue = ""

        gdtbKikakuMain.Columns.Add("NM", System.Type.GetType("System.String"))
        gdtbKikakuMain.Columns("NM").DefaultValue = ""

        gdtbKikakuMain.Columns.Add("STRDATE", System.Type.GetType("System.Int32"))
        gdtbKikakuMain.Columns("STRDATE").DefaultValue = 0

        gdtbKikakuMain.Columns.Add("ENDDATE", System.Type.GetType("System.Int32"))
        gdtbKikakuMain.Columns("ENDDATE").DefaultValue = 0

        gdtbKikakuMain.Columns.Add("KEIHI", System.Type.GetType("System.Int32"))
        gdtbKikakuMain.Columns("KEIHI").DefaultValue = 0

        gdtbKikakuMain.Columns.Add("MEMO", System.Type.GetType("System.String"))
        gdtbKikakuMain.Columns("MEMO").DefaultValue = ""

        gdtbKikakuMain.Columns.Add("COUNT", System.Type.GetType("System.Int32"))
        gdtbKikakuMain.Columns("COUNT").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Same schema as the base plan table, kept separate so the comparison list can hold the fixed
    ''' code 0 row and a wider set of plans.
    ''' </summary>
    Private Sub subKikakuSubDataTable_Set()
        Dim Column(0) As DataColumn

        gdtbKikakuSub.Clear()

        Column(0) = gdtbKikakuSub.Columns.Add("CD", System.Type.GetType("System.Int32"))
        gdtbKikakuSub.Columns("CD").DefaultValue = 0
        gdtbKikakuSub.PrimaryKey = Column

        gdtbKikakuSub.Columns.Add("FLAG", System.Type.GetType("System.Boolean"))
        gdtbKikakuSub.Columns("FLAG").DefaultValue = False

        gdtbKikakuSub.Columns.Add("TENPONM", System.Type.GetType("System.String"))
        gdtbKikakuSub.Columns("TENPONM").DefaultValue = ""

        gdtbKikakuSub.Columns.Add("NM", System.Type.GetType("System.String"))
        gdtbKikakuSub.Columns("NM").DefaultValue = ""

        gdtbKikakuSub.Columns.Add("STRDATE", System.Type.GetType("System.Int32"))
        gdtbKikakuSub.Columns("STRDATE").DefaultValue = 0

        gdtbKikakuSub.Columns.Add("ENDDATE", System.Type.GetType("System.Int32"))
        gdtbKikakuSub.Columns("ENDDATE").DefaultValue = 0

        gdtbKikakuSub.Columns.Add("KEIHI", System.Type.GetType("System.Int32"))
        gdtbKikakuSub.Columns("KEIHI").DefaultValue = 0

        gdtbKikakuSub.Columns.Add("MEMO", System.Type.GetType("System.String"))
        gdtbKikakuSub.Columns("MEMO").DefaultValue = ""

        gdtbKikakuSub.Columns.Add("COUNT", System.Type.GetType("System.Int32"))
        gdtbKikakuSub.Columns("COUNT").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Schema for the result table, with an Int64 primary key CD plus a name and a store. It holds
    ''' two parallel sets of nine decimal measures, suffixed 1 and 2, all defaulting to 0.
    ''' </summary>
    Private Sub subMianDataTable_set()
        Dim Column(0) As DataColumn

        gdtbMain.Clear()

        Column(0) = gdtbMain.Columns.Add("CD", System.Type.GetType("System.Int64"))
        gdtbMain.Columns("CD").DefaultValue = 0
        gdtbMain.PrimaryKey = Column

        gdtbMain.Columns.Add("NAME", System.Type.GetType("System.String"))
        gdtbMain.Columns("NAME").DefaultValue = ""

        gdtbMain.Columns.Add("TENPO", System.Type.GetType("System.Int32"))
        gdtbMain.Columns("TENPO").DefaultValue = 0

        gdtbMain.Columns.Add("HAKKOU1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("HAKKOU1").DefaultValue = 0

        gdtbMain.Columns.Add("KAISYUU1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KAISYUU1").DefaultValue = 0

        gdtbMain.Columns.Add("KYAKU1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KYAKU1").DefaultValue = 0

        gdtbMain.Columns.Add("TENSUU1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("TENSUU1").DefaultValue = 0

        gdtbMain.Columns.Add("KINGAKU1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KINGAKU1").DefaultValue = 0

        gdtbMain.Columns.Add("KRITU1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KRITU1").DefaultValue = 0

        gdtbMain.Columns.Add("KTANKA1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KTANKA1").DefaultValue = 0

        gdtbMain.Columns.Add("SETTO1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("SETTO1").DefaultValue = 0

        gdtbMain.Columns.Add("HEIKIN1", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("HEIKIN1").DefaultValue = 0
        gdtbMain.Columns.Add("HAKKOU2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("HAKKOU2").DefaultValue = 0

        gdtbMain.Columns.Add("KAISYUU2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KAISYUU2").DefaultValue = 0

        gdtbMain.Columns.Add("KYAKU2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KYAKU2").DefaultValue = 0

        gdtbMain.Columns.Add("TENSUU2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("TENSUU2").DefaultValue = 0

        gdtbMain.Columns.Add("KINGAKU2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KINGAKU2").DefaultValue = 0

        gdtbMain.Columns.Add("KRITU2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KRITU2").DefaultValue = 0

        gdtbMain.Columns.Add("KTANKA2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("KTANKA2").DefaultValue = 0

        gdtbMain.Columns.Add("SETTO2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("SETTO2").DefaultValue = 0

        gdtbMain.Columns.Add("HEIKIN2", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("HEIKIN2").DefaultValue = 0


    End Sub

    ''' <summary>
    ''' Dispatches function keys pressed on the print-range form. The footer message is cleared
    ''' first. F17 opens the settings dialog, F1 ends the program, and F12 runs the check, the fetch
    ''' and the display in that order.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim FrmSK2911_設定_Get As FrmSK2911_設定

        With gFrmプリント範囲
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                ' The settings dialog is modal and disposed right after it closes. The footer is
                ' then redrawn in its normal state.
                Case 17
                    FrmSK2911_設定_Get = New FrmSK2911_設定
                    FrmSK2911_設定_Get.ShowDialog()
                    FrmSK2911_設定_Get.Dispose()
                    FrmSK2911_設定_Get = Nothing

                    .CntFP.cntsubFP_Disp(1)

                ' The staff code, which may have been changed on the print-range form, is copied
                ' back first, so FormClosed writes the current code into the initial settings.
                Case 1
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()
                ' Each step runs only if the previous one returns True. With no base plans,
                ' message 15 is shown instead of the display.
                Case 12


                    If fnc実行条件チェック() = True Then
                        If Fnc企画データ取得() = True Then
                            If gdtbKikakuMain.Rows.Count > 0 Then
                                Call sub表示実行()
                            Else
                                With gobjCommDB
                                    If .FncGET_MSG(15, 15) Then
                                        MsgBox(.mstrMsg_1)
                                        ' Focus returns to the first editable field. That is the
                                        ' date field when the store field is disabled, and the
                                        ' store field otherwise.
                                        If gFrmプリント範囲.txt店舗From.Enabled = False Then
                                            gFrmプリント範囲.txt日付From.Focus()
                                        Else
                                            gFrmプリント範囲.txt店舗From.Focus()
                                        End If

                                        ' Resets the footer progress bar to 0 and redraws it.
                                        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                                        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                                    End If
                                End With

                            End If
                        End If
                    End If
            End Select
        End With
        e = 0
    End Sub

    ''' <summary>
    ''' Stops with False while the print-range form reports an input error, showing message 17 in
    ''' the footer. Otherwise it records which report type and rank options are checked and returns
    ''' True. If no option in a group is checked, its global keeps its previous value.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim Rtn As Boolean = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                'エラーがあれば開放しない
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                Rtn = False
                Return Rtn
            End If
        End With

        ' rbn1_1 and rbn1_2 map to report types 1 and 2.
        If gFrmプリント範囲.rbn1_1.Checked Then
            ''レポート選択
            gintRbn1_Type = 1

        ElseIf gFrmプリント範囲.rbn1_2.Checked Then
            ''レポート選択
            gintRbn1_Type = 2
        End If
        ' The eight rank options map in order to types 1 to 8. sub表示実行 later uses this number to
        ' pick the matching caption from radio group 3.
        If gFrmプリント範囲.rbn3_1.Checked Then
            gintRbn3_Type = 1

        ElseIf gFrmプリント範囲.rbn3_2.Checked Then
            gintRbn3_Type = 2

        ElseIf gFrmプリント範囲.rbn3_3.Checked Then
            gintRbn3_Type = 3

        ElseIf gFrmプリント範囲.rbn3_4.Checked Then
            gintRbn3_Type = 4

        ElseIf gFrmプリント範囲.rbn3_5.Checked Then
            gintRbn3_Type = 5

        ElseIf gFrmプリント範囲.rbn3_6.Checked Then
            gintRbn3_Type = 6

        ElseIf gFrmプリント範囲.rbn3_7.Checked Then
            gintRbn3_Type = 7

        ElseIf gFrmプリント範囲.rbn3_8.Checked Then
            gintRbn3_Type = 8

        End If
        Return Rtn
    End Function

End Class
