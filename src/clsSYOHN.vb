''' <summary>
''' 商品マスタ（この帳票では接続を受け取るだけ）
''' </summary>
Public Class clsSYOHN
    ''' <summary>
    ''' No member of this class reads these fields.
    ''' </summary>
    Public mcnnMate As Npgsql.NpgsqlConnection
    Public mobjcommDB As cls共通処理
End Class
