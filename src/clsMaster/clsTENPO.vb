Imports Npgsql

Namespace Global.clsTENPO
    ''' <summary>
    ''' 店舗マスタ
    ''' </summary>
    Public Class clsTENPO
        Public Structure udtTENPO
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mstrNM As String
        End Structure
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB
        Public mudtTENPO(0) As udtTENPO

        ''' <summary>
        ''' mudtTENPO(0) の会社・コードの名称を読む。無い時は False
        ''' </summary>
        Public Function fnc店舗_get() As Boolean
            Dim dtb As New DataTable
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT nm FROM tenpom WHERE kaisya = @p0 AND cd = @p1", mudtTENPO(0).mintKAISYA, mudtTENPO(0).mintTENPO)
            If dtb.Rows.Count = 0 Then Return False
            mudtTENPO(0).mstrNM = dtb.Rows(0)("nm")
            Return True
        End Function
        ''' <summary>
        ''' mudtTENPO(0).mintKAISYA の全件を CD, NM でコード順に dtb に読込む
        ''' </summary>
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable) As Boolean
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM tenpom WHERE kaisya = @p0 ORDER BY cd", mudtTENPO(0).mintKAISYA)
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace
