Imports Npgsql

Namespace Global.clsBUNRI
    ''' <summary>
    ''' 分類マスタ
    ''' </summary>
    Public Class clsBUNRI
        Public Structure udtBUNRI
            Public mintKAISYA As Integer
            Public mintBUNRI As Integer
            Public mstrNM As String
        End Structure
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB
        Public mudtBUNRI(0) As udtBUNRI

        ''' <summary>
        ''' mudtBUNRI(0) の会社・コードの名称を読む。無い時は False
        ''' </summary>
        Public Function fnc分類_get() As Boolean
            Dim dtb As New DataTable
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT nm FROM bunrim WHERE kaisya = @p0 AND cd = @p1", mudtBUNRI(0).mintKAISYA, mudtBUNRI(0).mintBUNRI)
            If dtb.Rows.Count = 0 Then Return False
            mudtBUNRI(0).mstrNM = dtb.Rows(0)("nm")
            Return True
        End Function
        ''' <summary>
        ''' mudtBUNRI(0).mintKAISYA の全件を CD, NM でコード順に dtb に読込む
        ''' </summary>
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable) As Boolean
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM bunrim WHERE kaisya = @p0 ORDER BY cd", mudtBUNRI(0).mintKAISYA)
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace
