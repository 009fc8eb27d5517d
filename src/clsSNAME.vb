Option Strict Off
Option Explicit On

Imports Npgsql

''' <summary>
''' その他名称マスタ（会社・主・副コード → 値）
''' </summary>
Public Class clsSNAME
    Public Structure udtSNAME
        Dim mintKAISYA As Integer
        Dim mintMAIN As Integer
        Dim mlngSUB As Long
        Dim mdecVALUE1 As Decimal
    End Structure

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As cls共通処理
    ''' <summary>
    ''' Single element that is both input and output: the caller fills the three key fields, and
    ''' fncその他名_get writes VALUE1 back into the same element.
    ''' </summary>
    Public mudtSNAME(0) As udtSNAME

    ''' <summary>mudtSNAME(0) のキーで VALUE1 を読む。無い時は False。</summary>
    Public Function fncその他名_get() As Boolean
        Using cmd As New NpgsqlCommand("SELECT VALUE1 FROM SNAME WHERE KAISYA = @k AND MAIN = @m AND SUB = @s", mcnnMate)
            cmd.Parameters.AddWithValue("k", mudtSNAME(0).mintKAISYA)
            cmd.Parameters.AddWithValue("m", mudtSNAME(0).mintMAIN)
            cmd.Parameters.AddWithValue("s", mudtSNAME(0).mlngSUB)
            Dim obj = cmd.ExecuteScalar()
            ' With no row or a NULL VALUE1, mdecVALUE1 keeps whatever value it had before.
            If obj Is Nothing OrElse IsDBNull(obj) Then Return False
            ' CDec converts whatever numeric type the column returns.
            mudtSNAME(0).mdecVALUE1 = CDec(obj)
            Return True
        End Using
    End Function
End Class
