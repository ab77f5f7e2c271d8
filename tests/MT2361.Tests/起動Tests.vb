Imports MT2361

''' <summary>
''' 起動(Load): 初期設定・DB接続・システムマスタ・その他名の商品台帳店舗ロック
''' </summary>
<Collection("Program")>
Public Class 起動Tests
    Private mfix As ProgramFixture
    Public Sub New(ByVal fix As ProgramFixture)
        mfix = fix
    End Sub

    <Fact>
    Public Sub Loadは初期設定とDB接続とマスタを読む()
        ' Checks values from the fixture's single Load run; Load is not called again here.
        Assert.Equal(1, gintIni会社)
        Assert.Equal(99999, gintIni処理店舗)
        Assert.Equal(ConnectionState.Open, gobjCommDB.mcnnMate.State)
        ' The same connection object is shared by gobjCommDB and gobjTenpo.
        Assert.Same(gobjCommDB.mcnnMate, gobjTenpo.mcnnMate)
        Assert.Equal(4, gint期首)
        Assert.Equal(0, gint締日)
        Assert.Equal(7, gintSyohnTenpoLock)
        Assert.Equal("テスト店Ａ", fncTenpo_Nm_Get(901))
        ' An unknown supplier code returns an empty name rather than raising an error.
        Assert.Equal("", fncSiire_Nm_Get(9999))
    End Sub

    <Fact>
    Public Sub 初期設定ファイルが無い時は開始できない()
        Dim obj As New clsCommDB.clsCommDB With {.mstrPATH = IO.Path.GetTempPath()}
        ' mstrPATH points at the temp folder, where no settings file is placed, so starting
        ' returns False.
        Assert.False(obj.pfc共通開始(Nothing))
    End Sub

    <Fact>
    Public Sub ＣＳＶ行はShift_JISで新規と追記に書き書けない時はFalse()
        Dim obj As New clsCommDB.clsCommDB With {.mstrCSV_Write_File_Name = IO.Path.GetTempFileName()}
        ' Append False overwrites the file, so only the second header line is left. Append True
        ' then adds the detail line, and all lines are read back as Shift_JIS.
        Assert.True(obj.pfcCSV_Write_Item("MT2361", False, "古い行"))
        Assert.True(obj.pfcCSV_Write_Item("MT2361", False, "見出し"))
        Assert.True(obj.pfcCSV_Write_Item("MT2361", True, "明細"))
        Assert.Equal({"見出し", "明細"}, IO.File.ReadAllLines(obj.mstrCSV_Write_File_Name, Text.Encoding.GetEncoding("Shift_JIS")))
        IO.File.Delete(obj.mstrCSV_Write_File_Name)
        ' A path inside a folder that doesn't exist makes the write return False instead of
        ' throwing.
        obj.mstrCSV_Write_File_Name = "/nonexistent_dir/x.csv"
        Assert.False(obj.pfcCSV_Write_Item("MT2361", True, "明細"))
    End Sub
End Class
