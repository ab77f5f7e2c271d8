Imports Npgsql

Namespace Global.cls共通処理
    ''' <summary>
    ''' メッセージ取得画面(接続のみ受取る)
    ''' </summary>
    Public Class FrmMs_Get
        ''' <summary>
        ''' Database connection assigned from outside through this public field.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
    End Class
End Namespace
