Option Strict Off
Option Explicit On

Imports Npgsql

''' <summary>
''' 部門マスタ
''' </summary>
Public Class clsBUMON
    ''' <summary>
    ''' Connection handed to the Shared clsTENPO lookups, so it must already be open before any
    ''' method here runs a query.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As cls共通処理
    ''' <summary>
    ''' Company code used by FncBUMON_DataTable_Get_A for both the department and the store lists;
    ''' Fnc部門名称取得 uses its own intKaisya argument instead.
    ''' </summary>
    Public mintKaisya As Integer

    ''' <summary>部門名称。マスタに無い時は空文字。</summary>
    Public Function Fnc部門名称取得(ByVal intKaisya As Integer, ByVal intBumon As Integer) As String
        ' Fnc名称取得 gives Nothing when no row matches, so an unknown department comes back as an
        ' empty string here.
        Return If(clsTENPO.Fnc名称取得(mcnnMate, "BUMON", intKaisya, intBumon), "")
    End Function

    ''' <summary>全部門を店舗の範囲分（blnItem）と 99999（blnAll）の行として dtb へ。</summary>
    Public Function FncBUMON_DataTable_Get(ByVal dtb As DataTable, ByVal blnItem As Boolean, ByVal blnAll As Boolean,
                                           ByVal intTenpoFrom As Integer, ByVal intTenpoTo As Integer) As Boolean
        ' The department range 0 to 9999 means only codes inside it are listed.
        Return FncBUMON_DataTable_Get_A(dtb, blnItem, blnAll, intTenpoFrom, intTenpoTo, 0, 9999)
    End Function

    ''' <summary>部門の範囲を限って FncBUMON_DataTable_Get と同じ行を作る。</summary>
    Public Function FncBUMON_DataTable_Get_A(ByVal dtb As DataTable, ByVal blnItem As Boolean, ByVal blnAll As Boolean,
                                             ByVal intTenpoFrom As Integer, ByVal intTenpoTo As Integer,
                                             ByVal intBumonFrom As Integer, ByVal intBumonTo As Integer) As Boolean
        ' Rows.Add fills columns by position, so in a table that already has columns the first two
        ' receive the store and the department.
        If dtb.Columns.Count = 0 Then
            dtb.Columns.Add("TENPO", GetType(Integer))
            dtb.Columns.Add("BUMON", GetType(Integer))
        End If
        ' Department codes are read once, in ascending order, and repeated under every store.
        Dim lstBumon = clsTENPO.Fncコード一覧取得(mcnnMate, "BUMON", mintKaisya, intBumonFrom, intBumonTo)
        Dim lstTenpo As New List(Of Integer)
        If blnItem Then lstTenpo.AddRange(gobjTenpo.Fnc店舗一覧取得(mintKaisya, intTenpoFrom, intTenpoTo))
        ' The fixed code 99999 is added after the real stores: stores 1 and 2 with departments 10
        ' and 20 and both flags on give (1,10),(1,20),(2,10),(2,20),(99999,10),(99999,20).
        If blnAll Then lstTenpo.Add(99999)
        For Each intTenpo In lstTenpo
            For Each intBumon In lstBumon
                dtb.Rows.Add(intTenpo, intBumon)
            Next
        Next
        ' Returns True even when both flags are False and no rows are added; query errors surface
        ' as exceptions.
        Return True
    End Function
End Class
