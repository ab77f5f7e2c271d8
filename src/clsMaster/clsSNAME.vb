Namespace Global.clsSNAME
    ''' <summary>
    ''' その他名マスタ(会社・主番号・副番号で NM, NM2, VALUE1, VALUE2)
    ''' </summary>
    Public Class clsSNAME
        Inherits clsCommDB.clsマスタ
        Public Structure udtSNAME
            Public mintKAISYA, mintMAIN As Integer
            Public mlngSUB As Long
            Public mstrNM, mstrNM2 As String
            Public mdecVALUE1, mdecVALUE2 As Decimal
        End Structure
        ''' <summary>
        ''' mintKAISYA, mintMAIN and mlngSUB are the key. The names and values are filled in by
        ''' fncその他名_get.
        ''' </summary>
        Public mudtSNAME(0) As udtSNAME

        Public Sub subその他名_Clear_All()
            ' ReDim without Preserve gives a fresh slot with every field at its default.
            ReDim mudtSNAME(0)
        End Sub
        ''' <summary>
        ''' mudtSNAME(0) の会社・主番号・副番号の1行を読む。無い時は False
        ''' </summary>
        Public Function fncその他名_get() As Boolean
            Dim dtb As New DataTable
            With mudtSNAME(0)
                clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT nm, nm2, value1, value2 FROM snamem WHERE kaisya = @p0 AND main = @p1 AND sub = @p2", .mintKAISYA, .mintMAIN, .mlngSUB)
                If dtb.Rows.Count = 0 Then Return False
                ' The fields are filled only when a row exists. When False is returned, the slot
                ' keeps its earlier values.
                .mstrNM = dtb.Rows(0)("nm")
                .mstrNM2 = dtb.Rows(0)("nm2")
                .mdecVALUE1 = dtb.Rows(0)("value1")
                .mdecVALUE2 = dtb.Rows(0)("value2")
            End With
            Return True
        End Function
        ''' <summary>
        ''' mudtSNAME(0) の会社・主番号の全行の条件(@p0 会社, @p1 主番号)
        ''' </summary>
        Public Function fncSNAME_Select() As String
            ' The leading and trailing spaces are needed, because FncSQL_DataTable_Get puts this
            ' text between FROM snamem and ORDER BY with no spaces of its own.
            Return " WHERE kaisya = @p0 AND main = @p1 "
        End Function
        ''' <summary>
        ''' 条件の行を SUB, NM, NM2, VALUE1, VALUE2 で dtb に読込む
        ''' </summary>
        Public Function FncSQL_DataTable_Get(ByVal dtb As DataTable, ByVal strWhere As String) As Boolean
            ' Only @p0 and @p1 are supplied, as the company and main number from mudtSNAME(0), so
            ' any condition passed in may use only those two. The cast to bigint rounds fractions,
            ' so 12.6 becomes 13.
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT sub AS ""SUB"", nm AS ""NM"", nm2 AS ""NM2"", value1::bigint AS ""VALUE1"", value2::bigint AS ""VALUE2"" FROM snamem" & strWhere & "ORDER BY sub", mudtSNAME(0).mintKAISYA, mudtSNAME(0).mintMAIN)
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace
