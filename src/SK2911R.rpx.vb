' Prints a tabular report from the shared table gdtbMain, one detail line per row, with two
' parallel groups of eight numeric columns (field suffixes 1 and 2). The report's header shows the
' chosen search conditions, read from the print-range form. The constructor loads the layout
' resource and binds section controls by position. DataInitialize then sets column visibility from
' module-level option values, builds the condition header and registers the unbound fields.
' FetchData walks gdtbMain through the cursor mintI and formats each value into a string field,
' while Detail_Format alternates row shading through the class-level counter i. gdtbMain must
' already be filled when the report is constructed, because its row count is captured in a field
' initializer.
Imports DataDynamics.ActiveReports
Imports SK2911.ModSK2911_Main
Imports System.Data.OracleClient

''' <summary>
''' Each instance holds its own cursor and row count, so one instance runs through gdtbMain once.
''' DataInitialize does not reset mintI, so generating the same instance a second time hits EOF on
''' the first fetch.
''' </summary>
Public Class RptSK2911_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Index of the next gdtbMain row that FetchData will read. It starts at 0 and goes up by one
    ''' per record returned.
    ''' </summary>
    Private mintI As Int32 = 0                  '//データ位置
    Private mintGyo As Int32                    '//ページ行位置
    Private mintDataMax As Int32                '//データ数
    ''' <summary>
    ''' Read once when the instance is created, because field initializers run during New. Rows
    ''' added to gdtbMain after construction are not printed, and if gdtbMain is Nothing at that
    ''' point the constructor throws NullReferenceException.
    ''' </summary>
    Private mintDitailMax As Int32 = gdtbMain.Rows.Count           '//Detail行最大数
    Private mintMaxPage As Int32                 '//総ページ数
    Private mintPage As Int32               '//改ページ回数
    Dim mbln1LinePrint As Boolean           '//1行目印字フラグ
    Dim mintSeq As Integer                      '//シーケンシャル用
    Dim mintTenpo As Integer                    '//店舗大小比較用
    Dim mintInitFlag As Integer

    ''' <summary>
    ''' Holds the current gdtbMain row between the lookup and the field assignments in FetchData.
    ''' </summary>
    Dim Row_M As DataRow                      '//データ用



    ''' <summary>
    ''' ActiveReports raises this once, before the first FetchData. Every visibility choice and
    ''' header text must be set here, or in the routine it calls, before any record is read.
    ''' </summary>
    Private Sub RptSK2911_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        ' When the flag is 1, txtTotalPage accumulates across the whole report
        ' (SummaryRunning.All). The per-page number txtPage and Label5 are hidden, and Label6
        ' moves to left position 9.66. Any other value leaves the layout as designed.
        If gintIniTotalPage = 1 Then
            Label6.Left = 9.66
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        ' Reads the print-range form and the module-level header data to fill the condition and
        ' column-heading labels. It must finish before the fields are added, because it only
        ' touches header controls.
        Call sub検索条件設定処理()

        ' Type 1 hides the TENPO column, both its heading lblH03 and its detail label; type 2
        ' shows it. Any other value keeps the layout's own visibility. FetchData uses the same
        ' value to hide the CD 99999 rows.
        Select Case gintRbn1_Type
            Case 1
                lblH03.Visible = False
                lblTENPO.Visible = False
            Case 2
                lblH03.Visible = True
                lblTENPO.Visible = True
        End Select

        ' When gintKIKAKU2 is 0, only the HAKKOU2 and KRITU2 columns of the second group are
        ' hidden. lblH12 and lblh16 carry the first and fifth second-group header names, the same
        ' positions these two fields take in the field order. The other six second-group columns
        ' stay visible and still receive values from FetchData.
        If gintKIKAKU2 = 0 Then
            lblHAKKOU2.Visible = False
            lblKRITU2.Visible = False
            lblH12.Visible = False
            lblh16.Visible = False
        Else
            lblHAKKOU2.Visible = True
            lblKRITU2.Visible = True
            lblH12.Visible = True
            lblh16.Visible = True
        End If

        ' These are unbound fields. FetchData and the header assignments below address them by
        ' these exact names, so a new column needs its name added here before it is assigned
        ' anywhere.
        With Me.Fields
            .Add("PGMID")
            .Add("VER")
            .Add("SEQ")
            .Add("DATE")
            .Add("TITLE")
            .Add("CD")
            .Add("NAME")
            .Add("TENPO")
            .Add("HAKKOU1")
            .Add("KYAKU1")
            .Add("TENSUU1")
            .Add("KINGAKU1")
            .Add("KRITU1")
            .Add("KTANKA1")
            .Add("SETTO1")
            .Add("HEIKIN1")
            .Add("HAKKOU2")
            .Add("KYAKU2")
            .Add("TENSUU2")
            .Add("KINGAKU2")
            .Add("KRITU2")
            .Add("KTANKA2")
            .Add("SETTO2")
            .Add("HEIKIN2")
        End With
        ' Resets the row-shading counter read by Detail_Format. The counter is declared with
        ' initial value 1, but this runs before any detail is formatted, so the first detail line
        ' has i = 0 (even) and gets White.
        i = 0                       '//行交互処理
        mintPage = 0                '//総ページ数
        mintGyo = 0                 '//印字行位置

        ' Reset together with mintPage and mintGyo so that each run starts from the first line
        ' state.
        mbln1LinePrint = True                   '//1行目印字済み

        ' The header fields are set only here. FetchData never changes them, so every page shows
        ' the same program ID, version, sequence, print time and title.
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' "#######0" prints the sequence with no thousands separator and at least one digit. For
        ' example, 1234 becomes "1234" and 0 becomes "0".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Now is read once at initialize, so the print timestamp shown on every page is the
        ' report's start time, not the time each page was rendered.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        Me.Fields("TITLE").Value = gHeaderTitle
        ' Slot 0 of the progress array gets the total row count. FetchData writes the running
        ' count to slot 1, so the two together describe progress through gdtbMain.
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub


    ''' <summary>
    ''' ActiveReports calls this repeatedly. Each call either fills the fields for one gdtbMain row
    ''' and sets EOF False, or sets EOF True to end the detail section.
    ''' </summary>
    Private Sub RptSK2911_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' Stops once the cursor passes the last index. With 3 rows, calls read indices 0, 1 and 2;
        ' the fourth call sees 3 > 2 and ends. With 0 rows, mintDitailMax - 1 is -1, so the first
        ' call ends the report with no detail lines.
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        Row_M = gdtbMain.Rows(mintI)

        ' Under type 1, a row whose CD is 99999 is still fetched and counted in the progress bar,
        ' but its detail line is hidden. Visible must be set on every call, because the Detail
        ' section is shared by all records; without the Else branch, one hidden row would hide
        ' every later row. CInt throws InvalidCastException if CD is DBNull.
        If gintRbn1_Type = 1 And CInt(Row_M("CD")) = 99999 Then
            Detail.Visible = False
        Else
            Detail.Visible = True
        End If

        ' "0" prints an integer as plain digits with no grouping. For example, 1234 becomes
        ' "1234".
        Me.Fields("CD").Value = Format(CInt(Row_M("CD")), "0")
        Me.Fields("NAME").Value = CStr(Row_M("NAME"))
        Me.Fields("TENPO").Value = Format(CInt(Row_M("TENPO")), "0")
        ' "#,##0" adds thousands separators and shows no decimals. For example, 1234567 becomes
        ' "1,234,567" and 0 becomes "0". CDec throws if the column holds DBNull.
        Me.Fields("HAKKOU1").Value = Format(CDec(Row_M("HAKKOU1")), "#,##0")
        Me.Fields("KYAKU1").Value = Format(CDec(Row_M("KYAKU1")), "#,##0")
        Me.Fields("TENSUU1").Value = Format(CDec(Row_M("TENSUU1")), "#,##0")
        Me.Fields("KINGAKU1").Value = Format(CDec(Row_M("KINGAKU1")), "#,##0")
        ' The percent sign is appended as a literal after formatting. Putting % inside the format
        ' string would multiply the value by 100. So a stored 12.34 prints as "12.3%", which means
        ' the column is expected to hold the percentage already.
        Me.Fields("KRITU1").Value = Format(CDec(Row_M("KRITU1")), "0.0") & ("%")
        Me.Fields("KTANKA1").Value = Format(CDec(Row_M("KTANKA1")), "#,##0")
        ' "0.00" always shows two decimals. For example, 1.5 becomes "1.50" and 2 becomes "2.00".
        Me.Fields("SETTO1").Value = Format(CDec(Row_M("SETTO1")), "0.00")
        Me.Fields("HEIKIN1").Value = Format(CDec(Row_M("HEIKIN1")), "#,##0")

        ' The second group is filled on every row whatever gintKIKAKU2 is. Hiding is done only
        ' through the label visibility set in DataInitialize, so these columns must exist in
        ' gdtbMain even when they are not shown.
        Me.Fields("HAKKOU2").Value = Format(CDec(Row_M("HAKKOU2")), "#,##0")
        Me.Fields("KYAKU2").Value = Format(CDec(Row_M("KYAKU2")), "#,##0")
        Me.Fields("TENSUU2").Value = Format(CDec(Row_M("TENSUU2")), "#,##0")
        Me.Fields("KINGAKU2").Value = Format(CDec(Row_M("KINGAKU2")), "#,##0")
        Me.Fields("KRITU2").Value = Format(CDec(Row_M("KRITU2")), "0.0") & ("%")
        Me.Fields("KTANKA2").Value = Format(CDec(Row_M("KTANKA2")), "#,##0")
        Me.Fields("SETTO2").Value = Format(CDec(Row_M("SETTO2")), "0.00")
        Me.Fields("HEIKIN2").Value = Format(CDec(Row_M("HEIKIN2")), "#,##0")

        ' The cursor advances only after every field is filled, so an exception on a row leaves
        ' mintI pointing at that row. The new count goes to progress slot 1, then gcntFP is called
        ' with argument 6.
        mintI += 1
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)
        ' False tells ActiveReports that the fields now hold a record to render.
        eArgs.EOF = False
    End Sub


    ''' <summary>
    ''' こちらの集計イベントで行交互として使ってください。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Dim i As Integer = 1
    ''' <summary>
    ''' Shades detail lines by the parity of the class-level counter i, which DataInitialize resets
    ''' to 0. The sequence runs i = 0 White, 1 WhiteSmoke, 2 White, and so on, and i goes up by one
    ''' on every Format event.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        If (i Mod 2) = 0 Then
            Detail.BackColor = Color.White
        Else
            Detail.BackColor = Color.WhiteSmoke
        End If

        i += 1
    End Sub


    ''' <summary>
    ''' Field initializers, including the capture of gdtbMain's row count, run after MyBase.New and
    ''' before InitializeReport. InitializeReport then loads the layout and binds every control
    ''' field.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub

    ''' <summary>
    ''' The sections are declared WithEvents, so the Handles clauses on Detail.Format attach when
    ''' InitializeReport assigns the section. Until then Detail is Nothing and no handler is
    ''' connected.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    ''' <summary>
    ''' Each control field is bound in InitializeReport by its position in its section's Controls
    ''' collection, not by name.
    ''' </summary>
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblh07 As DataDynamics.ActiveReports.Label
    Private lblH08 As DataDynamics.ActiveReports.Label
    Private lblH09 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblh13 As DataDynamics.ActiveReports.Label
    Private lblh14 As DataDynamics.ActiveReports.Label
    Private lblh15 As DataDynamics.ActiveReports.Label
    Private lblh16 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH51 As DataDynamics.ActiveReports.Label
    Private lblH52 As DataDynamics.ActiveReports.Label
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Label8 As DataDynamics.ActiveReports.Label
    Private lblH53 As DataDynamics.ActiveReports.Label
    Private lblH61 As DataDynamics.ActiveReports.Label
    Private lblH62 As DataDynamics.ActiveReports.Label
    Private Label9 As DataDynamics.ActiveReports.Label
    Private Label10 As DataDynamics.ActiveReports.Label
    Private lblH63 As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private lblCD As DataDynamics.ActiveReports.Label
    Private lblNM As DataDynamics.ActiveReports.Label
    Private lblTENPO As DataDynamics.ActiveReports.Label
    Private lblHAKKOU1 As DataDynamics.ActiveReports.Label
    Private lblKYAKU1 As DataDynamics.ActiveReports.Label
    Private lblTENSUU1 As DataDynamics.ActiveReports.Label
    Private lblKINGAKU1 As DataDynamics.ActiveReports.Label
    Private lblKRITU1 As DataDynamics.ActiveReports.Label
    Private lblKTANKA1 As DataDynamics.ActiveReports.Label
    Private lblSETTO1 As DataDynamics.ActiveReports.Label
    Private lblHEIKIN1 As DataDynamics.ActiveReports.Label
    Private lblHAKKOU2 As DataDynamics.ActiveReports.Label
    Private lblKYAKU2 As DataDynamics.ActiveReports.Label
    Private lblTENSUU2 As DataDynamics.ActiveReports.Label
    Private lblKINGAKU2 As DataDynamics.ActiveReports.Label
    Private lblKRITU2 As DataDynamics.ActiveReports.Label
    Private lblKTANKA2 As DataDynamics.ActiveReports.Label
    Private lblSETTO2 As DataDynamics.ActiveReports.Label
    Private lblHEIKIN2 As DataDynamics.ActiveReports.Label

    ''' <summary>
    ''' Loads the layout from the embedded resource named "SK2911.RptSK2911_Out.rpx" in this type's
    ''' assembly, then takes sections by name and controls by index. Each assignment is an implicit
    ''' narrowing conversion. If the layout's control order changes, fields silently point at other
    ''' controls, or InvalidCastException is thrown when the type at an index differs.
    ''' </summary>
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "SK2911.RptSK2911_Out.rpx")
        Me.PageHeader = Me.Sections("PageHeader")
        Me.Detail = Me.Sections("Detail")
        Me.PageFooter = Me.Sections("PageFooter")
        ' Page header controls occupy indices 0 to 90 in this order. Inserting a control in the
        ' layout shifts every later index.
        Me.Label1 = Me.PageHeader.Controls(0)
        Me.Label3 = Me.PageHeader.Controls(1)
        Me.Label4 = Me.PageHeader.Controls(2)
        Me.txtSEQ = Me.PageHeader.Controls(3)
        Me.txtVer = Me.PageHeader.Controls(4)
        Me.txtPGMID = Me.PageHeader.Controls(5)
        Me.txtHead = Me.PageHeader.Controls(6)
        Me.lblDATE = Me.PageHeader.Controls(7)
        Me.txtPage = Me.PageHeader.Controls(8)
        Me.txtTotalPage = Me.PageHeader.Controls(9)
        Me.Label5 = Me.PageHeader.Controls(10)
        Me.Label6 = Me.PageHeader.Controls(11)
        Me.Line1 = Me.PageHeader.Controls(12)
        Me.lbl1 = Me.PageHeader.Controls(13)
        Me.lbl2 = Me.PageHeader.Controls(14)
        Me.lbl3 = Me.PageHeader.Controls(15)
        Me.lbl4 = Me.PageHeader.Controls(16)
        Me.lbl5 = Me.PageHeader.Controls(17)
        Me.lbl6 = Me.PageHeader.Controls(18)
        Me.lbl1Kara = Me.PageHeader.Controls(19)
        Me.lbl2Kara = Me.PageHeader.Controls(20)
        Me.lbl4Kara = Me.PageHeader.Controls(21)
        Me.lbl3Kara = Me.PageHeader.Controls(22)
        Me.lbl1From = Me.PageHeader.Controls(23)
        Me.lbl1To = Me.PageHeader.Controls(24)
        Me.lbl2From = Me.PageHeader.Controls(25)
        Me.lbl2To = Me.PageHeader.Controls(26)
        Me.lbl3From = Me.PageHeader.Controls(27)
        Me.lbl4From = Me.PageHeader.Controls(28)
        Me.lbl3To = Me.PageHeader.Controls(29)
        Me.lbl4To = Me.PageHeader.Controls(30)
        Me.lbl5Kara = Me.PageHeader.Controls(31)
        Me.lbl6Kara = Me.PageHeader.Controls(32)
        Me.lbl5From = Me.PageHeader.Controls(33)
        Me.lbl6From = Me.PageHeader.Controls(34)
        Me.lbl5To = Me.PageHeader.Controls(35)
        Me.lbl6To = Me.PageHeader.Controls(36)
        Me.lbl7 = Me.PageHeader.Controls(37)
        Me.lbl8 = Me.PageHeader.Controls(38)
        Me.lbl7Kara = Me.PageHeader.Controls(39)
        Me.lbl8Kara = Me.PageHeader.Controls(40)
        Me.lbl7From = Me.PageHeader.Controls(41)
        Me.lbl8From = Me.PageHeader.Controls(42)
        Me.lbl7To = Me.PageHeader.Controls(43)
        Me.lbl8To = Me.PageHeader.Controls(44)
        Me.lbl9 = Me.PageHeader.Controls(45)
        Me.lbl10 = Me.PageHeader.Controls(46)
        Me.lbl9Kara = Me.PageHeader.Controls(47)
        Me.lbl9From = Me.PageHeader.Controls(48)
        Me.lbl10From = Me.PageHeader.Controls(49)
        Me.lbl9To = Me.PageHeader.Controls(50)
        Me.lbl10To = Me.PageHeader.Controls(51)
        Me.lbl10Kara = Me.PageHeader.Controls(52)
        Me.LineHead = Me.PageHeader.Controls(53)
        Me.lbl12 = Me.PageHeader.Controls(54)
        Me.lbl11 = Me.PageHeader.Controls(55)
        Me.lbl13 = Me.PageHeader.Controls(56)
        Me.lblH01 = Me.PageHeader.Controls(57)
        Me.lblH02 = Me.PageHeader.Controls(58)
        Me.lblH03 = Me.PageHeader.Controls(59)
        Me.lblH04 = Me.PageHeader.Controls(60)
        Me.lblH05 = Me.PageHeader.Controls(61)
        Me.lblH06 = Me.PageHeader.Controls(62)
        Me.lblh07 = Me.PageHeader.Controls(63)
        Me.lblH08 = Me.PageHeader.Controls(64)
        Me.lblH09 = Me.PageHeader.Controls(65)
        Me.lblH10 = Me.PageHeader.Controls(66)
        Me.lblH11 = Me.PageHeader.Controls(67)
        Me.lblH12 = Me.PageHeader.Controls(68)
        Me.lblh13 = Me.PageHeader.Controls(69)
        Me.lblh14 = Me.PageHeader.Controls(70)
        Me.lblh15 = Me.PageHeader.Controls(71)
        Me.lblh16 = Me.PageHeader.Controls(72)
        Me.lblH17 = Me.PageHeader.Controls(73)
        Me.lblH18 = Me.PageHeader.Controls(74)
        Me.lblH19 = Me.PageHeader.Controls(75)
        Me.lblH1 = Me.PageHeader.Controls(76)
        Me.lblH2 = Me.PageHeader.Controls(77)
        Me.lblH3 = Me.PageHeader.Controls(78)
        Me.lblH4 = Me.PageHeader.Controls(79)
        Me.lblH51 = Me.PageHeader.Controls(80)
        Me.lblH52 = Me.PageHeader.Controls(81)
        Me.Label7 = Me.PageHeader.Controls(82)
        Me.Label8 = Me.PageHeader.Controls(83)
        Me.lblH53 = Me.PageHeader.Controls(84)
        Me.lblH61 = Me.PageHeader.Controls(85)
        Me.lblH62 = Me.PageHeader.Controls(86)
        Me.Label9 = Me.PageHeader.Controls(87)
        Me.Label10 = Me.PageHeader.Controls(88)
        Me.lblH63 = Me.PageHeader.Controls(89)
        Me.Line = Me.PageHeader.Controls(90)
        ' Detail controls 0 to 18 follow the same order as the CD through HEIKIN2 fields added in
        ' DataInitialize.
        Me.lblCD = Me.Detail.Controls(0)
        Me.lblNM = Me.Detail.Controls(1)
        Me.lblTENPO = Me.Detail.Controls(2)
        Me.lblHAKKOU1 = Me.Detail.Controls(3)
        Me.lblKYAKU1 = Me.Detail.Controls(4)
        Me.lblTENSUU1 = Me.Detail.Controls(5)
        Me.lblKINGAKU1 = Me.Detail.Controls(6)
        Me.lblKRITU1 = Me.Detail.Controls(7)
        Me.lblKTANKA1 = Me.Detail.Controls(8)
        Me.lblSETTO1 = Me.Detail.Controls(9)
        Me.lblHEIKIN1 = Me.Detail.Controls(10)
        Me.lblHAKKOU2 = Me.Detail.Controls(11)
        Me.lblKYAKU2 = Me.Detail.Controls(12)
        Me.lblTENSUU2 = Me.Detail.Controls(13)
        Me.lblKINGAKU2 = Me.Detail.Controls(14)
        Me.lblKRITU2 = Me.Detail.Controls(15)
        Me.lblKTANKA2 = Me.Detail.Controls(16)
        Me.lblSETTO2 = Me.Detail.Controls(17)
        Me.lblHEIKIN2 = Me.Detail.Controls(18)

    End Sub

    ''' <summary>
    ''' Collects the active search conditions into a table, orders them by vertical position and
    ''' writes them into the label slots lbl1 to lbl10. It then fills the three radio-choice
    ''' captions and all column headings from module-level data.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        Dim dtbtitle As New DataTable
        Dim intMax As Integer
        Dim strSORT As String = " POSY "
        Dim dtbDATA As DataTable
        Call subdtbTilet_New_Set(dtbtitle)
        ' intMax starts at -1, and Sub検索条件格納 raises it by one per row added, so it ends as the
        ' index of the last row. If no condition is active it stays -1, and Sub検索条件設定 runs no
        ' iterations.
        intMax = -1
        Call Sub検索条件格納(dtbtitle, intMax)
        ' Sorting the view by POSY ascending and importing each row into a schema-only Clone
        ' produces a table whose row index order is the POSY order. Slot 1 in the header therefore
        ' gets the condition with the smallest POSY.
        Dim dtv As DataView = dtbtitle.DefaultView
        dtbDATA = dtbtitle.Clone
        dtv.Sort = strSORT
        For Each dtrTARGET As DataRowView In dtv
            dtbDATA.ImportRow(dtrTARGET.Row)
        Next
        dtbtitle.Clear()
        dtbtitle = dtbDATA
        ' Only rows 0 to 9 have label slots. Any condition beyond the tenth is counted in intMax
        ' but not printed.
        Call Sub検索条件設定(dtbtitle, intMax)
        dtbtitle = Nothing

        ' This local i shadows the class-level shading counter, so the assignments below do not
        ' affect Detail_Format.
        Dim i As Integer
        i = 2
        ' Radio item 2 drives lbl11. When its flag is 1, the label shows the group name, two
        ' spaces and the option name picked by gintRbn2_Type; type 3, for example, gives mstrGbxNm
        ' & "  " & mstrchkNm3. A type outside 1 to 8 makes the label visible but leaves its text
        ' unchanged.
        If gudtラジオボックス項目Data(i).mintFlag = 1 Then
            lbl11.Visible = True
            Select Case gintRbn2_Type
                Case 1
                    lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm1
                Case 2
                    lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm2
                Case 3
                    lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm3
                Case 4
                    lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm4
                Case 5
                    lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm5
                Case 6
                    lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm6
                Case 7
                    lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm7
                Case 8
                    lbl11.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm8
            End Select
        End If
        ' Radio item 1 drives lbl12, using the same gintRbn1_Type that chooses TENPO column
        ' visibility and the CD 99999 hiding.
        i = 1
        If gudtラジオボックス項目Data(i).mintFlag = 1 Then
            lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1
                    lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm1
                Case 2
                    lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm2
                Case 3
                    lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm3
                Case 4
                    lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm4
                Case 5
                    lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm5
                Case 6
                    lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm6
                Case 7
                    lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm7
                Case 8
                    lbl12.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm8
            End Select
        End If
        ' Radio item 3 drives lbl13 through gintRbn3_Type, following the same pattern as items 1
        ' and 2.
        i = 3
        If gudtラジオボックス項目Data(i).mintFlag = 1 Then
            lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm1
                Case 2
                    lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm2
                Case 3
                    lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm3
                Case 4
                    lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm4
                Case 5
                    lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm5
                Case 6
                    lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm6
                Case 7
                    lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm7
                Case 8
                    lbl13.Text = gudtラジオボックス項目Data(i).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(i).mstrchkNm8
            End Select
        End If

        Dim j As Integer
        j = 1
        ' Header record 1 supplies the period captions. lblH2 shows the first plan name, and lblH4
        ' below shows the second.
        lblH1.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        lblH2.Text = gstrKIKAKUNm1
        lblH3.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2

        ' Without a second plan, lblH4 and lblH63 get fixed captions instead of plan name 2 and
        ' customer count 2. This matches the columns hidden in DataInitialize.
        If gintKIKAKU2 = 0 Then
            lblH4.Text = "基準企画と同一で全売上"
            lblH63.Text = "全顧客"
        Else
            lblH4.Text = gstrKIKAKUNm2
            lblH63.Text = Format(gintKyaku2, "0")
        End If
        ' "0000/00/00" inserts slashes into an integer and pads it to eight digits. For example,
        ' 12345678 prints as "1234/56/78" and 1234 prints as "0000/12/34".
        lblH51.Text = Format(gintDate_S1, "0000/00/00")
        lblH52.Text = Format(gintDate_E1, "0000/00/00")
        lblH53.Text = Format(gintKyaku1, "0")
        lblH61.Text = Format(gintDate_S2, "0000/00/00")
        lblH62.Text = Format(gintDate_E2, "0000/00/00")
        ' Type 1 takes names 3 and 4 for the first two column headings and blanks lblH03. Type 2
        ' takes names 5 to 7, so that the third heading labels the TENPO column.
        Select Case gintRbn1_Type
            Case 1
                lblH01.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
                lblH02.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm4
                lblH03.Text = ""
            Case 2
                lblH01.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm5
                lblH02.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm6
                lblH03.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm7

        End Select


        ' Header record 2 supplies the eight metric headings. The first group lblH04 to lblH11 and
        ' the second group lblH12 to lblH19 receive the same names 1 to 8 in the same order, so
        ' both groups carry identical headings.
        Dim k As Integer
        k = 2
        lblH04.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm1
        lblH05.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm2
        lblH06.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm3
        lblh07.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm4
        lblH08.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm5
        lblH09.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm6
        lblH10.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm7
        lblH11.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm8
        lblH12.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm1
        lblh13.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm2
        lblh14.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm3
        lblh15.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm4
        lblh16.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm5
        lblH17.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm6
        lblH18.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm7
        lblH19.Text = gudt帳票ヘッダー項目Data(k).mstrHeaderNm8

    End Sub

    ''' <summary>
    ''' Defines the schema for the condition rows. The defaults matter: a row that never sets TO or
    ''' TOFLAG holds "" and 0 rather than DBNull. Sub検索条件設定 then reads such a row as having no To
    ''' part, and its CInt on TOFLAG does not fail. Rows write the key "TO", which resolves to the
    ''' "To" column because DataTable column lookup falls back to a case-insensitive match.
    ''' </summary>
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)

        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))

        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0


    End Sub

    ''' <summary>
    ''' Walks items 1 to 23 of the print-range form's item data. For each active item it adds one
    ''' row holding its POSY, its name with every "*" removed, and the From/To texts of the matching
    ''' form text boxes. intJ is ByRef, so the caller gets the index of the last row added.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim intI As Integer
        Dim dtrTitle As DataRow
        ' The loop bound is fixed at 23, so gudt項目Data must have entries at indices 1 through 23.
        For intI = 1 To 23
            With gFrmプリント範囲.gudt項目Data(intI)
                Select Case intI
                    Case 1 '店舗,処理店舗=99999で企画別かどかを判断
                        ' The store row is added when the item is active or when the processing
                        ' store is not 99999. The To part is filled only for 99999. For example,
                        ' with gintIni処理店舗 = 123, only the From text prints, because TO and TOFLAG
                        ' keep their defaults "" and 0.
                        If .mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            ' Every asterisk is stripped from the item name. For example, "A*B*"
                            ' becomes "AB".
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt店舗From.Text
                            If gintIni処理店舗 = 99999 Then
                                dtrTitle("TO") = gFrmプリント範囲.txt店舗To.Text
                                dtrTitle("TOFLAG") = .mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                        ' Flag 10 or 11 prints the fixed text 自由選択 with no range, and TOFLAG 0 keeps
                        ' the To part hidden.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            ' For item 1 this check is independent of the one above, so a flag of
                            ' 10 or 11 with a processing store other than 99999 adds two rows with
                            ' the same POSY.
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case 2
                        ' Item 2 is keyed on whether the form's year-month label is visible, not
                        ' on mintFlag.
                        If gFrmプリント範囲.lbl年月.Visible Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 3
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' The date To part is filled only when its text box is visible.
                            ' Otherwise TOFLAG stays 0, and only From prints.
                            If gFrmプリント範囲.txt日付To.Visible Then
                                dtrTitle("TO") = gFrmプリント範囲.txt日付To.Text
                                dtrTitle("TOFLAG") = .mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    ' Items 4 onward all follow one pattern: flag 1 adds a From/To range row using
                    ' the item's own TOFLAG. For items 6, 7, 8 and 19, a flag of 10 or 11 instead
                    ' adds the fixed 自由選択 row. Because mintFlag holds one value, these items add
                    ' at most one row each.
                    Case 4
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt大分類To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 5
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt分類To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 6
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt部門To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If

                        ' This check is mutually exclusive with the flag 1 check above, so item 6
                        ' adds either the range row or the 自由選択 row, never both.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 7
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 8
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 9
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt商品To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 10
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt得意先To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If

                    Case 11
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt担当者To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If

                    Case 12
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 13
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt委託To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 14
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 15
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtレジTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 16
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt品番From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt品番to.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 17
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 18
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 19
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt季節To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If

                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case 20
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 21
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 22
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                    Case 23
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)

                        End If
                End Select
            End With
        Next

    End Sub

    ''' <summary>
    ''' Maps condition row index n to the label set lbl(n+1), lbl(n+1)From, lbl(n+1)Kara and
    ''' lbl(n+1)To, up to row 9. The name and From label are always made visible, and Kara and To
    ''' only when TOFLAG is 1. Nothing here hides a slot, so slots with no row keep whatever
    ''' visibility they already had.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim i As Integer
        Dim dtr As DataRow
        ' intmax is the last row index from Sub検索条件格納. A value of -1 skips the loop entirely, and
        ' rows at index 10 or above fall through the Select Case without being shown.
        For i = 0 To intmax
            dtr = dtbTitle.Rows(i)
            Select Case i
                Case 0
                    ' TOFLAG 1 shows the separator and the To text. Any other value, including the
                    ' default 0, leaves just the name and From visible for that slot.
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        ' The object value from the row is converted implicitly to a string for
                        ' the label text.
                        lbl1To.Text = dtr("TO")
                    End If
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = dtr("NAME")
                    lbl1From.Text = dtr("FROM")
                Case 1
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = dtr("TO")
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = dtr("NAME")
                    lbl2From.Text = dtr("FROM")
                Case 2
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = dtr("TO")
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = dtr("NAME")
                    lbl3From.Text = dtr("FROM")
                Case 3
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = dtr("TO")
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = dtr("NAME")
                    lbl4From.Text = dtr("FROM")
                Case 4
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = dtr("TO")
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = dtr("NAME")
                    lbl5From.Text = dtr("FROM")
                Case 5
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = dtr("TO")
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = dtr("NAME")
                    lbl6From.Text = dtr("FROM")
                Case 6
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = dtr("TO")
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = dtr("NAME")
                    lbl7From.Text = dtr("FROM")
                Case 7
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = dtr("TO")
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = dtr("NAME")
                    lbl8From.Text = dtr("FROM")
                Case 8
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = dtr("TO")
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = dtr("NAME")
                    lbl9From.Text = dtr("FROM")
                Case 9
                    If CInt(dtr("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        ' Slot 10 is the last one. A condition ranked eleventh or later by POSY
                        ' has no label and is not printed.
                        lbl10To.Text = dtr("TO")
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = dtr("NAME")
                    lbl10From.Text = dtr("FROM")
            End Select
        Next i
    End Sub

End Class
