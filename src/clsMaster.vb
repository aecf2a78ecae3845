''' <summary>
''' マスタ読込みの共通処理：パラメータ @p0, @p1 … に値を渡して表を埋める。
''' </summary>
Friend Module ModMaster
    Friend Function fncSQL_Fill(ByVal cnn As NpgsqlConnection, ByVal dtb As DataTable, ByVal strSQL As String, ByVal ParamArray objValue() As Object) As Boolean
        Try
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                ' An empty ParamArray adds no parameters.
                For ii As Integer = 0 To objValue.Length - 1
                    ' AddWithValue infers the database type from the .NET type: Integer becomes
                    ' integer, Long becomes bigint and Decimal becomes numeric.
                    cmd.Parameters.AddWithValue("p" & ii, objValue(ii))
                Next
                Using da As New NpgsqlDataAdapter(cmd)
                    da.Fill(dtb)
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module

''' <summary>
''' 店舗マスタ
''' </summary>
Public Class clsTenpo
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mintKAISYA As Integer
    Public mintCD As Integer
    Public mstrTENPO_Name As String

    ''' <summary>店舗があれば名称を mstrTENPO_Name へ入れて True。</summary>
    Public Function fncTENPO_Check() As Boolean
        Dim dtb As New DataTable
        ' Cleared first, so a False result never leaves an earlier store's name.
        mstrTENPO_Name = ""
        ' OrElse skips the row check when the query fails. Both a failed query and a missing store
        ' return False.
        If fncSQL_Fill(mcnnMate, dtb, "SELECT nm FROM tenpo_mst WHERE kaisya = @p0 AND cd = @p1", mintKAISYA, mintCD) = False OrElse dtb.Rows.Count = 0 Then
            Return False
        End If
        mstrTENPO_Name = CStr(dtb.Rows(0)("nm"))
        Return True
    End Function

    ''' <summary>
    ''' The table is not reset, so calling it twice on the same table appends the rows again.
    ''' </summary>
    Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
        Return fncSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM tenpo_mst WHERE kaisya = @p0 ORDER BY cd", mintKAISYA)
    End Function
End Class

''' <summary>
''' 担当者マスタ
''' </summary>
Public Class clsTanto
    Public Structure udtTANTO
        Dim mintKAISYA As Integer
        Dim mlngCD As Long
        Dim mstrNM As String
        Dim mintTENPO As Integer
    End Structure

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mintKAISYA As Integer
    ''' <summary>
    ''' A one-element array used as a record. The caller sets mintKAISYA and mlngCD in element 0
    ''' before calling fnc担当者_get.
    ''' </summary>
    Public mudtTANTO(0) As udtTANTO

    Public Sub sub_Clear_All()
        ' Sets every field of the record to 0 or Nothing.
        mudtTANTO(0) = New udtTANTO
    End Sub

    ''' <summary>担当者があれば名称と所属店舗を入れて True。</summary>
    Public Function fnc担当者_get() As Boolean
        Dim dtb As New DataTable
        ' The lookup uses the company in the record, not the class field mintKAISYA, which only
        ' fncSQL_DataTable_Index_Get reads.
        If fncSQL_Fill(mcnnMate, dtb, "SELECT nm, tenpo FROM tanto_mst WHERE kaisya = @p0 AND cd = @p1", mudtTANTO(0).mintKAISYA, mudtTANTO(0).mlngCD) = False OrElse dtb.Rows.Count = 0 Then
            Return False
        End If
        mudtTANTO(0).mstrNM = CStr(dtb.Rows(0)("nm"))
        mudtTANTO(0).mintTENPO = CInt(dtb.Rows(0)("tenpo"))
        Return True
    End Function

    Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
        Return fncSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM tanto_mst WHERE kaisya = @p0 ORDER BY cd", mintKAISYA)
    End Function
End Class

''' <summary>
''' 名称マスタ（会社・MAIN・SUB）
''' </summary>
Public Class clsSname
    Public Structure udtSNAME
        Dim mintKAISYA As Integer
        Dim mintMAIN As Integer
        Dim mlngSUB As Long
        Dim mdecVALUE1 As Decimal
    End Structure

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mintKaisya As Integer
    Public mudtSNAME(0) As udtSNAME

    ''' <summary>該当があれば値１を mdecVALUE1 へ入れて True。</summary>
    Public Function fncその他名_get() As Boolean
        Dim dtb As New DataTable
        ' All three keys come from mudtSNAME(0). mintKaisya is used only for the index list.
        If fncSQL_Fill(mcnnMate, dtb, "SELECT value1 FROM sname_mst WHERE kaisya = @p0 AND main = @p1 AND sub = @p2", mudtSNAME(0).mintKAISYA, mudtSNAME(0).mintMAIN, mudtSNAME(0).mlngSUB) = False OrElse dtb.Rows.Count = 0 Then
            Return False
        End If
        ' Only value1 is read. The record keeps the keys the caller set.
        mudtSNAME(0).mdecVALUE1 = CDec(dtb.Rows(0)("value1"))
        Return True
    End Function

    ''' <summary>
    ''' Rows are ordered by main and then sub, giving each MAIN its SUB names together.
    ''' </summary>
    Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
        Return fncSQL_Fill(mcnnMate, dtb, "SELECT main AS ""MAIN"", sub AS ""SUB"", nm AS ""NM"" FROM sname_mst WHERE kaisya = @p0 ORDER BY main, sub", mintKaisya)
    End Function
End Class

''' <summary>
''' システムマスタ（期首月・締日）
''' </summary>
Public Class clsSystm
    Public Structure udtSYSTM
        Dim mintKAISYA As Integer
        Dim mintHAJIME As Integer
        Dim mintSIME As Integer
    End Structure

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mudtSYSTM(0) As udtSYSTM

    Public Sub subシステム_Clear_All()
        ' Resets the company key along with the two results, so the caller must set mintKAISYA
        ' again before fncシステム_get.
        mudtSYSTM(0) = New udtSYSTM
    End Sub

    Public Function fncシステム_get() As Boolean
        Dim dtb As New DataTable
        ' Uses the first row for the company when the query returns more than one.
        If fncSQL_Fill(mcnnMate, dtb, "SELECT hajime, sime FROM systm_mst WHERE kaisya = @p0", mudtSYSTM(0).mintKAISYA) = False OrElse dtb.Rows.Count = 0 Then
            Return False
        End If
        mudtSYSTM(0).mintHAJIME = CInt(dtb.Rows(0)("hajime"))
        mudtSYSTM(0).mintSIME = CInt(dtb.Rows(0)("sime"))
        Return True
    End Function
End Class

''' <summary>
''' 顧客マスタ：この帳票では接続を受け取るだけ
''' </summary>
Public Class clsKmf
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
End Class

''' <summary>
''' マスタ検索画面：この帳票では接続を受け取るだけ
''' </summary>
Public Class FrmMs_Get
    Inherits Form
    Public mcnnMate As NpgsqlConnection
End Class

''' <summary>
''' 集計明細画面：この帳票では接続を受け取るだけ
''' </summary>
Public Class Frm集計明細
    Inherits Form
    Public gcnnMate As NpgsqlConnection
    Public gobjCommDB As clsCommDB
End Class
