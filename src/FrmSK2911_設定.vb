''' <summary>
''' 設定画面：画面定義ファイルのプリンター（Xmlプリンター）を選ぶか入力し、ＯＫで書き込む
''' </summary>
Public Class FrmSK2911_設定
    Inherits Form

    ''' <summary>
    ''' This path is relative and starts with a backslash because btnOK_Click joins it directly
    ''' after gstrAPL_PATH.
    ''' </summary>
    Public mstr画面定義_File As String = "\INI\SK2911_顧客企画実績表.xml"
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Public cmbプリンター As New ComboBox
    Public btnOK As New Button
    Public btnCancel As New Button

    Public Sub New()
        Dim lbl As New Label With {.Text = "プリンター:", .TextAlign = ContentAlignment.MiddleRight}
        Me.Text = "設定"
        Me.ClientSize = New Size(420, 90)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        lbl.SetBounds(10, 14, 90, 20)
        cmbプリンター.SetBounds(105, 14, 300, 20)
        btnOK.SetBounds(225, 52, 85, 26)
        btnOK.Text = "ＯＫ"
        btnCancel.SetBounds(320, 52, 85, 26)
        btnCancel.Text = "キャンセル"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lbl, cmbプリンター, btnOK, btnCancel})
        For Each strName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cmbプリンター.Items.Add(strName)
        Next
        ' Setting Text instead of picking an item shows the current name even when it is not among
        ' the installed printers, and the user may type any name.
        cmbプリンター.Text = gstrPrinterNm
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    ''' <summary>
    ''' 画面定義ファイルのほかの項目はそのままに、プリンターだけを書き換える
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strFile As String = gstrAPL_PATH & mstr画面定義_File
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(mFrmSK2911.XmlData))
        Dim xml As mFrmSK2911.XmlData
        ' The whole file is deserialized first, so that writing it back keeps every other item
        ' exactly as read.
        Using reader As New StreamReader(strFile, Shift_JIS)
            xml = CType(serializer.Deserialize(reader), mFrmSK2911.XmlData)
        End Using
        xml.Xmlプリンター = cmbプリンター.Text.Trim
        ' False truncates the file instead of appending. Writing with the same Shift_JIS encoding
        ' lets the next read decode it.
        Using writer As New StreamWriter(strFile, False, Shift_JIS)
            serializer.Serialize(writer, xml)
        End Using
        ' This line and the next are reached only when both the read and the write succeed. An
        ' exception from either leaves gstrPrinterNm and DialogResult unchanged.
        gstrPrinterNm = xml.Xmlプリンター
        ' OK ends ShowDialog. Cancel needs no handler because btnCancel.DialogResult does the
        ' same.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
