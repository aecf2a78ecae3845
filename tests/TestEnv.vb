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
