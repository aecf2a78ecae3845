''' <summary>
''' 企画回収率表の共通変数と起動処理
''' </summary>
Public Module ModSK2911_Main

    '共通オブジェクト
    Public gobjCommDB As clsCommDB
    ''' <summary>
    ''' Created once in Main and shared through this module by every form that needs them.
    ''' </summary>
    Public gobjTenpo As clsTenpo
    Public gobjTanto As clsTanto
    Public gobjSname As clsSname
    Public gobjSystm As clsSystm
    Public gobjKikaMf As clsKikaMf
    Public gobjKmf As clsKmf
    ''' <summary>
    ''' These forms are built once in Main and kept for reuse, instead of being created per use.
    ''' </summary>
    Public gFrmMs_Get As FrmMs_Get
    Public gfrm集計明細 As Frm集計明細
    Public gfrm特別集計 As Frm特別集計
    Public gFrmプリント範囲 As Frmプリント範囲.mFrmプリント範囲
    Public gFrm抽出表示 As FrmSK2911_抽出表示
    Public gcntFP As cntFkeyPanel.cntFkeyPanel
    ''' <summary>
    ''' Built at module load with no connection string. Nothing in this module opens it, and it is a
    ''' different object from clsCommDB.mcnnMate.
    ''' </summary>
    Public mcnnMate As New Npgsql.NpgsqlConnection

    '共通設定の写し
    Public gintIni会社 As Integer
    ''' <summary>
    ''' Typed copies of the common settings. clsCommDB.XmlData holds the same items as strings.
    ''' </summary>
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    ''' <summary>
    ''' The program id. The INI file names in clsCommDB and FrmSK2911_設定 carry the same SK2911
    ''' prefix as literal text.
    ''' </summary>
    Public gstrPGMID As String = "SK2911"
    Public gstrName As String = ""
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gHeaderTitle As String
    ''' <summary>
    ''' Starts empty. FrmSK2911_設定 shows it in its combo box and replaces it after it saves the
    ''' file.
    ''' </summary>
    Public gstrPrinterNm As String = ""

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black

    '画面定義の項目
    Public Structure udt項目Data
        ''' <summary>
        ''' One screen item's layout and behaviour values. It includes separate string and Long
        ''' forms of the From/To initial values.
        ''' </summary>
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        ''' <summary>
        ''' Compare NnsTextBox.MaxByte, which limits a field by its Shift_JIS byte count.
        ''' </summary>
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    '画面定義のチェックボックス・ラジオボタン
    Public Structure udtボックス項目Data
        ''' <summary>
        ''' One group box with up to eight entries. Each entry has a Flag, an X/Y position, a
        ''' caption and a checked state, numbered 1 to 8 in the field names.
        ''' </summary>
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        Dim mblnchkNm1Flag As Boolean
        Dim mintchkNm1_X As Integer
        Dim mintchkNm1_Y As Integer
        Dim mstrchkNm1 As String
        Dim mblnchkNm1_Chk As Boolean
        Dim mblnchkNm2Flag As Boolean
        Dim mintchkNm2_X As Integer
        Dim mintchkNm2_Y As Integer
        Dim mstrchkNm2 As String
        Dim mblnchkNm2_Chk As Boolean
        Dim mblnchkNm3Flag As Boolean
        Dim mintchkNm3_X As Integer
        Dim mintchkNm3_Y As Integer
        Dim mstrchkNm3 As String
        Dim mblnchkNm3_Chk As Boolean
        Dim mblnchkNm4Flag As Boolean
        Dim mintchkNm4_X As Integer
        Dim mintchkNm4_Y As Integer
        Dim mstrchkNm4 As String
        Dim mblnchkNm4_Chk As Boolean
        Dim mblnchkNm5Flag As Boolean
        Dim mintchkNm5_X As Integer
        Dim mintchkNm5_Y As Integer
        Dim mstrchkNm5 As String
        Dim mblnchkNm5_Chk As Boolean
        Dim mblnchkNm6Flag As Boolean
        Dim mintchkNm6_X As Integer
        Dim mintchkNm6_Y As Integer
        Dim mstrchkNm6 As String
        Dim mblnchkNm6_Chk As Boolean
        Dim mblnchkNm7Flag As Boolean
        Dim mintchkNm7_X As Integer
        Dim mintchkNm7_Y As Integer
        Dim mstrchkNm7 As String
        Dim mblnchkNm7_Chk As Boolean
        Dim mblnchkNm8Flag As Boolean
        Dim mintchkNm8_X As Integer
        Dim mintchkNm8_Y As Integer
        Dim mstrchkNm8 As String
        Dim mblnchkNm8_Chk As Boolean
    End Structure

    '帳票ヘッダー
    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' Each Dim line declares five String fields, giving thirty header captions per element.
        ''' </summary>
        Dim mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Dim mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Dim mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Dim mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Dim mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Dim mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    '起動引数
    Public Structure udtCommandData
        ''' <summary>
        ''' Holds one command-line argument per element of gudtCommandData.
        ''' </summary>
        Dim mstrConnand As String
    End Structure

    ''' <summary>
    ''' VB array bounds are upper indices, so (23) gives 24 elements, 0 to 23. Likewise (2) gives 3,
    ''' (3) gives 4, (4) gives 5 and (5) gives 6.
    ''' </summary>
    Public gudt項目Data(23) As udt項目Data
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gudtCommandData(5) As udtCommandData

    'メモリー上のテーブル
    Public gdtbTenpo As DataTable
    Public gdtbTanto As DataTable
    Public gdtbsname As DataTable
    Public gdtbKikakuMain As DataTable
    Public gdtbKikakuSub As DataTable
    Public gdtbMain As DataTable

    '実行時の値
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint有効年 As Integer
    Public gintTender As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gint処理タイプ As Integer
    Public gintTenpo_S As Integer
    Public gintTenpo_E As Integer
    Public gintDate_S As Integer
    Public gintDate_E As Integer
    Public gintKikaku_S As Integer
    Public gintKikaku_E As Integer
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    ''' <summary>
    ''' Paired values for a first and second 企画, each with a name, a date range and a customer
    ''' count.
    ''' </summary>
    Public gintKIKAKU1 As Integer
    Public gintKIKAKU2 As Integer
    Public gstrKIKAKUNm1 As String
    Public gstrKIKAKUNm2 As String
    Public gintDate_S1 As Integer
    Public gintDate_E1 As Integer
    Public gintDate_S2 As Integer
    Public gintDate_E2 As Integer
    Public gintKyaku1 As Integer
    Public gintKyaku2 As Integer
    Public gintPrintType As Integer

    ''' <summary>
    ''' 共通オブジェクトを作成し、隠れた起動フォームを実行する。フォームが閉じるとプログラムは終わる。
    ''' </summary>
    Public Sub Main()
        ' Every shared object, form and table is created before the launcher, so all of them exist
        ' when its code first runs.
        gobjCommDB = New clsCommDB
        gobjTenpo = New clsTenpo
        gobjTanto = New clsTanto
        gobjSname = New clsSname
        gobjSystm = New clsSystm
        gobjKikaMf = New clsKikaMf
        gobjKmf = New clsKmf
        gFrmMs_Get = New FrmMs_Get
        gfrm集計明細 = New Frm集計明細
        gfrm特別集計 = New Frm特別集計
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gFrm抽出表示 = New FrmSK2911_抽出表示
        ' Empty tables with no columns. Fill or Reset in the master classes gives them their
        ' shape.
        gdtbTenpo = New DataTable
        gdtbTanto = New DataTable
        gdtbsname = New DataTable
        gdtbKikakuMain = New DataTable
        gdtbKikakuSub = New DataTable
        gdtbMain = New DataTable
        ' The launcher form is created last, after everything it may use.
        Dim frm As New mFrmSK2911
        ' Mono ignores Close on a disabled form, and the launcher closes itself once the dialog
        ' returns; while the dialog is up it is modal, so the launcher takes no input anyway.
        ' ShowDialog ends when the launcher closes, also when F1 closes it inside the dialog's own
        ' loop, where Application.Run would wait for a quit message that inner loop takes.
        frm.Enabled = True
        frm.ShowDialog()
    End Sub

End Module
