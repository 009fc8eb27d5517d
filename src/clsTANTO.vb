Option Strict Off
Option Explicit On

Imports Npgsql

''' <summary>
''' 担当者マスタ
''' </summary>
Public Class clsTANTO
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As cls共通処理

    ''' <summary>担当者名称。マスタに無い時は Nothing。</summary>
    Public Function Fnc担当者名称取得(ByVal intKaisya As Integer, ByVal lngTanto As Long) As String
        ' There is no empty-string fallback here, so callers receive Nothing for an unknown staff
        ' code and must check for it.
        Return clsTENPO.Fnc名称取得(mcnnMate, "TANTO", intKaisya, lngTanto)
    End Function
End Class
