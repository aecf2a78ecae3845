''' <summary>
''' 共通クラス：共通設定ファイル、データベース接続、メッセージ、ＣＳＶ・ＰＤＦのファイル選択と書込み
''' </summary>
Public Class clsCommDB

    '共通設定ファイル（プログラムフォルダ\INI、Shift_JIS）
    Private Const mstr初期設定_File As String = "\INI\SK2911_初期設定.xml"
    ''' <summary>
    ''' Each instance keeps its own Shift_JIS encoding, used for both reading and writing the
    ''' settings file.
    ''' </summary>
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' XmlSerializer writes each field as an element named after the field, so renaming a field
    ''' changes the file format. All fields are strings, so any text in the file loads without
    ''' conversion.
    ''' </summary>
    Public Structure XmlData
        Dim Xml会社 As String
        Dim Xml店舗 As String
        Dim Xml名称 As String
        Dim Xml端末 As String
        Dim Xml端末名称 As String
        Dim Xml担当者 As String
        Dim Xml複数起動 As String
        Dim Xmlオラクル As String
        Dim XmlCSV_READ_PATH As String
        Dim XmlCSV_READ_PATHLast As String
        Dim XmlCSV_READ_Last As String
        Dim XmlCSV_WRITE_PATH As String
        Dim XmlCSV_WRITE_PATHLast As String
        Dim XmlCSV_WRITE_Last As String
        Dim XmlEXCEL_PATH As String
        Dim XmlPDF_PATH As String
        Dim XmlLOG_PATH As String
        Dim XmlLOG As String
        Dim Xml端末Level As String
        Dim Xml担当Level As String
        Dim XmlメンテMode As String
        Dim Xml実行チェック As String
        Dim XmlSuperPassWord As String
        Dim XmlPrintNo As String
        Dim Xml検索 As String
        Dim Xml処理店舗 As String
        Dim Xmlプリンター As String
        Dim Xml週開始曜日 As String
        Dim Xml下代表示 As String
        Dim XmlTotalPage As String
    End Structure

    ''' <summary>
    ''' Starts with all fields Nothing. pfc共通開始 replaces it as a whole on a successful read, and
    ''' psb共通終了 writes it back.
    ''' </summary>
    Public Xml初期設定 As XmlData
    ''' <summary>
    ''' One serializer is built per instance and shared by the read and the write.
    ''' </summary>
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Must be set before pfc共通開始 or psb共通終了. The file path is this folder followed by
    ''' \INI\SK2911_初期設定.xml.
    ''' </summary>
    Public mstrPATH As String
    Public mcnnMate As NpgsqlConnection
    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    Public mstrMsg_1 As String
    Public mintPrintSEQ_999 As Integer

    'ファイル選択（ＣＳＶ・ＰＤＦ共用）
    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    Public mintCSV_Write_Status As Integer

    ''' <summary>
    ''' 共通設定を読み込む。ファイルが無いか読めない時は False。
    ''' </summary>
    Public Function pfc共通開始(ByVal objForm As Object) As Boolean
        Try
            ' Any failure, such as a missing file, malformed XML or an unreadable encoding, is
            ' caught and returns False. Xml初期設定 keeps its previous value.
            Using reader As New StreamReader(mstrPATH & mstr初期設定_File, Shift_JIS)
                Xml初期設定 = CType(serializer.Deserialize(reader), XmlData)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 共通設定を書き戻す。
    ''' </summary>
    Public Sub psb共通終了()
        ' There is no Try here, so a write failure propagates to the caller. False overwrites the
        ' whole file.
        Using writer As New StreamWriter(mstrPATH & mstr初期設定_File, False, Shift_JIS)
            serializer.Serialize(writer, Xml初期設定)
        End Using
    End Sub

    Public Function pfcDBOpen() As Boolean
        Try
            ' The connection string is taken from the Xmlオラクル item. On failure False is returned,
            ' and mcnnMate may hold a connection that never opened.
            mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' サーバーの日付(yyyymmdd)と時刻(hhmmss)
    ''' </summary>
    Public Sub pfcGetSysdate()
        ' Both values come from one now() in one statement, so the date and time agree. Casting to
        ' integer drops leading zeros: 09:05:07 becomes 90507.
        Using cmd As New NpgsqlCommand("SELECT CAST(to_char(now(), 'YYYYMMDD') AS integer), CAST(to_char(now(), 'HH24MISS') AS integer)", mcnnMate)
            Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                dr.Read()
                mintSYSDATE = dr.GetInt32(0)
                mintSYSDATE_Time = dr.GetInt32(1)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' メッセージ番号の文言を mstrMsg_1 へ。見つかれば True。
    ''' </summary>
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        Using cmd As New NpgsqlCommand("SELECT msg FROM message_mst WHERE msg_no BETWEEN @f AND @t ORDER BY msg_no", mcnnMate)
            cmd.Parameters.AddWithValue("f", intFrom)
            cmd.Parameters.AddWithValue("t", intTo)
            ' ExecuteScalar returns the first column of the first row. With a range, the text of
            ' the lowest msg_no found is taken.
            Dim obj As Object = cmd.ExecuteScalar()
            If obj Is Nothing Then
                Return False
            End If
            mstrMsg_1 = CStr(obj)
            Return True
        End Using
    End Function

    ''' <summary>
    ''' 保存先を選ばせる。0:選択 1:取消 2:上書き不許可 9:その他エラー
    ''' </summary>
    Public Sub pfcCSV_Write_Main()
        ' Cleared first, so a cancelled dialog leaves no stale name.
        mstrCSV_Write_File_Name = ""
        Try
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                ' The overwrite question is asked below instead, because the name may still gain
                ' an extension.
                dlg.OverwritePrompt = False
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            ' This comparison ignores case. For example, with ".csv", "report" becomes
            ' "report.csv" and "A.CSV" is kept as is.
            If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk
            End If
            If File.Exists(mstrCSV_Write_File_Name) Then
                If MsgBox(mstrCSV_Write_File_Name & " は既にあります。上書きしますか？", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                    mintCSV_Write_Status = 2
                    Return
                End If
            End If
            ' Remembered as the starting folder for the next dialog.
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            mintCSV_Write_Status = 0
        Catch ex As Exception
            mintCSV_Write_Status = 9
        End Try
    End Sub

    ''' <summary>
    ''' 選んだファイルへ１行書く（Shift_JIS）。blnAppend が False なら新しく始める。
    ''' </summary>
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
        Try
            ' Opens and closes the file on each call. A first call with False starts the file, and
            ' later calls with True add lines.
            Using writer As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                writer.WriteLine(strText)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
