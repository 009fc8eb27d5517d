Option Strict Off
Option Explicit On

Imports Npgsql

''' <summary>
''' 店舗マスタ
''' </summary>
Public Class clsTENPO
    ''' <summary>
    ''' Used by the instance methods; the Shared helpers take the connection as a parameter, so
    ''' other master classes can share them.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As cls共通処理

    ''' <summary>店舗名称。マスタに無い時は空文字。</summary>
    Public Function Fnc店舗名称取得(ByVal intKaisya As Integer, ByVal intTenpo As Integer) As String
        Return If(Fnc名称取得(mcnnMate, "TENPO", intKaisya, intTenpo), "")
    End Function

    ''' <summary>マスタ（コード列はテーブルと同名、名称列は _NM）の名称。無い時は Nothing。</summary>
    Public Shared Function Fnc名称取得(ByVal cnn As NpgsqlConnection, ByVal strTable As String, ByVal intKaisya As Integer, ByVal lngCd As Long) As String
        ' The table name also names both columns: for "TENPO" this reads TENPO_NM from TENPO where
        ' TENPO = @c. Only company and code are bound as parameters.
        Using cmd As New NpgsqlCommand("SELECT " & strTable & "_NM FROM " & strTable & " WHERE KAISYA = @k AND " & strTable & " = @c", cnn)
            cmd.Parameters.AddWithValue("k", intKaisya)
            cmd.Parameters.AddWithValue("c", lngCd)
            ' ExecuteScalar yields Nothing when no row matches, and only the first row's value if
            ' several rows match.
            Return CType(cmd.ExecuteScalar(), String)
        End Using
    End Function

    ''' <summary>範囲内の店舗コード（昇順）。</summary>
    Public Function Fnc店舗一覧取得(ByVal intKaisya As Integer, ByVal intFrom As Integer, ByVal intTo As Integer) As List(Of Integer)
        Return Fncコード一覧取得(mcnnMate, "TENPO", intKaisya, intFrom, intTo)
    End Function

    ''' <summary>マスタ（コード列はテーブルと同名）の範囲内のコード（昇順）。</summary>
    Public Shared Function Fncコード一覧取得(ByVal cnn As NpgsqlConnection, ByVal strTable As String, ByVal intKaisya As Integer,
                                             ByVal intFrom As Integer, ByVal intTo As Integer) As List(Of Integer)
        Dim lst As New List(Of Integer)
        ' For "BUMON" with 0 and 9999: SELECT BUMON FROM BUMON WHERE KAISYA = @k AND BUMON BETWEEN
        ' 0 AND 9999 ORDER BY 1. BETWEEN includes both ends, and From greater than To matches
        ' nothing.
        Using cmd As New NpgsqlCommand("SELECT " & strTable & " FROM " & strTable & " WHERE KAISYA = @k AND " & strTable & " BETWEEN @f AND @t ORDER BY 1", cnn)
            cmd.Parameters.AddWithValue("k", intKaisya)
            cmd.Parameters.AddWithValue("f", intFrom)
            cmd.Parameters.AddWithValue("t", intTo)
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    ' GetInt32 requires an integer code column with no NULLs.
                    lst.Add(rd.GetInt32(0))
                End While
            End Using
        End Using
        ' An empty list, never Nothing, when no code is in range.
        Return lst
    End Function
End Class
