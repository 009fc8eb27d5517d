Option Strict Off
Option Explicit On

Imports Npgsql

''' <summary>
''' システムマスタ（期首月・締日）
''' </summary>
Public Class clsSYSTM
    Public Structure udtSYSTM
        Dim mintKAISYA As Integer
        Dim mintHAJIME As Integer
        Dim mintSIME As Integer
    End Structure

    Public mcnnMate As NpgsqlConnection
    ''' <summary>
    ''' Element 0 carries mintKAISYA in and HAJIME and SIME back out.
    ''' </summary>
    Public mudtSYSTM(0) As udtSYSTM

    Public Sub subシステム_Clear_All()
        ' Recreating the array zeroes company, start month and closing day, so mintKAISYA must be
        ' set again before fncシステム_get.
        ReDim mudtSYSTM(0)
    End Sub

    ''' <summary>mudtSYSTM(0).mintKAISYA の期首・締日を読む。無い時は False。</summary>
    Public Function fncシステム_get() As Boolean
        Using cmd As New NpgsqlCommand("SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = @k", mcnnMate)
            cmd.Parameters.AddWithValue("k", mudtSYSTM(0).mintKAISYA)
            Using rd = cmd.ExecuteReader()
                ' With no row, False is returned and the previous HAJIME and SIME stay in place;
                ' only the first row is read.
                If Not rd.Read() Then Return False
                ' A NULL in either column makes GetInt32 throw.
                mudtSYSTM(0).mintHAJIME = rd.GetInt32(0)
                mudtSYSTM(0).mintSIME = rd.GetInt32(1)
                Return True
            End Using
        End Using
    End Function
End Class
