Imports Npgsql

''' <summary>
''' The program folder the tests start the program in (Application.StartupPath, which under the
''' test host is the host's folder: the shipped INI folder is copied there from the test output),
''' the settings file pointed at a test database, and that database built from the shipped schema.
''' </summary>
Public Module TestEnv
    Public ReadOnly AppDir As String = Application.StartupPath
    Private ReadOnly BuildDir As String = Path.GetDirectoryName(New Uri(GetType(TestEnv).Assembly.CodeBase).LocalPath)
    Public ReadOnly SettingsFile As String = Path.Combine(AppDir, "INI", "SK2911_初期設定.xml")
    Public ReadOnly LayoutFile As String = Path.Combine(AppDir, "INI", "SK2911_顧客企画実績表.xml")
    Public ReadOnly OutDir As String = Path.Combine(Path.GetTempPath(), "sk2911_test_out")
    Private ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Private mShipped As String
    Private mTestDb As String

    ''' <summary>Lays the shipped settings anew, pointed at the test database, and removes the screen definition.</summary>
    Public Sub Reset(Optional ByVal change As Action(Of XmlDocument_) = Nothing)
        If mShipped Is Nothing Then
            Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
            mShipped = File.ReadAllText(Path.Combine(BuildDir, "INI", "SK2911_初期設定.xml"), Shift_JIS)
            subCreateDb()
        End If
        If Directory.Exists(OutDir) Then Directory.Delete(OutDir, True)
        Directory.CreateDirectory(OutDir)
        Dim xml As New XmlDocument_
        xml.LoadXml(mShipped.Substring(mShipped.IndexOf("<XmlData")))
        xml.Set("Xmlオラクル", mTestDb)
        xml.Set("XmlCSV_WRITE_PATHLast", OutDir)
        xml.Set("XmlPDF_PATH", OutDir)
        If change IsNot Nothing Then change(xml)
        File.WriteAllText(SettingsFile, "<?xml version=""1.0"" encoding=""shift_jis""?>" & vbCrLf & xml.OuterXml, Shift_JIS)
        If File.Exists(LayoutFile) Then File.Delete(LayoutFile)
        Environment.SetEnvironmentVariable("ACTIVEREPORTS_PRINT_DIR", Path.Combine(OutDir, "printer"))
        Exec("TRUNCATE tenpo_mst, tanto_mst, sname_mst, systm_mst, kokyaku_mst, kikaku_mst, kikaku_tr, uriage_tr")
    End Sub

    Public Class XmlDocument_
        Inherits Xml.XmlDocument
        Public Sub [Set](ByVal strName As String, ByVal strValue As String)
            Me.DocumentElement(strName).InnerText = strValue
        End Sub
        Public Function [Get](ByVal strName As String) As String
            Return Me.DocumentElement(strName).InnerText
        End Function
    End Class

    ''' <summary>
    ''' Starts openbox on the test display and returns once it manages windows. A window manager
    ''' activates each new form some time after it is shown, as on a desktop.
    ''' </summary>
    Public Function StartWindowManager() As Process
        Dim strReady As String = Path.Combine(OutDir, "openbox.ready")
        Dim p As Process = Process.Start("openbox", "--startup ""touch " & strReady & """")
        Do Until File.Exists(strReady)
            Threading.Thread.Sleep(100)
        Loop
        Return p
    End Function

    Public Function ReadSettings() As XmlDocument_
        Dim xml As New XmlDocument_
        Dim s As String = File.ReadAllText(SettingsFile, Shift_JIS)
        xml.LoadXml(s.Substring(s.IndexOf("<XmlData")))
        Return xml
    End Function

    ''' <summary>Drops and creates the test database and loads the shipped schema into it.</summary>
    Private Sub subCreateDb()
        Dim xml As New XmlDocument_
        xml.LoadXml(mShipped.Substring(mShipped.IndexOf("<XmlData")))
        Dim b As New NpgsqlConnectionStringBuilder(xml.Get("Xmlオラクル"))
        Dim strName As String = b.Database & "_test"
        b.Database = "postgres"
        Using cnn As New NpgsqlConnection(b.ConnectionString)
            cnn.Open()
            Using cmd As New NpgsqlCommand("DROP DATABASE IF EXISTS " & strName & " WITH (FORCE)", cnn)
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As New NpgsqlCommand("CREATE DATABASE " & strName, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        b.Database = strName
        mTestDb = b.ConnectionString
        Exec(File.ReadAllText(Path.Combine(BuildDir, "SK2911.sql")))
    End Sub

    Public Sub Exec(ByVal strSQL As String, ByVal ParamArray values() As Object)
        Using cnn As New NpgsqlConnection(mTestDb)
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                For ii As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & ii, values(ii))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module

''' <summary>
''' A small database: stores 1 and 2 (and 99999, the stock), staff 101 (store 1) and 102 (store 2).
''' Campaign 10 (store 1, April) targets customers 1-57 of store 1 (staff 101) and 58-77 of store 2
''' (staff 102). In April customers 1-7 buy with the coupon tender 7 (1 item, 1000), 1-6 again
''' (2 items, 1000), and 58-62 at store 2 (1 item, 2000). One cash sale at store 1 and one at 99999
''' have no campaign customer. Campaign 20 (store 2, June) targets customers 58-60.
''' </summary>
Public Module TestData
    Public Sub Seed()
        Exec("INSERT INTO tenpo_mst VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 99999, '本部在庫')")
        Exec("INSERT INTO tanto_mst VALUES (1, 101, '山田', 1), (1, 102, '佐藤', 2), (1, 42, '田中', 1)")
        Exec("INSERT INTO sname_mst VALUES (1, 999, 1, '有効年', @p0), (1, 999, 150, '企画クーポン', 7)", 3)
        Exec("INSERT INTO systm_mst VALUES (1, 4, 20)")
        Exec("INSERT INTO kokyaku_mst SELECT 1, g, '', CASE WHEN g <= 57 THEN 1 ELSE 2 END, CASE WHEN g <= 57 THEN 101 ELSE 102 END FROM generate_series(1, 77) g")
        Exec("INSERT INTO kikaku_mst VALUES (1, 10, 1, '春の企画', 20260401, 20260430, 50000, 'ＤＭ'), (1, 20, 2, '夏の企画', 20260601, 20260630, 30000, '')")
        Exec("INSERT INTO kikaku_tr SELECT 1, 10, g FROM generate_series(1, 77) g")
        Exec("INSERT INTO kikaku_tr SELECT 1, 20, g FROM generate_series(58, 60) g")
        Exec("INSERT INTO uriage_tr SELECT 1, 1, 20260410, g, g, 101, 7, 1, 1000 FROM generate_series(1, 7) g")
        Exec("INSERT INTO uriage_tr SELECT 1, 1, 20260420, 100 + g, g, 101, 7, 2, 1000 FROM generate_series(1, 6) g")
        Exec("INSERT INTO uriage_tr SELECT 1, 2, 20260415, g, g, 102, 7, 1, 2000 FROM generate_series(58, 62) g")
        Exec("INSERT INTO uriage_tr VALUES (1, 1, 20260425, 900, 0, 101, 1, 3, 5000), (1, 99999, 20260425, 901, 0, 0, 1, 1, 100)")
    End Sub
End Module
