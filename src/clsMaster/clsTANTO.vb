Imports Npgsql

Namespace Global.clsTANTO
    ''' <summary>
    ''' 担当者マスタ
    ''' </summary>
    Public Class clsTANTO
        Public Structure udtTANTO
            Public mintKAISYA As Integer
            Public mlngTANTO As Long
            Public mstrNM As String
        End Structure
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB
        Public mudtTANTO(0) As udtTANTO

        ''' <summary>
        ''' mudtTANTO(0) の会社・コードの名称を読む。無い時は False
        ''' </summary>
        Public Function fnc担当者_get() As Boolean
            Dim dtb As New DataTable
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT nm FROM tantom WHERE kaisya = @p0 AND cd = @p1", mudtTANTO(0).mintKAISYA, mudtTANTO(0).mlngTANTO)
            If dtb.Rows.Count = 0 Then Return False
            mudtTANTO(0).mstrNM = dtb.Rows(0)("nm")
            Return True
        End Function
    End Class
End Namespace
