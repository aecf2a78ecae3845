Namespace cntHaedPanel
    ''' <summary>
    ''' 画面上部の見出し：0 タイトル、1 名称、2 版、3～8 店舗・端末・担当者の見出しと値、11 プリンター
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' Index 0 to 11 gives twelve texts. The caller fills them, then calls mcntHP_Disp to show
        ''' them.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        Private mlblNAME(11) As Label

        Public Sub New()
            Me.Size = New Size(1012, 100)
            Me.BackColor = Color.FromArgb(192, 192, 255)
            For ii As Integer = 0 To 11
                mlblNAME(ii) = New Label
                mlblNAME(ii).AutoSize = False
                Me.Controls.Add(mlblNAME(ii))
            Next
            mlblNAME(0).SetBounds(10, 10, 600, 40)
            ' Only the title label is enlarged. The others keep the control font.
            mlblNAME(0).Font = New Font(Me.Font.FontFamily, 20, FontStyle.Bold)
            mlblNAME(1).SetBounds(640, 10, 200, 20)
            mlblNAME(2).SetBounds(850, 10, 150, 20)
            For ii As Integer = 3 To 8
                ' Labels 3 to 8 sit in one row 100 pixels apart: x = 10, 110, … 510, each 98 wide.
                mlblNAME(ii).SetBounds(10 + (ii - 3) * 100, 66, 98, 20)
            Next
            mlblNAME(9).SetBounds(620, 66, 10, 20)
            mlblNAME(10).SetBounds(630, 66, 10, 20)
            mlblNAME(11).SetBounds(640, 66, 360, 20)
        End Sub

        ''' <summary>
        ''' Clears every text and shows the empty labels in one step.
        ''' </summary>
        Public Sub mcntHP_Init()
            For ii As Integer = 0 To 11
                mcntHP_NAME(ii) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            For ii As Integer = 0 To 11
                mlblNAME(ii).Text = mcntHP_NAME(ii)
            Next
        End Sub
    End Class
End Namespace

Namespace cntFkeyPanel
    ''' <summary>
    ''' 画面下部のファンクションキー：キー 1～12 が F1～F12、13～24 が Shift+F1～F12。
    ''' メッセージ行と進捗バー（0 最大値、1 現在値）を持つ。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' Arrays of 25 elements where element 0 is never drawn, so key numbers index them
        ''' directly, 1 to 24.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>
        ''' Element 0 is the maximum and element 1 the current value, shown only by
        ''' cntsubFP_Disp(6).
        ''' </summary>
        Public mcntFPintPbar(1) As Integer

        Public Event cntFkey_Down(ByVal e As Integer)

        Private mlblL_NAME(24) As Label
        Private mbtnB_NAME(24) As Button
        Private mlblMsg As New Label
        Private mpbrBar As New ProgressBar

        Public Sub New()
            Me.Size = New Size(1016, 100)
            mlblMsg.SetBounds(4, 0, 700, 16)
            mlblMsg.ForeColor = Color.Blue
            mpbrBar.SetBounds(710, 2, 300, 14)
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpbrBar)
            For ii As Integer = 1 To 24
                ' Keys 1 to 12 fill the top row and 13 to 24 the lower row at the same columns.
                ' For example, key 12 has x = 4 + 11*84 = 928, and key 13 has x = 4 and y = 56.
                Dim intX As Integer = 4 + ((ii - 1) Mod 12) * 84
                Dim intY As Integer = If(ii <= 12, 18, 56)
                mlblL_NAME(ii) = New Label
                mlblL_NAME(ii).SetBounds(intX, intY, 80, 12)
                mlblL_NAME(ii).Font = New Font(Me.Font.FontFamily, 7)
                mbtnB_NAME(ii) = New Button
                mbtnB_NAME(ii).SetBounds(intX, intY + 12, 80, 24)
                ' The key number travels in Tag so one handler serves all 24 buttons.
                mbtnB_NAME(ii).Tag = ii
                ' These buttons stay out of the tab order, so Tab moves only between input fields.
                mbtnB_NAME(ii).TabStop = False
                AddHandler mbtnB_NAME(ii).Click, AddressOf subButton_Click
                Me.Controls.Add(mlblL_NAME(ii))
                Me.Controls.Add(mbtnB_NAME(ii))
            Next
            ' Fills the arrays in the constructor, so cntsubFP_Disp never meets a Nothing string
            ' or an unset colour.
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For ii As Integer = 0 To 24
                mcntFPintF_FUNC(ii) = False
                mcntFPstrL_NAME(ii) = ""
                mcntFPstrB_NAME(ii) = ""
                mcntFPcolBColor(ii) = SystemColors.Control
                mcntFPcolFColor(ii) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>
        ''' 1 キーを描く、5 メッセージを出す、6 進捗バーを出す
        ''' </summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For ii As Integer = 1 To 24
                        mlblL_NAME(ii).Text = mcntFPstrL_NAME(ii)
                        mbtnB_NAME(ii).Text = mcntFPstrB_NAME(ii)
                        mbtnB_NAME(ii).BackColor = mcntFPcolBColor(ii)
                        mbtnB_NAME(ii).ForeColor = mcntFPcolFColor(ii)
                        ' A key is clickable only when its flag is True, and hidden when its
                        ' caption is empty.
                        mbtnB_NAME(ii).Enabled = mcntFPintF_FUNC(ii)
                        mbtnB_NAME(ii).Visible = mcntFPstrB_NAME(ii) <> ""
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' A negative maximum becomes 0, and the value is held between 0 and the
                    ' maximum, since ProgressBar rejects out-of-range values. For example, a
                    ' maximum of 10 with a value of 15 shows 10.
                    mpbrBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    mpbrBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbrBar.Maximum)
            End Select
        End Sub

        ''' <summary>
        ''' 使えるキーなら cntFkey_Down を起こす
        ''' </summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' The range test runs before the array lookup, so index 0, which the array has, is
            ' still refused, and 25 never indexes past the end.
            If intKey >= 1 And intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

        Private Sub subButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Tag holds the boxed key number set in the constructor.
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
        End Sub
    End Class
End Namespace

Namespace NnsTextBox
    ''' <summary>
    ''' 入力欄：文字列を Shift_JIS で MaxByte バイト以内に保つ
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        Private Shared Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Public MaxByte As Integer

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' A MaxByte of 0 or less turns the limit off. Shift_JIS counts one byte for ASCII and
            ' two for full-width characters.
            If MaxByte > 0 AndAlso Shift_JIS.GetByteCount(Me.Text) > MaxByte Then
                Dim strText As String = Me.Text
                Do While Shift_JIS.GetByteCount(strText) > MaxByte
                    ' Trims one character at a time from the end. For example, with MaxByte 5,
                    ' "ab漢字" (6 bytes) becomes "ab漢" (4 bytes).
                    strText = strText.Substring(0, strText.Length - 1)
                Loop
                ' Setting Text calls this method again. That pass fits, so TextChanged is raised
                ' once with the trimmed text, and the over-long text never raises it.
                Me.Text = strText
                ' Puts the caret at the end, since replacing Text would otherwise move it.
                Me.SelectionStart = strText.Length
                Return
            End If
            MyBase.OnTextChanged(e)
        End Sub
    End Class
End Namespace
