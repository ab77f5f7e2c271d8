Namespace Global.clsTENPO
    ''' <summary>
    ''' 店舗マスタ
    ''' </summary>
    Public Class clsTENPO
        Inherits clsCommDB.clsマスタ
        Public Structure udtTENPO
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mstrNM As String
        End Structure
        ''' <summary>
        ''' This slot is shared by every caller, including fncTenpo_Nm_Get. Set mintKAISYA and
        ''' mintTENPO before fnc店舗_get.
        ''' </summary>
        Public mudtTENPO(0) As udtTENPO

        Public Function fnc店舗_get() As Boolean
            Return fnc名称_get("tenpom", mudtTENPO(0).mintKAISYA, mudtTENPO(0).mintTENPO, mudtTENPO(0).mstrNM)
        End Function
        ''' <summary>
        ''' The list uses only mudtTENPO(0).mintKAISYA and adds CD, NM rows to dtb in code order.
        ''' </summary>
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable) As Boolean
            Return fnc一覧_get("tenpom", mudtTENPO(0).mintKAISYA, dtb)
        End Function
    End Class
End Namespace
