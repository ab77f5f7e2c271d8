Namespace Global.clsTANTO
    ''' <summary>
    ''' 担当者マスタ
    ''' </summary>
    Public Class clsTANTO
        Inherits clsCommDB.clsマスタ
        Public Structure udtTANTO
            Public mintKAISYA As Integer
            Public mlngTANTO As Long
            Public mstrNM As String
        End Structure
        ''' <summary>
        ''' Set mintKAISYA and mlngTANTO, then call fnc担当者_get. mstrNM holds the name only when it
        ''' returns True.
        ''' </summary>
        Public mudtTANTO(0) As udtTANTO

        Public Function fnc担当者_get() As Boolean
            Return fnc名称_get("tantom", mudtTANTO(0).mintKAISYA, mudtTANTO(0).mlngTANTO, mudtTANTO(0).mstrNM)
        End Function
    End Class
End Namespace
