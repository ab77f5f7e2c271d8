Imports MT2361

''' <summary>
''' 集計(Fncデータ取得実行)・ＣＳＶ書出・帳票出力を、画面の入力からプログラムの処理どおりに通す
''' </summary>
<Collection("Program")>
Public Class 集計Tests
    Private mfix As ProgramFixture
    Public Sub New(ByVal fix As ProgramFixture)
        mfix = fix
    End Sub

    ''' <summary>
    ''' 画面に条件を入れて Fncデータ取得実行 を実行する
    ''' </summary>
    Private Function fnc集計(ByVal strDate As String, ByVal intRbn1 As Integer, ByVal intRbn2 As Integer, ByVal strItemFrom As String, ByVal strItemTo As String, Optional ByVal strSiire As String = "") As Boolean
        ' Fills the print range form like a user would: the date, then the two radio buttons found
        ' by field name rbn1_n and rbn2_n. The item range goes into the 分類 boxes when intRbn1 is
        ' 1, or the 大分類 boxes otherwise.
        With gFrmプリント範囲
            .txt日付From.Text = strDate
            CType(.GetType().GetField("rbn1_" & intRbn1).GetValue(gFrmプリント範囲), RadioButton).Checked = True
            CType(.GetType().GetField("rbn2_" & intRbn2).GetValue(gFrmプリント範囲), RadioButton).Checked = True
            If intRbn1 = 1 Then
                .txt分類From.Text = strItemFrom
                .txt分類To.Text = strItemTo
            Else
                .txt大分類From.Text = strItemFrom
                .txt大分類To.Text = strItemTo
            End If
            ' An empty supplier means the full range 0–999999, the same defaults F3 restores.
            ' Otherwise From and To are both set to that one code.
            .txt仕入先From.Text = IIf(strSiire = "", "0", strSiire)
            .txt仕入先To.Text = IIf(strSiire = "", "999999", strSiire)
        End With
        Return ProgramFixture.fncCall(mfix.frmMain, "Fncデータ取得実行")
    End Function
    Private Function fnc行(ByVal intTenpo As Integer, ByVal intBusyo As Integer, ByVal intSiire As Integer) As DataRow
        ' Find relies on gdtbMain's primary key being TENPO, BUSYO, SIIRE in that order, and
        ' returns Nothing when there is no matching row.
        Return gdtbMain.Rows.Find(New Object() {intTenpo, intBusyo, intSiire})
    End Function

    <Fact>
    Public Sub 月次分類別は部署と店舗合計と全店合計を分類列に集計する()
        mfix.subUI(Sub()
                       ' Month 203001, 分類 91–93. Row 901/901/9101 gets 1000 in 分類91 and 500 in 92,
                       ' for 1500. BUSYO 99999 rows are TENPO totals, and TENPO 99999 rows are
                       ' all-store totals. Supplier 9102 has 300 under TENPO 901 plus 50 under
                       ' 902, giving 350. There are 3 detail rows, 3 TENPO totals and 2 all-store
                       ' totals, 8 rows in all.
                       Assert.True(fnc集計("2030/01/15", 1, 3, "91", "93"))
                       Assert.Equal(8, gdtbMain.Rows.Count)
                       Assert.Equal(New Object() {901, 901, 9101}, {gdtbMain.Rows(0)("TENPO"), gdtbMain.Rows(0)("BUSYO"), gdtbMain.Rows(0)("SIIRE")})
                       Assert.Equal("テスト仕入Ａ", fnc行(901, 901, 9101)("NAME"))
                       Assert.Equal(New Decimal() {1000, 500, 0, 1500}, {fnc行(901, 901, 9101)("DKEI01"), fnc行(901, 901, 9101)("DKEI02"), fnc行(901, 901, 9101)("DKEI03"), fnc行(901, 901, 9101)("TOTAL")})
                       Assert.Equal(300D, fnc行(901, 99999, 9102)("DKEI03"))
                       Assert.Equal(350D, fnc行(99999, 99999, 9102)("TOTAL"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub 四半期大分類別は仕入先範囲と年度の四半期で集計する()
        mfix.subUI(Sub()
                       ' Quarter by 大分類 for supplier 9102 only. With the year starting in April,
                       ' 20300215 lies in the January–March quarter. Row 902/903/9102 gets 50
                       ' (9001) and 200 (9002), for 250, and the all-store total adds 300 from
                       ' 20300131 to reach 550. Supplier 9101 is filtered out entirely.
                       Assert.True(fnc集計("2030/02/15", 2, 4, "9001", "9002", "9102"))
                       Assert.Equal(New Decimal() {50, 200, 250}, {fnc行(902, 903, 9102)("DKEI01"), fnc行(902, 903, 9102)("DKEI02"), fnc行(902, 903, 9102)("TOTAL")})
                       Assert.Equal(550D, fnc行(99999, 99999, 9102)("TOTAL"))
                       Assert.Null(fnc行(901, 901, 9101))
                   End Sub)
    End Sub

    <Fact>
    Public Sub 自由選択の店舗だけを集計する()
        mfix.subUI(Sub()
                       ' The test uses flag value 10 for free store selection. The Finally puts it
                       ' back to 1 so later tests on the shared fixture see the normal setting.
                       gudt項目Data(1).mintFlag = 10
                       With gFrmプリント範囲.gFrm店舗選択
                           .mintTenpo_Max = 3
                           ' Only 901 and 903 are selected. The row under BUSYO 902 disappears,
                           ' and supplier 9102's all-store total drops from 350 to 50, leaving
                           ' only the sale under 903.
                           .mudtTENPO_SET = {New cls共通処理.udtTENPO_SET With {.intCd = 901, .blnTSEL = True}, New cls共通処理.udtTENPO_SET With {.intCd = 902}, New cls共通処理.udtTENPO_SET With {.intCd = 903, .blnTSEL = True}}
                       End With
                       Try
                           Assert.True(fnc集計("2030/01/15", 1, 3, "91", "93"))
                       Finally
                           gudt項目Data(1).mintFlag = 1
                       End Try
                       Assert.NotNull(fnc行(901, 901, 9101))
                       Assert.Null(fnc行(901, 902, 9102))
                       Assert.Equal(50D, fnc行(99999, 99999, 9102)("TOTAL"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ＣＳＶは見出しと分類列と合計を書く()
        Dim strFile As String = IO.Path.GetTempFileName()
        mfix.subUI(Sub()
                       Assert.True(fnc集計("2030/01/15", 1, 3, "91", "93"))
                       gobjCommDB.mstrCSV_Write_File_Name = strFile
                       Assert.True(ProgramFixture.fncCall(mfix.frmMain, "fncCSV_Write_Head"))
                       Assert.True(ProgramFixture.fncCall(mfix.frmMain, "fncCSV_Write_Item"))
                   End Sub)
        Dim strLine() As String = IO.File.ReadAllLines(strFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal("仕入先分類仕入一覧表(MT2361)", strLine(0))
        Assert.Equal("店舗,店舗名称,部署,部署名称,仕入,仕入先名称,分類９１,分類９２,分類９３,合計,", strLine(2))
        Assert.Equal("901,グループ１,901,テスト店Ａ,9101,テスト仕入Ａ,1000,500,0,1500,", strLine(3))
        Assert.Equal("99999,全店合計,99999,店舗合計,9102,テスト仕入Ｂ,50,0,300,350,", strLine(10))
        IO.File.Delete(strFile)
    End Sub

    <Fact>
    Public Sub 分類が50を超える範囲でもＣＳＶと帳票は50列まで出す()
        Dim strFile As String = IO.Path.GetTempFileName()
        mfix.subUI(Sub()
                       Dim dtb As DataTable = gFrmプリント範囲.gdtbBunri
                       Dim intCnt As Integer = dtb.Rows.Count
                       ' Adds 分類 94–141, so the range 91–141 covers 51 codes. The output stops at
                       ' 50 columns, with 分類140 as the last header, and 1000, 500 and 48 zeros as
                       ' the data values.
                       For intCd As Integer = 94 To 141
                           dtb.Rows.Add(intCd, "分類" & intCd)
                       Next
                       Try
                           Assert.True(fnc集計("2030/01/15", 1, 3, "91", "141"))
                           gobjCommDB.mstrCSV_Write_File_Name = strFile
                           Assert.True(ProgramFixture.fncCall(mfix.frmMain, "fncCSV_Write_Head"))
                           Assert.True(ProgramFixture.fncCall(mfix.frmMain, "fncCSV_Write_Item"))
                           Dim rpt As New RptMT2361_Out
                           ' Only needs to finish without throwing with 51 codes in range; nothing
                           ' about the report itself is asserted.
                           rpt.Run()
                       Finally
                           ' Removes the added rows by position, so the shared table goes back to
                           ' its earlier row count even if an assertion fails.
                           Do While dtb.Rows.Count > intCnt
                               dtb.Rows.RemoveAt(intCnt)
                           Loop
                       End Try
                   End Sub)
        Dim strLine() As String = IO.File.ReadAllLines(strFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.EndsWith(",分類140,合計,", strLine(2))
        Assert.Equal("901,グループ１,901,テスト店Ａ,9101,テスト仕入Ａ,1000,500," & String.Join(",", Enumerable.Repeat("0", 48)) & ",1500,", strLine(3))
        IO.File.Delete(strFile)
    End Sub

    <Fact>
    Public Sub 帳票は同じ頁をスプールとＰＤＦに出す()
        Dim strDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "mt2361_test_spool")
        Dim strPdf As String = IO.Path.Combine(strDir, "out.PDF")
        Environment.SetEnvironmentVariable("MT2361_SPOOL", strDir)
        mfix.subUI(Sub()
                       Assert.True(fnc集計("2030/01/15", 1, 3, "91", "93"))
                       Dim rpt As New RptMT2361_Out
                       rpt.Run()
                       ' Each bookmark joins the TENPO, BUSYO and SIIRE codes with their names.
                       Assert.Contains("(店舗：901)グループ１(部署：901)テスト店Ａ(仕入：9101)テスト仕入Ａ", rpt.Document.Bookmarks.Select(Function(kv) kv.Key))
                       gstrPrinterNm = "TESTPRN"
                       ' The same report goes through mFrmRptPrint twice: print type 2 first, then
                       ' type 3, with the PDF path taken from mstrCSV_Write_File_Name.
                       gintPrintType = 2
                       Using frm As New mFrmRptPrint
                           frm.ShowDialog()
                       End Using
                       gobjCommDB.mstrCSV_Write_File_Name = strPdf
                       gintPrintType = 3
                       Using frm As New mFrmRptPrint
                           frm.ShowDialog()
                       End Using
                       ' Expects one PNG in the printer-named subfolder for each page of the
                       ' report run above.
                       Assert.Equal(rpt.Document.Pages.Count, IO.Directory.GetFiles(IO.Path.Combine(strDir, "TESTPRN"), "*.png").Length)
                   End Sub)
        ' The first four bytes of a PDF file are the ASCII header "%PDF".
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(strPdf), 0, 4))
        IO.Directory.Delete(strDir, True)
    End Sub
End Class
