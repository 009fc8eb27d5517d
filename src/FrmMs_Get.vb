''' <summary>
''' マスタ検索画面（この帳票では接続を受け取るだけ）
''' </summary>
Public Class FrmMs_Get
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Public, so callers can hand this form a database connection.
    ''' </summary>
    Public mcnnMate As Npgsql.NpgsqlConnection
End Class
