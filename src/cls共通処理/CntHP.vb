Namespace Global.cls共通処理
    Public Class CntHP
        Inherits UserControl
        Public mcntHP_NAME(11) As String
        Public Sub mcntHP_Init()
        End Sub
        Public Sub mcntHP_Disp()
        End Sub
    End Class
End Namespace
