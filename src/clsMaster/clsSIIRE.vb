Namespace Global.clsSIIRE
    ''' <summary>
    ''' 仕入先マスタ
    ''' </summary>
    Public Class clsSIIRE
        Inherits clsCommDB.clsマスタ
        Public Structure udtSIIRE
            Public mintKAISYA As Integer
            Public mintSIIRE As Integer
            Public mstrNM As String
        End Structure
        ''' <summary>
        ''' One slot holds both the key and the result. Set mintKAISYA and mintSIIRE, call
        ''' fnc仕入先_get, and read mstrNM only when it returns True.
        ''' </summary>
        Public mudtSIIRE(0) As udtSIIRE

        Public Function fnc仕入先_get() As Boolean
            Return fnc名称_get("siirem", mudtSIIRE(0).mintKAISYA, mudtSIIRE(0).mintSIIRE, mudtSIIRE(0).mstrNM)
        End Function
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable) As Boolean
            ' The list uses only mudtSIIRE(0).mintKAISYA and adds CD, NM rows to dtb in code
            ' order.
            Return fnc一覧_get("siirem", mudtSIIRE(0).mintKAISYA, dtb)
        End Function
    End Class
End Namespace
