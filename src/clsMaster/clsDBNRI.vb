Namespace Global.clsDBNRI
    ''' <summary>
    ''' 大分類マスタ
    ''' </summary>
    Public Class clsDBNRI
        Inherits clsCommDB.clsマスタ
        Public Structure udtDBNRI
            Public mintKAISYA As Integer
            Public mintDBNRI As Integer
            Public mstrNM As String
        End Structure
        ''' <summary>
        ''' One slot holds both the key and the result. Set mintKAISYA and mintDBNRI, call
        ''' fnc大分類_get, and read mstrNM only when it returns True.
        ''' </summary>
        Public mudtDBNRI(0) As udtDBNRI

        Public Function fnc大分類_get() As Boolean
            Return fnc名称_get("dbnrim", mudtDBNRI(0).mintKAISYA, mudtDBNRI(0).mintDBNRI, mudtDBNRI(0).mstrNM)
        End Function
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable) As Boolean
            ' The list uses only mudtDBNRI(0).mintKAISYA and adds CD, NM rows to dtb in code
            ' order.
            Return fnc一覧_get("dbnrim", mudtDBNRI(0).mintKAISYA, dtb)
        End Function
    End Class
End Namespace
