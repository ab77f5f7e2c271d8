Imports Npgsql

Namespace Global.clsDBNRI
    ''' <summary>
    ''' 大分類マスタ
    ''' </summary>
    Public Class clsDBNRI
        Public Structure udtDBNRI
            Public mintKAISYA As Integer
            Public mintDBNRI As Integer
            Public mstrNM As String
        End Structure
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB
        Public mudtDBNRI(0) As udtDBNRI

        ''' <summary>
        ''' mudtDBNRI(0) の会社・コードの名称を読む。無い時は False
        ''' </summary>
        Public Function fnc大分類_get() As Boolean
            Dim dtb As New DataTable
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT nm FROM dbnrim WHERE kaisya = @p0 AND cd = @p1", mudtDBNRI(0).mintKAISYA, mudtDBNRI(0).mintDBNRI)
            If dtb.Rows.Count = 0 Then Return False
            mudtDBNRI(0).mstrNM = dtb.Rows(0)("nm")
            Return True
        End Function
        ''' <summary>
        ''' mudtDBNRI(0).mintKAISYA の全件を CD, NM でコード順に dtb に読込む
        ''' </summary>
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable) As Boolean
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM dbnrim WHERE kaisya = @p0 ORDER BY cd", mudtDBNRI(0).mintKAISYA)
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace
