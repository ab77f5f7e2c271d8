Imports Npgsql

Namespace Global.clsSYSTM
    ''' <summary>
    ''' システムマスタ(期首月・締日)
    ''' </summary>
    Public Class clsSYSTM
        Public Structure udtSYSTM
            Public mintKAISYA, mintHAJIME, mintSIME As Integer
        End Structure
        ''' <summary>
        ''' This class does not inherit clsマスタ, so this connection is set on its own.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub
        ''' <summary>
        ''' mudtSYSTM(0).mintKAISYA の行を読む。無い時は False
        ''' </summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb As New DataTable
            ' Set mintKAISYA first. When False is returned, mintHAJIME and mintSIME keep their
            ' earlier values.
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT hajime, sime FROM systm WHERE kaisya = @p0", mudtSYSTM(0).mintKAISYA)
            If dtb.Rows.Count = 0 Then Return False
            mudtSYSTM(0).mintHAJIME = dtb.Rows(0)("hajime")
            mudtSYSTM(0).mintSIME = dtb.Rows(0)("sime")
            Return True
        End Function
    End Class
End Namespace
