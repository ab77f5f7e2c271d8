Namespace Global.clsBUNRI
    ''' <summary>
    ''' 分類マスタ
    ''' </summary>
    Public Class clsBUNRI
        Inherits clsCommDB.clsマスタ
        Public Structure udtBUNRI
            Public mintKAISYA As Integer
            Public mintBUNRI As Integer
            Public mstrNM As String
        End Structure
        ''' <summary>
        ''' One slot holds both the key and the result. Set mintKAISYA and mintBUNRI, call
        ''' fnc分類_get, and read mstrNM only when it returns True.
        ''' </summary>
        Public mudtBUNRI(0) As udtBUNRI

        Public Function fnc分類_get() As Boolean
            Return fnc名称_get("bunrim", mudtBUNRI(0).mintKAISYA, mudtBUNRI(0).mintBUNRI, mudtBUNRI(0).mstrNM)
        End Function
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable) As Boolean
            ' The list uses only mudtBUNRI(0).mintKAISYA and adds CD, NM rows to dtb in code
            ' order.
            Return fnc一覧_get("bunrim", mudtBUNRI(0).mintKAISYA, dtb)
        End Function
    End Class
End Namespace
