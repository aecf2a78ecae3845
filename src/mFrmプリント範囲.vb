Namespace Frmプリント範囲
    ''' <summary>
    ''' 印刷範囲指定画面：画面定義の配列から項目・チェック・ラジオを並べ、条件の入力を受ける。
    ''' キーと入力の出来事は呼出元（起動フォーム）へイベントで渡す。
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits Form

        ''' <summary>
        ''' Work goes to the calling form through these events. ShownGo and then Disp_New_Go are
        ''' raised on Shown. Out carries an allowed key number other than 13. The text events carry
        ''' the item number 1 to 23 taken from the box's Tag. Got can also carry 101, 102, 104 or
        ''' 105 for the free-choice lists. The radio and check events carry the button's position, 1
        ''' to 8, within its group.
        ''' </summary>
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        ''' <summary>
        ''' The key panel reports keys through cntFkey_Down, and CntFP_cntFkey_Down filters them
        ''' with Fkey before anything reaches the caller.
        ''' </summary>
        Public WithEvents CntHP As New cntHaedPanel.cntHeadPanel
        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel

        ''' <summary>
        ''' The caller must fill these arrays before Load, which reads items 1 to 23, radio groups 1
        ''' to 3 and check groups 1 to 2.
        ''' </summary>
        Public gudt項目Data() As udt項目Data
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public gudtCommandData() As udtCommandData

        ''' <summary>
        ''' Used from 1 to 24, with slot 0 unused: F1 to F12 are 1 to 12 and Shift+F1 to Shift+F12
        ''' are 13 to 24. A False entry makes that key do nothing.
        ''' </summary>
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        ''' <summary>
        ''' Set by sub入力チェック when any shown box is non-numeric or has a From above its To; it is
        ''' cleared at the start of every check.
        ''' </summary>
        Public mblnERR_On As Boolean
        ''' <summary>
        ''' Copied from ModSK2911_Main on Load, and replaced only when sub担当者変更 finds the typed
        ''' code.
        ''' </summary>
        Public glngIni担当者 As Long
        Public mstr画面定義_File As String
        Public mcnnMate As NpgsqlConnection
        ''' <summary>
        ''' Must be set before Load, which reads its Xml初期設定 to decide whether the store range is
        ''' locked.
        ''' </summary>
        Public gobjCommDB As clsCommDB

        '項目 1～23 の見出し・From・To・自由選択
        Private mlbl項目(23) As Label
        Private mlblKara(23) As Label
        Private mtxtFrom(23) As NnsTextBox.NnsTextBox
        Private mtxtTo(23) As NnsTextBox.NnsTextBox
        Private mclb自由選択(23) As CheckedListBox
        ''' <summary>
        ''' mrbn is indexed (group 1 to 3, button 1 to 8) and mchk is indexed (group 1 to 2, button
        ''' 1 to 8); index 0 stays Nothing. Each button's Tag is group*10+button, so mrbn(3, 5) has
        ''' Tag 35, which the CheckedChanged handlers split back with \ 10 and Mod 10.
        ''' </summary>
        Private mrbn(3, 8) As RadioButton
        Private mchk(2, 8) As CheckBox

        ''' <summary>
        ''' These names point at the array elements (set in New), so the caller can reach a box by
        ''' name: lblレポート is item 14 and txt品番From/To is item 16.
        ''' </summary>
        Public lbl店舗, lbl年月, lbl日付, lblレポート As Label
        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To As NnsTextBox.NnsTextBox
        Public txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To As NnsTextBox.NnsTextBox
        Public txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To As NnsTextBox.NnsTextBox
        Public txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo As NnsTextBox.NnsTextBox
        Public txt品番From, txt品番to, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo As NnsTextBox.NnsTextBox
        Public txt季節From, txt季節To, txt年月日From, txt年月日To, txt年月日２From, txt年月日２To As NnsTextBox.NnsTextBox
        Public txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As NnsTextBox.NnsTextBox
        ''' <summary>
        ''' Only group 1 buttons 1 and 2 and all of group 3 get names; group 2 is reachable only
        ''' through mrbn.
        ''' </summary>
        Public rbn1_1, rbn1_2, rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As RadioButton

        ''' <summary>
        ''' All 23 rows are built hidden and unplaced here; Load later sizes, places and shows them
        ''' from the screen definition.
        ''' </summary>
        Public Sub New()
            Me.ClientSize = New Size(1016, 708)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.KeyPreview = True
            Me.BackColor = Color.FromArgb(224, 224, 224)
            CntHP.Location = New Point(0, 0)
            CntFP.Location = New Point(0, 608)
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
            For ii As Integer = 1 To 23
                mlbl項目(ii) = New Label With {.Visible = False, .AutoSize = False, .TextAlign = ContentAlignment.MiddleRight}
                mlblKara(ii) = New Label With {.Visible = False, .Text = "～", .AutoSize = False, .TextAlign = ContentAlignment.MiddleCenter}
                ' Tag holds the item number, which every text handler reads back to name the row
                ' in its event.
                mtxtFrom(ii) = New NnsTextBox.NnsTextBox With {.Visible = False, .Tag = ii}
                mtxtTo(ii) = New NnsTextBox.NnsTextBox With {.Visible = False, .Tag = ii}
                mclb自由選択(ii) = New CheckedListBox With {.Visible = False, .Tag = ii, .CheckOnClick = True}
                Me.Controls.AddRange(New Control() {mlbl項目(ii), mtxtFrom(ii), mlblKara(ii), mtxtTo(ii), mclb自由選択(ii)})
                AddHandler mtxtFrom(ii).Enter, AddressOf subTxt_Enter
                AddHandler mtxtTo(ii).Enter, AddressOf subTxt_Enter
                AddHandler mtxtFrom(ii).Leave, AddressOf subTxt_Leave
                AddHandler mtxtTo(ii).Leave, AddressOf subTxt_Leave
                AddHandler mtxtFrom(ii).TextChanged, AddressOf subTxt_TextChanged
                AddHandler mtxtTo(ii).TextChanged, AddressOf subTxt_TextChanged
                AddHandler mtxtFrom(ii).KeyDown, AddressOf subTxt_KeyDown
                AddHandler mtxtTo(ii).KeyDown, AddressOf subTxt_KeyDown
                ' The lists are wired for Enter only, so no event here reports which of their
                ' items are checked.
                AddHandler mclb自由選択(ii).Enter, AddressOf sub自由選択_Enter
            Next
            lbl店舗 = mlbl項目(1) : lbl年月 = mlbl項目(2) : lbl日付 = mlbl項目(3) : lblレポート = mlbl項目(14)
            txt店舗From = mtxtFrom(1) : txt店舗To = mtxtTo(1) : txt年月From = mtxtFrom(2) : txt年月To = mtxtTo(2)
            txt日付From = mtxtFrom(3) : txt日付To = mtxtTo(3) : txt大分類From = mtxtFrom(4) : txt大分類To = mtxtTo(4)
            txt分類From = mtxtFrom(5) : txt分類To = mtxtTo(5) : txt部門From = mtxtFrom(6) : txt部門To = mtxtTo(6)
            txt仕入先From = mtxtFrom(7) : txt仕入先To = mtxtTo(7) : txtメーカーFrom = mtxtFrom(8) : txtメーカーTo = mtxtTo(8)
            txt商品From = mtxtFrom(9) : txt商品To = mtxtTo(9) : txt得意先From = mtxtFrom(10) : txt得意先To = mtxtTo(10)
            txt担当者From = mtxtFrom(11) : txt担当者To = mtxtTo(11) : txtクラスFrom = mtxtFrom(12) : txtクラスTo = mtxtTo(12)
            txt委託From = mtxtFrom(13) : txt委託To = mtxtTo(13) : txtレポートFrom = mtxtFrom(14) : txtレポートTo = mtxtTo(14)
            txtレジFrom = mtxtFrom(15) : txtレジTo = mtxtTo(15) : txt品番From = mtxtFrom(16) : txt品番to = mtxtTo(16)
            txtカラーFrom = mtxtFrom(17) : txtカラーTo = mtxtTo(17) : txtサイズFrom = mtxtFrom(18) : txtサイズTo = mtxtTo(18)
            txt季節From = mtxtFrom(19) : txt季節To = mtxtTo(19) : txt年月日From = mtxtFrom(20) : txt年月日To = mtxtTo(20)
            txt年月日２From = mtxtFrom(21) : txt年月日２To = mtxtTo(21) : txt年月日３From = mtxtFrom(22) : txt年月日３To = mtxtTo(22)
            txt年月日４From = mtxtFrom(23) : txt年月日４To = mtxtTo(23)
            For ii As Integer = 1 To 8
                For jj As Integer = 1 To 3
                    ' Buttons are not added to any container here; sub_Group_Set later parents the
                    ' defined ones to a group box.
                    mrbn(jj, ii) = New RadioButton With {.Visible = False, .Tag = jj * 10 + ii}
                    AddHandler mrbn(jj, ii).CheckedChanged, AddressOf subRbn_CheckedChanged
                Next
                For jj As Integer = 1 To 2
                    mchk(jj, ii) = New CheckBox With {.Visible = False, .Tag = jj * 10 + ii}
                    AddHandler mchk(jj, ii).CheckedChanged, AddressOf subChk_CheckedChanged
                Next
            Next
            rbn1_1 = mrbn(1, 1) : rbn1_2 = mrbn(1, 2)
            rbn3_1 = mrbn(3, 1) : rbn3_2 = mrbn(3, 2) : rbn3_3 = mrbn(3, 3) : rbn3_4 = mrbn(3, 4)
            rbn3_5 = mrbn(3, 5) : rbn3_6 = mrbn(3, 6) : rbn3_7 = mrbn(3, 7) : rbn3_8 = mrbn(3, 8)
        End Sub

        ''' <summary>
        ''' 画面定義に従って項目・グループを並べる
        ''' </summary>
        Private Sub mFrmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            glngIni担当者 = ModSK2911_Main.glngIni担当者
            For ii As Integer = 1 To 23
                With gudt項目Data(ii)
                    ' Box width grows by 8 pixels per byte, with a floor of 60: MaxByte 5 gives
                    ' 10+40=50, so 60 is used; MaxByte 8 gives 74.
                    Dim intWidth As Integer = Math.Max(60, 10 + 8 * .mintNnsMaxByte)
                    mlbl項目(ii).Text = .mstrName
                    ' Each row is laid out from PosX. The label starts 10 to the left and is 130
                    ' wide. From starts at PosX+125, the ～ label 5 after From's right edge, and To
                    ' 25 after it. The free-choice list takes From's place at 220 by 80. For PosX
                    ' 100 and width 74, From spans 225 to 299, ～ is at 304 and To at 329.
                    mlbl項目(ii).SetBounds(.mintPosX - 10, .mintPosY, 130, 20)
                    mtxtFrom(ii).SetBounds(.mintPosX + 125, .mintPosY, intWidth, 20)
                    mlblKara(ii).SetBounds(.mintPosX + 130 + intWidth, .mintPosY, 20, 20)
                    mtxtTo(ii).SetBounds(.mintPosX + 155 + intWidth, .mintPosY, intWidth, 20)
                    mclb自由選択(ii).SetBounds(.mintPosX + 125, .mintPosY, 220, 80)
                    mtxtFrom(ii).MaxByte = .mintNnsMaxByte
                    mtxtTo(ii).MaxByte = .mintNnsMaxByte
                    ' Item 16 takes its string initial values; every other item shows its numeric
                    ' initial value, so a 0 shows as "0".
                    If ii = 16 Then
                        mtxtFrom(ii).Text = .mstrInitFrom
                        mtxtTo(ii).Text = .mstrInitTo
                    Else
                        mtxtFrom(ii).Text = CStr(.mlngInitFrom)
                        mtxtTo(ii).Text = CStr(.mlngInitTo)
                    End If
                    ' mintFlag 1 shows the From box (and To when mintToTxtFlag is 1), while 10 or
                    ' 11 shows the checked list instead. Any other value hides the whole row,
                    ' label included.
                    mlbl項目(ii).Visible = (.mintFlag = 1 Or .mintFlag = 10 Or .mintFlag = 11)
                    mtxtFrom(ii).Visible = (.mintFlag = 1)
                    mlblKara(ii).Visible = (.mintFlag = 1 And .mintToTxtFlag = 1)
                    mtxtTo(ii).Visible = (.mintFlag = 1 And .mintToTxtFlag = 1)
                    mclb自由選択(ii).Visible = (.mintFlag = 10 Or .mintFlag = 11)
                End With
            Next
            '１店舗の端末は自店舗だけ
            If gobjCommDB.Xml初期設定.Xml処理店舗 <> "99999" Then
                txt店舗From.Text = gobjCommDB.Xml初期設定.Xml店舗
                txt店舗From.Enabled = False
                txt店舗To.Enabled = False
            End If
            ' Radio and check groups share one routine because RadioButton and CheckBox both
            ' derive from ButtonBase.
            For jj As Integer = 1 To 3
                sub_Group_Set(gudtラジオボックス項目Data(jj), jj, mrbn)
            Next
            For jj As Integer = 1 To 2
                sub_Group_Set(gudtチェックボックス項目Data(jj), jj, mchk)
            Next
            ' The text assignments above already run the check through TextChanged; this call
            ' still colours every row where no assignment changed a value and so raised no event.
            sub入力チェック()
        End Sub

        ''' <summary>
        ''' Does nothing unless mintFlag is 1. Values for the eight buttons are gathered into arrays
        ''' with an unused slot 0, so index ii matches button ii, and only buttons whose name flag
        ''' is True are shown.
        ''' </summary>
        Private Sub sub_Group_Set(ByVal udt As udtボックス項目Data, ByVal intGroup As Integer, ByVal ctl As ButtonBase(,))
            If udt.mintFlag <> 1 Then
                Return
            End If
            Dim gbx As New GroupBox
            gbx.Text = udt.mstrGbxNm
            gbx.SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
            Me.Controls.Add(gbx)
            ' Controls.Add places the new box behind the row controls added in New; BringToFront
            ' lifts it above them where they overlap.
            gbx.BringToFront()
            Dim blnFlag() As Boolean = {False, udt.mblnchkNm1Flag, udt.mblnchkNm2Flag, udt.mblnchkNm3Flag, udt.mblnchkNm4Flag, udt.mblnchkNm5Flag, udt.mblnchkNm6Flag, udt.mblnchkNm7Flag, udt.mblnchkNm8Flag}
            Dim intX() As Integer = {0, udt.mintchkNm1_X, udt.mintchkNm2_X, udt.mintchkNm3_X, udt.mintchkNm4_X, udt.mintchkNm5_X, udt.mintchkNm6_X, udt.mintchkNm7_X, udt.mintchkNm8_X}
            Dim intY() As Integer = {0, udt.mintchkNm1_Y, udt.mintchkNm2_Y, udt.mintchkNm3_Y, udt.mintchkNm4_Y, udt.mintchkNm5_Y, udt.mintchkNm6_Y, udt.mintchkNm7_Y, udt.mintchkNm8_Y}
            Dim strNm() As String = {"", udt.mstrchkNm1, udt.mstrchkNm2, udt.mstrchkNm3, udt.mstrchkNm4, udt.mstrchkNm5, udt.mstrchkNm6, udt.mstrchkNm7, udt.mstrchkNm8}
            Dim blnChk() As Boolean = {False, udt.mblnchkNm1_Chk, udt.mblnchkNm2_Chk, udt.mblnchkNm3_Chk, udt.mblnchkNm4_Chk, udt.mblnchkNm5_Chk, udt.mblnchkNm6_Chk, udt.mblnchkNm7_Chk, udt.mblnchkNm8_Chk}
            For ii As Integer = 1 To 8
                If blnFlag(ii) Then
                    ctl(intGroup, ii).Text = strNm(ii)
                    ' Positions are relative to the group box, since the button becomes its child
                    ' below. Y is moved 10 up from the definition, and every button is 130 by 22.
                    ctl(intGroup, ii).SetBounds(intX(ii), intY(ii) - 10, 130, 22)
                    ctl(intGroup, ii).Visible = True
                    gbx.Controls.Add(ctl(intGroup, ii))
                    ' Checking here raises CheckedChanged, so Rbn*Chg or Chk*Chg reach the caller
                    ' during Load. If the definition marks several radios in one group, each later
                    ' one unchecks the earlier, so the highest-numbered one stays checked.
                    If blnChk(ii) Then
                        If TypeOf ctl(intGroup, ii) Is RadioButton Then
                            CType(ctl(intGroup, ii), RadioButton).Checked = True
                        Else
                            CType(ctl(intGroup, ii), CheckBox).Checked = True
                        End If
                    End If
                End If
            Next
        End Sub

        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            ' Raised after Load has laid out the screen, so the caller's handlers see the final
            ' controls; ShownGo always comes before Disp_New_Go.
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        ''' <summary>
        ''' Fkey の可否をキー表示へ写す
        ''' </summary>
        Public Sub subFkey_Function()
            ' Copies entries 1 to 24 to the panel and redraws it. Call this after changing Fkey so
            ' the panel matches what CntFP_cntFkey_Down will accept.
            For ii As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(ii) = Fkey(ii)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                ' F1 to F12 map to 1 to 12 and Shift adds 12, so Shift+F3 gives 3+12=15.
                Dim intKey As Integer = e.KeyCode - Keys.F1 + 1
                If e.Shift Then
                    intKey += 12
                End If
                ' Marking the key handled in the form's preview keeps it from also reaching the
                ' focused box; the panel then decides whether cntFkey_Down follows.
                e.Handled = True
                CntFP.cntFkey_Down_Chk(intKey)
            End If
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            If Fkey(e) = False Then
                Return
            End If
            ' Key 13 (Shift+F1) is handled here for the staff change and never reaches the caller
            ' as Out.
            If e = 13 Then
                sub担当者変更()
            Else
                RaiseEvent Frmプリント範囲_Out(e)
            End If
        End Sub

        ''' <summary>
        ''' 担当者コードを尋ね、担当者マスタにあれば取り込んで見出しの 8 に出す
        ''' </summary>
        Private Sub sub担当者変更()
            ' The default answer is the current code in five digits, so 42 shows as 00042. A
            ' non-numeric answer, including the empty string InputBox returns on Cancel, changes
            ' nothing.
            Dim strCD As String = InputBox("担当者コードを入力してください。", "担当者", Format(glngIni担当者, "00000"))
            If Not IsNumeric(strCD) Then
                Return
            End If
            With gobjTanto
                ' The lookup key is the company plus the typed code in slot 0. If the lookup
                ' fails, glngIni担当者 and the header keep the old code.
                .sub_Clear_All()
                .mudtTANTO(0).mintKAISYA = gintIni会社
                .mudtTANTO(0).mlngCD = CLng(strCD)
                If .fnc担当者_get() Then
                    glngIni担当者 = .mudtTANTO(0).mlngCD
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                End If
            End With
        End Sub

        ''' <summary>
        ''' 表示中の From・To が数値でない（日付の / は除く）か From が To より大きい欄に印を付け、mblnERR_On を立てる
        ''' </summary>
        Private Sub sub入力チェック()
            ' The flag starts clear and is set by any failing row, so after each call it reflects
            ' all rows together.
            mblnERR_On = False
            For ii As Integer = 1 To 23
                ' Item 16 is free text and is never checked or coloured.
                If ii = 16 Then
                    Continue For
                End If
                ' A hidden box always passes fnc数値, so rows whose mintFlag is not 1, and To boxes
                ' whose mintToTxtFlag is not 1, count as valid and turn white.
                Dim blnShow As Boolean = (gudt項目Data(ii).mintFlag = 1)
                Dim blnFrom As Boolean = fnc数値(mtxtFrom(ii), blnShow)
                Dim blnTo As Boolean = fnc数値(mtxtTo(ii), blnShow And gudt項目Data(ii).mintToTxtFlag = 1)
                If blnFrom And blnTo And blnShow And gudt項目Data(ii).mintToTxtFlag = 1 Then
                    ' Slashes are dropped before comparing, so the values compare as plain
                    ' numbers. With From "300" and To "150", 300 > 150, so both boxes turn pink
                    ' even though each is numeric alone.
                    If CDec(Replace(mtxtFrom(ii).Text, "/", "")) > CDec(Replace(mtxtTo(ii).Text, "/", "")) Then
                        blnFrom = False
                        blnTo = False
                    End If
                End If
                mtxtFrom(ii).BackColor = If(blnFrom, Color.White, Color.Pink)
                mtxtTo(ii).BackColor = If(blnTo, Color.White, Color.Pink)
                If Not (blnFrom And blnTo) Then
                    mblnERR_On = True
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns True for a hidden box. For a shown box, the text without slashes must be
        ''' non-empty and all digits: "12/5" passes, while "", "-3" and "1.5" fail. Trim with the
        ''' digit set strips digits from both ends, and any non-digit stops the strip, so an empty
        ''' result means every character was a digit.
        ''' </summary>
        Private Function fnc数値(ByVal txt As NnsTextBox.NnsTextBox, ByVal blnShow As Boolean) As Boolean
            Dim strText As String = Replace(txt.Text, "/", "")
            Return Not blnShow OrElse (strText <> "" AndAlso strText.Trim("0123456789".ToCharArray) = "")
        End Function

        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            ' The item's memo is put in the key panel before the caller receives Got for that
            ' item.
            Dim ii As Integer = CInt(CType(sender, Control).Tag)
            CntFP.mcntFPstrMsg = gudt項目Data(ii).mstrMemo1.Trim
            CntFP.cntsubFP_Disp(5)
            RaiseEvent Frmプリント範囲_Got(ii)
        End Sub

        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' sub入力チェック indexes gudt項目Data, so text changes that come before the caller assigns it
            ' are ignored.
            If gudt項目Data Is Nothing Then
                Return
            End If
            ' Every keystroke re-checks all 23 rows, so the colours and mblnERR_On are current
            ' before the caller receives Txtchg.
            sub入力チェック()
            RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            ' Enter reports the item, then moves focus forward through tab stops, wrapping at the
            ' end; the key itself is not marked handled.
            If e.KeyCode = Keys.Enter Then
                RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
                Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            End If
        End Sub

        Private Sub subRbn_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim rbn As RadioButton = CType(sender, RadioButton)
            ' The button losing its check also raises CheckedChanged; only the newly checked one
            ' reports.
            If Not rbn.Checked Then
                Return
            End If
            Dim intTag As Integer = CInt(rbn.Tag)
            ' Tag 23, for example, goes to Rbn2Chg with 3.
            Select Case intTag \ 10
                Case 1
                    RaiseEvent Frmプリント範囲_Rbn1Chg(intTag Mod 10)
                Case 2
                    RaiseEvent Frmプリント範囲_Rbn2Chg(intTag Mod 10)
                Case 3
                    RaiseEvent Frmプリント範囲_Rbn3Chg(intTag Mod 10)
            End Select
        End Sub

        Private Sub subChk_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim chk As CheckBox = CType(sender, CheckBox)
            ' Unchecking raises no event, so the caller learns of checks but never of unchecks.
            If Not chk.Checked Then
                Return
            End If
            Dim intTag As Integer = CInt(chk.Tag)
            ' Tags of group 1 go to Chk1Chg; any other tag, which here means group 2, goes to
            ' Chk2chg.
            If intTag \ 10 = 1 Then
                RaiseEvent Frmプリント範囲_Chk1Chg(intTag Mod 10)
            Else
                RaiseEvent Frmプリント範囲_Chk2chg(intTag Mod 10)
            End If
        End Sub

        '自由選択の一覧：店舗 101、部門 102、メーカー 104、季節 105
        Private Sub sub自由選択_Enter(ByVal sender As Object, ByVal e As EventArgs)
            ' Entering a list of any other item raises nothing.
            Select Case CInt(CType(sender, Control).Tag)
                Case 1
                    RaiseEvent Frmプリント範囲_Got(101)
                Case 6
                    RaiseEvent Frmプリント範囲_Got(102)
                Case 8
                    RaiseEvent Frmプリント範囲_Got(104)
                Case 19
                    RaiseEvent Frmプリント範囲_Got(105)
            End Select
        End Sub

        Public Sub Sub店舗自由選択()
            sub自由選択_Set(1, gdtbTenpo.Select(""))
        End Sub

        Public Sub Sub部門自由選択()
            ' Only rows of gdtbsname whose MAIN equals the item's mintHome are listed; mintHome 3
            ' gives the filter "MAIN = 3".
            sub自由選択_Set(6, gdtbsname.Select("MAIN = " & gudt項目Data(6).mintHome))
        End Sub

        Public Sub Subメーカー自由選択()
            sub自由選択_Set(8, gdtbsname.Select("MAIN = " & gudt項目Data(8).mintHome))
        End Sub

        Public Sub Sub季節自由選択()
            sub自由選択_Set(19, gdtbsname.Select("MAIN = " & gudt項目Data(19).mintHome))
        End Sub

        Private Sub sub自由選択_Set(ByVal intItem As Integer, ByVal drs() As DataRow)
            ' A list that already has items is left as it is, so repeated calls neither duplicate
            ' nor refresh its entries.
            If mclb自由選択(intItem).Items.Count > 0 Then
                Return
            End If
            For Each dr As DataRow In drs
                ' Each entry is the SUB column when the table has one (CD otherwise), then a space
                ' and NM; CD 12 with NM "本店" gives "12 本店".
                mclb自由選択(intItem).Items.Add(If(dr.Table.Columns.Contains("SUB"), dr("SUB"), dr("CD")).ToString & " " & dr("NM").ToString)
            Next
        End Sub
    End Class
End Namespace
