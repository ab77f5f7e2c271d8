Imports Npgsql

Namespace Global.clsSIIRE
    ''' <summary>
    ''' 仕入先マスタ
    ''' </summary>
    Public Class clsSIIRE
        Public Structure udtSIIRE
            Public mintKAISYA As Integer
            Public mintSIIRE As Integer
            Public mstrNM As String
        End Structure
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB
        Public mudtSIIRE(0) As udtSIIRE

        ''' <summary>
        ''' mudtSIIRE(0) の会社・コードの名称を読む。無い時は False
        ''' </summary>
        Public Function fnc仕入先_get() As Boolean
            Dim dtb As New DataTable
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT nm FROM siirem WHERE kaisya = @p0 AND cd = @p1", mudtSIIRE(0).mintKAISYA, mudtSIIRE(0).mintSIIRE)
            If dtb.Rows.Count = 0 Then Return False
            mudtSIIRE(0).mstrNM = dtb.Rows(0)("nm")
            Return True
        End Function
        ''' <summary>
        ''' mudtSIIRE(0).mintKAISYA の全件を CD, NM でコード順に dtb に読込む
        ''' </summary>
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable) As Boolean
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM siirem WHERE kaisya = @p0 ORDER BY cd", mudtSIIRE(0).mintKAISYA)
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace
