' Fills an ActiveReports report in unbound mode from the module-level table gdtbMain.
' DataInitialize registers every field, writes the per-run header values and lays out the
' search-condition block and column header. FetchData then hands the engine one gdtbMain row per
' call until its row cursor passes the end. The row count of gdtbSub decides how many of the fifty
' DKEI columns appear, which of the five TOTAL slots is used and how tall the sections are. Search
' conditions are read from gFrmプリント範囲, gathered into a small table, sorted by POSY and written
' into up to ten label groups, while Detail_Format bookmarks each detail row and alternates its
' shade using the shared counter i.
Imports System.Drawing.Printing
Imports System.Drawing
Imports MT2361.ModMT2361_Main

Public Class RptMT2361_Out

    ''' <summary>
    ''' Counts formatted detail rows for the alternating background. DataInitialize resets it to 0
    ''' and each Detail_Format call advances it by one.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Index of the next gdtbMain row that FetchData will hand out. It only moves forward, so one
    ''' instance of the report walks the data exactly once.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Captured when the report object is constructed, so gdtbMain must already hold all its rows
    ''' before the report is created. Rows added afterwards are never fetched.
    ''' </summary>
    Private mintDitailMax As Integer = gdtbMain.Rows.Count
    ''' <summary>
    ''' Row currently being copied into the fields by FetchData.
    ''' </summary>
    Dim Row As DataRow
    ''' <summary>
    ''' Integer copies of the TENPO and BUSYO columns of the current row, reused for KEY and for the
    ''' code and name fields.
    ''' </summary>
    Dim intTENPO As Integer
    Dim intBUSYO As Integer
    ''' <summary>
    ''' Field name built in the FetchData loop, running from DKEI01 to DKEI50.
    ''' </summary>
    Dim strDkei As String
    ''' <summary>
    ''' Each method below declares its own local intI, which hides this field inside that method.
    ''' </summary>
    Dim intI As Integer

    ''' <summary>
    ''' Runs once before any data is fetched, so page-number layout, header captions, column
    ''' visibility and section heights are all settled here. FetchData assigns fields by name, so
    ''' every field it touches has to be added in this method first.
    ''' </summary>
    Private Sub RptMT2361_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        ' With gintIniTotalPage equal to 1, Label6 is moved to the left position 9.66 and
        ' txtTotalPage summarises over the whole report. The per-page number and its label are
        ' hidden.
        If gintIniTotalPage = 1 Then
            Label6.Left = 9.66
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        ' Called before the fields are added, so the condition labels, captions and section
        ' heights are fixed before the first row arrives.
        Call sub検索条件設定処理()

        '特に大項目が追加される様なことがない限りはafterでOK
        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("TITLE")

        Fields.Add("TENPO_CD")
        Fields.Add("TENPO_NM")

        Fields.Add("BUSYO_CD")
        Fields.Add("BUSYO_NM")
        Fields.Add("KEY")

        Fields.Add("ITEM")
        Fields.Add("NAME")

        ' Fifty value fields whose names match the DKEI columns of gdtbMain that FetchData copies
        ' one by one. Only the first gdtbSub.Rows.Count of them are made visible.
        Fields.Add("DKEI01")
        Fields.Add("DKEI02")
        Fields.Add("DKEI03")
        Fields.Add("DKEI04")
        Fields.Add("DKEI05")
        Fields.Add("DKEI06")
        Fields.Add("DKEI07")
        Fields.Add("DKEI08")
        Fields.Add("DKEI09")
        Fields.Add("DKEI10")
        Fields.Add("DKEI11")
        Fields.Add("DKEI12")
        Fields.Add("DKEI13")
        Fields.Add("DKEI14")
        Fields.Add("DKEI15")
        Fields.Add("DKEI16")
        Fields.Add("DKEI17")
        Fields.Add("DKEI18")
        Fields.Add("DKEI19")
        Fields.Add("DKEI20")
        Fields.Add("DKEI21")
        Fields.Add("DKEI22")
        Fields.Add("DKEI23")
        Fields.Add("DKEI24")
        Fields.Add("DKEI25")
        Fields.Add("DKEI26")
        Fields.Add("DKEI27")
        Fields.Add("DKEI28")
        Fields.Add("DKEI29")
        Fields.Add("DKEI30")
        Fields.Add("DKEI31")
        Fields.Add("DKEI32")
        Fields.Add("DKEI33")
        Fields.Add("DKEI34")
        Fields.Add("DKEI35")
        Fields.Add("DKEI36")
        Fields.Add("DKEI37")
        Fields.Add("DKEI38")
        Fields.Add("DKEI39")
        Fields.Add("DKEI40")
        Fields.Add("DKEI41")
        Fields.Add("DKEI42")
        Fields.Add("DKEI43")
        Fields.Add("DKEI44")
        Fields.Add("DKEI45")
        Fields.Add("DKEI46")
        Fields.Add("DKEI47")
        Fields.Add("DKEI48")
        Fields.Add("DKEI49")
        Fields.Add("DKEI50")
        ' Five total fields that FetchData fills with the same value. Only one of them is shown,
        ' chosen by the band of column counts in sub検索条件設定処理.
        Fields.Add("TOTAL01")
        Fields.Add("TOTAL02")
        Fields.Add("TOTAL03")
        Fields.Add("TOTAL04")
        Fields.Add("TOTAL05")

        ' Restarts the row counter so the first detail row is drawn white.
        i = 0
        ' These fields are set once here and never touched in FetchData, so every row carries the
        ' same program ID, version, sequence, print time and title.
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' The format "#######0" prints the number with no grouping and at least one digit.
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Now is read only once here, so the same print stamp appears on every page. The literal
        ' text around the date codes is copied unchanged.
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        Fields("TITLE").Value = gFrmプリント範囲.CntHP.mcntHP_NAME(0)
        ' Shown by default. FetchData later toggles only lblTenpoCD and lblBUSYOCD, per row.
        lblTENPO.Visible = True
        lblTenpoCD.Visible = True
        lblTENPONM.Visible = True
        lblBUSYO.Visible = True
        lblBUSYOCD.Visible = True
        lblBUSYONM.Visible = True

    End Sub

    ''' <summary>
    ''' Unbound data feed. Each call copies one gdtbMain row into the fields and sets EOF to False.
    ''' Once mintI reaches mintDitailMax, the call sets EOF to True and returns. With an empty
    ''' gdtbMain the first call ends the data, so no detail row is printed.
    ''' </summary>
    Private Sub RptMT2361_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        Dim intI As Integer = 0
        ' mintI > mintDitailMax - 1 is the same test as mintI >= row count. For example, with 3
        ' rows the calls made with mintI 0, 1 and 2 return data and the fourth call ends the
        ' report.
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        Else
            Row = gdtbMain.Rows(mintI)
        End If

        ' Assigning the column values to Integer converts them. A DBNull or non-numeric value
        ' raises an exception at this point.
        intTENPO = Row("TENPO")
        intBUSYO = Row("BUSYO")

        ' Joins both codes into one number: TENPO 3 and BUSYO 12 give 3 * 10000 + 12 = 30012. The
        ' largest inputs, 99999 and 99999, give 1,000,089,999, which still fits in Integer.
        Fields("KEY").Value = intTENPO * 10000 + intBUSYO

        '025　合計・小計の場合は呼名をセットする
        If intBUSYO = 99999 Then
            ' A BUSYO of 99999 marks a total row. Its code label is hidden, the code is stored
            ' unformatted and the fixed name 店舗合計 is used instead of a looked-up name.
            lblBUSYOCD.Visible = False
            Fields("BUSYO_CD").Value = intBUSYO
            Fields("BUSYO_NM").Value = "店舗合計"
        Else
            ' Visibility is reset on every ordinary row because the same control serves all detail
            ' rows. Without this, the rows after a total row would keep the code label hidden.
            lblBUSYOCD.Visible = True
            Fields("BUSYO_CD").Value = Format(intBUSYO, "#0")
            Fields("BUSYO_NM").Value = fncTenpo_Nm_Get(intBUSYO)
        End If


        ' A TENPO of 99999 is handled the same way, hiding lblTenpoCD and using the fixed name
        ' 全店合計.
        If intTENPO = 99999 Then
            lblTenpoCD.Visible = False
            Fields("TENPO_CD").Value = intTENPO
            Fields("TENPO_NM").Value = ("全店合計")
        Else
            ' Same reason as for the other code label: it is restored on every ordinary row.
            lblTenpoCD.Visible = True
            Fields("TENPO_CD").Value = Format(intTENPO, "#0")
            Fields("TENPO_NM").Value = fncColor_Nm_Get(intTENPO)
        End If


        ' SIIRE is passed through CDec and "#0", so a fractional value is rounded to a whole
        ' number; for example, 120.6 becomes "121".
        Fields("ITEM").Value = Format(CDec(Row("SIIRE")), "#0")
        ' CStr of a DBNull NAME raises an exception, so NAME must hold a value on every row.
        Fields("NAME").Value = CStr(Row("NAME"))

        ' Copies DKEI01 to DKEI50 by name, so all fifty columns must exist in gdtbMain even when
        ' their report columns are hidden. The format "#,##0" adds grouping; for example, 1234567
        ' prints as "1,234,567" under comma grouping.
        For intI = 1 To 50
            strDkei = "DKEI" & Format(intI, "00")
            Fields(strDkei).Value = Format(CDec(Row(strDkei)), "#,##0")
        Next

        ' The same TOTAL column fills all five slots, so whichever slot sub検索条件設定処理 left visible
        ' shows it.
        Fields("TOTAL01").Value = Format(CDec(Row("TOTAL")), "#,##0")
        Fields("TOTAL02").Value = Format(CDec(Row("TOTAL")), "#,##0")
        Fields("TOTAL03").Value = Format(CDec(Row("TOTAL")), "#,##0")
        Fields("TOTAL04").Value = Format(CDec(Row("TOTAL")), "#,##0")
        Fields("TOTAL05").Value = Format(CDec(Row("TOTAL")), "#,##0")

        ' The cursor advances only after a row has been filled, so the next call reads the
        ' following row.
        mintI = mintI + 1
        eArgs.EOF = False

    End Sub

    ''' <summary>
    ''' Runs each time a detail row is formatted. It adds a bookmark made from the header names of
    ''' entry 2 and the current texts of the code and name labels, then alternates the background
    ''' shade.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim intIndex As Integer = 0
        ' Entry 2 is the same header entry that sub検索条件設定処理 uses for the captions.
        intIndex = 2
        ' The bookmark follows the pattern
        ' (Nm1：lblTenpoCD)lblTENPONM(Nm3：lblBUSYOCD)lblBUSYONM(Nm5：lblITEM)lblName. The label
        ' texts are read as they stand when the row is formatted.
        Detail.AddBookmark("(" & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1 & "：" & lblTenpoCD.Text & ")" & lblTENPONM.Text & "(" & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & "：" & lblBUSYOCD.Text & ")" & lblBUSYONM.Text & "(" & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & "：" & lblITEM.Text & ")" & lblName.Text)


        ' Even counts (0, 2, 4 and so on) are white and odd counts are WhiteSmoke, so the first
        ' row after DataInitialize is white.
        If i Mod 2 = 0 Then
            Detail.BackColor = System.Drawing.Color.White

        Else
            Detail.BackColor = System.Drawing.Color.WhiteSmoke

        End If
        i = i + 1
    End Sub

    ''' <summary>
    ''' Builds the header in stages. It collects condition rows, sorts them by POSY and writes them
    ''' into lbl1 to lbl10. It then sets the radio-group captions and the column captions, and uses
    ''' the row count of gdtbSub to choose column visibility, the total slot and the section
    ''' heights.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        Dim dtbWork As DataTable
        Dim dtbTitle As New DataTable
        Dim intJ As Integer
        Dim intI As Integer
        Dim dtrSub As DataRow
        Dim strName As String
        ' Sort expression for the DataView: POSY in ascending order, which is the default
        ' direction.
        Dim strSort As String = " POSY "

        Call subdtbTilet_New_Set(dtbTitle)
        ' intJ starts at -1 and Sub検索条件格納 adds one for each row it stores. Afterwards it is the
        ' index of the last row, or -1 if no condition was stored.
        intJ = -1
        Call Sub検索条件格納(dtbTitle, intJ)

        ' A DataView sort does not reorder the table itself, and Sub検索条件設定 reads Rows by index.
        ' The rows are therefore copied in view order into a clone with the same columns. For
        ' example, rows with POSY 3, 1, 2 become rows 0, 1, 2 holding POSY 1, 2, 3.
        Dim dtvTitle As DataView = dtbTitle.DefaultView
        dtbWork = dtbTitle.Clone()
        dtvTitle.Sort = strSort
        Dim drvTitle As DataRowView
        For Each drvTitle In dtvTitle
            dtbWork.ImportRow(drvTitle.Row)
        Next
        dtbTitle.Clear()
        dtbTitle = dtbWork
        ' intJ is still valid after sorting because the row count does not change.
        Call Sub検索条件設定(dtbTitle, intJ)
        dtbTitle = Nothing

        ' For each of three radio groups whose mintFlag is 1, the label shows the group name, two
        ' spaces and the caption of the chosen option, numbered 1 to 8. Any other option number
        ' leaves the label text as designed. Entry 2 pairs with gintRbn2_Type and lbl11, entry 1
        ' with gintRbn1_Type and lbl12, and entry 3 with gintRbn3_Type and lbl13.
        With gudtラジオボックス項目Data(2)
            If .mintFlag = 1 Then
                lbl11.Visible = True
                Select Case gintRbn2_Type
                    Case 1
                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If
        End With

        With gudtラジオボックス項目Data(1)
            If .mintFlag = 1 Then
                lbl12.Visible = True
                Select Case gintRbn1_Type
                    Case 1
                        lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If
        End With

        With gudtラジオボックス項目Data(3)
            If .mintFlag = 1 Then
                lbl13.Visible = True
                Select Case gintRbn3_Type
                    Case 1
                        lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If
        End With

        ' Captions for the code, name, item and total headers come from entry 2 of
        ' gudt帳票ヘッダー項目Data.
        With gudt帳票ヘッダー項目Data(2)
            lblTENPO.Text = .mstrHeaderNm1
            lblBUSYO.Text = .mstrHeaderNm3
            lblH00.Text = .mstrHeaderNm5
            lblH000.Text = .mstrHeaderNm6

            ' All fifty captions are cleared first, so no caption keeps its designer text when
            ' gdtbSub has fewer rows.
            For intI = 1 To 50
                strName = "lblH" & Format(intI, "00")
                CType(GrpHKey.Controls(strName), DataDynamics.ActiveReports.Label).Text = ""
            Next

            ' Row n of gdtbSub names column n. Fncデータ取得実行 keeps gdtbSub within fifty rows,
            ' since only lblH01 to lblH50 exist.
            For intI = 1 To gdtbSub.Rows.Count
                dtrSub = gdtbSub.Rows(intI - 1)
                strName = "lblH" & Format(intI, "00")
                CType(GrpHKey.Controls(strName), DataDynamics.ActiveReports.Label).Text = CStr(dtrSub("NAME"))
            Next

            ' All five total captions get the same text, because only one of them ends up visible.
            lblHT01.Text = .mstrHeaderNm7
            lblHT02.Text = .mstrHeaderNm7
            lblHT03.Text = .mstrHeaderNm7
            lblHT04.Text = .mstrHeaderNm7
            lblHT05.Text = .mstrHeaderNm7
        End With

        ' Hides every column set (header label, detail label and footer text box), then shows the
        ' first gdtbSub.Rows.Count sets. For example, 12 rows leaves columns 01 to 12 visible and
        ' 13 to 50 hidden. Controls are found by name in GrpHKey, Detail and GrpFKey, so each name
        ' must exist there with the type in the cast.
        For intI = 1 To 50
            strName = "lblH" & Format(intI, "00")
            CType(GrpHKey.Controls(strName), DataDynamics.ActiveReports.Label).Visible = False
            strName = "lblDKEI" & Format(intI, "00")
            CType(Detail.Controls(strName), DataDynamics.ActiveReports.Label).Visible = False
            strName = "txtDKEI" & Format(intI, "00")
            CType(GrpFKey.Controls(strName), DataDynamics.ActiveReports.TextBox).Visible = False
        Next

        For intI = 1 To gdtbSub.Rows.Count
            strName = "lblH" & Format(intI, "00")
            CType(GrpHKey.Controls(strName), DataDynamics.ActiveReports.Label).Visible = True
            strName = "lblDKEI" & Format(intI, "00")
            CType(Detail.Controls(strName), DataDynamics.ActiveReports.Label).Visible = True
            strName = "txtDKEI" & Format(intI, "00")
            CType(GrpFKey.Controls(strName), DataDynamics.ActiveReports.TextBox).Visible = True
        Next

        ' Hides all five total columns. The Select below then shows at most one of them.
        For intI = 1 To 5
            strName = "lblHT" & Format(intI, "00")
            CType(GrpHKey.Controls(strName), DataDynamics.ActiveReports.Label).Visible = False
            strName = "lblTOTAL" & Format(intI, "00")
            CType(Detail.Controls(strName), DataDynamics.ActiveReports.Label).Visible = False
            strName = "txtTOTAL" & Format(intI, "00")
            CType(GrpFKey.Controls(strName), DataDynamics.ActiveReports.TextBox).Visible = False
        Next

        ' One band per ten columns picks the visible TOTAL slot and the section sizes. Each band
        ' lowers Line1 and raises the group-header height by 0.15, and adds 0.15 to the detail and
        ' footer heights. For example, 15 columns falls in 11 To 20, giving TOTAL02, Line1 at
        ' 0.95, a header of 1.05 and detail and footer heights of 0.35. With zero rows no case
        ' matches, so every total stays hidden and the heights keep their designer values.
        Select Case gdtbSub.Rows.Count
            Case 1 To 10
                lblHT01.Visible = True
                lblTOTAL01.Visible = True
                txtTOTAL01.Visible = True
                Line1.Y1 = 0.8
                Line1.Y2 = 0.8
                GrpHKey.Height = 0.9
                Detail.Height = 0.2
                GrpFKey.Height = 0.2
            Case 11 To 20
                lblHT02.Visible = True
                lblTOTAL02.Visible = True
                txtTOTAL02.Visible = True
                Line1.Y1 = 0.95
                Line1.Y2 = 0.95
                GrpHKey.Height = 1.05
                Detail.Height = 0.35
                GrpFKey.Height = 0.35
            Case 21 To 30
                lblHT03.Visible = True
                lblTOTAL03.Visible = True
                txtTOTAL03.Visible = True
                Line1.Y1 = 1.1
                Line1.Y2 = 1.1
                GrpHKey.Height = 1.2
                Detail.Height = 0.5
                GrpFKey.Height = 0.5
            Case 31 To 40
                lblHT04.Visible = True
                lblTOTAL04.Visible = True
                txtTOTAL04.Visible = True
                Line1.Y1 = 1.25
                Line1.Y2 = 1.25
                GrpHKey.Height = 1.35
                Detail.Height = 0.65
                GrpFKey.Height = 0.65
            Case 41 To 50
                lblHT05.Visible = True
                lblTOTAL05.Visible = True
                txtTOTAL05.Visible = True
                Line1.Y1 = 1.4
                Line1.Y2 = 1.4
                GrpHKey.Height = 1.5
                Detail.Height = 0.8
                GrpFKey.Height = 0.8
        End Select
    End Sub

    ''' <summary>
    ''' Adds the five columns of the condition table. The defaults matter: a row that never sets TO
    ''' or TOFLAG keeps "" and 0, and Sub検索条件設定 then leaves the range part hidden. The table must
    ''' not already hold these columns, because adding a repeated name raises
    ''' DuplicateNameException.
    ''' </summary>
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)
        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' Rows write this column as "TO". The DataRow lookup still finds it, because column names
        ' are matched without regard to case when there is no exact match.
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' Walks items 1 to 23 of gFrmプリント範囲.gudt項目Data and appends a row for each active item, in item
    ''' order. Ordering by POSY is left to the caller. intJ is raised by one for every row added, so
    ''' its final value rests on the start value the caller passes in.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim dtrTitle As DataRow
        Dim intI As Integer

        For intI = 1 To 23
            With gFrmプリント範囲.gudt項目Data(intI)
                Select Case intI
                    Case 1
                        ' Item 1 is added when its flag is 1 or whenever gintIni処理店舗 is not 99999.
                        ' Only when gintIni処理店舗 is 99999 are TO and TOFLAG written; otherwise
                        ' TOFLAG stays 0 and only FROM is shown.
                        If .mintFlag = 1 Or Not gintIni処理店舗 = 99999 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            ' Asterisks are removed from the item name before it becomes a
                            ' caption.
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt店舗From.Text
                            If gintIni処理店舗 = 99999 Then
                                dtrTitle("TO") = gFrmプリント範囲.txt店舗To.Text
                                dtrTitle("TOFLAG") = .mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        ' Flags 10 and 11 add a row with the fixed text 自由選択 and no range. Items
                        ' 1, 6, 7, 8 and 19 have this branch. For item 1 the first test can also
                        ' pass through gintIni処理店舗, so a flag of 10 or 11 can add two rows for
                        ' that item.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 2
                        ' Item 2 depends on whether lbl年月 is visible on the form, not on its flag.
                        If gFrmプリント範囲.lbl年月.Visible Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 3
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' Item 3 writes the range only while the form shows txt日付To. Otherwise
                            ' the row keeps the default TOFLAG of 0 and prints only its From text.
                            If gFrmプリント範囲.txt日付To.Visible Then
                                dtrTitle("TO") = gFrmプリント範囲.txt日付To.Text
                                dtrTitle("TOFLAG") = .mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 4
                        ' Items 4 to 23 share one pattern: a flag of 1 adds a row with the form's
                        ' From and To texts, and the range is printed only when the item's
                        ' mintToTxtFlag is 1.
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt大分類To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 5
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt分類To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 6
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt部門To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        ' Same 自由選択 row as for item 1, with TO empty and TOFLAG 0.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 7
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 8
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 9
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt商品To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 10
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt得意先To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 11
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt担当者To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 12
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 13
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt委託To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 14
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 15
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtレジTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 16
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt品番From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt品番to.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 17
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 18
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtrTitle("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 19
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt季節To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        ' Item 19 is the last item with a 自由選択 branch.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = "自由選択"
                            dtrTitle("TO") = ""
                            dtrTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 20
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 21
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 22
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    ' Item 23 is the last one read. Any later entries of gudt項目Data are ignored.
                    Case 23
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle("POSY") = .mintPosY
                            dtrTitle("NAME") = Replace(.mstrName, "*", "")
                            dtrTitle("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtrTitle("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtrTitle("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                End Select
            End With
        Next
    End Sub

    ''' <summary>
    ''' Copies rows 0 to intmax into the numbered label groups lbl1 to lbl10 in row order. With
    ''' intmax at -1 the loop body never runs, and every group keeps its design-time visibility.
    ''' Rows at index 10 or above are read but match no case, so at most ten conditions are shown.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim dtrTitle As DataRow
        Dim intI As Integer

        For intI = 0 To intmax
            dtrTitle = dtbTitle.Rows(intI)
            Select Case intI
                Case 0
                    ' A TOFLAG of 1 shows the separator label and the To text. Otherwise only the
                    ' name and From are shown, as for a 自由選択 row.
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        lbl1To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = CStr(dtrTitle("NAME"))
                    lbl1From.Text = CStr(dtrTitle("FROM"))
                Case 1
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = CStr(dtrTitle("NAME"))
                    lbl2From.Text = CStr(dtrTitle("FROM"))
                Case 2
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = CStr(dtrTitle("NAME"))
                    lbl3From.Text = CStr(dtrTitle("FROM"))
                Case 3
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = CStr(dtrTitle("NAME"))
                    lbl4From.Text = CStr(dtrTitle("FROM"))
                Case 4
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = CStr(dtrTitle("NAME"))
                    lbl5From.Text = CStr(dtrTitle("FROM"))
                Case 5
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = CStr(dtrTitle("NAME"))
                    lbl6From.Text = CStr(dtrTitle("FROM"))
                Case 6
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = CStr(dtrTitle("NAME"))
                    lbl7From.Text = CStr(dtrTitle("FROM"))
                Case 7
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = CStr(dtrTitle("NAME"))
                    lbl8From.Text = CStr(dtrTitle("FROM"))
                Case 8
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = CStr(dtrTitle("NAME"))
                    lbl9From.Text = CStr(dtrTitle("FROM"))
                ' Index 9 fills lbl10, the tenth and final label group.
                Case 9
                    If CInt(dtrTitle("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = CStr(dtrTitle("TO"))
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = CStr(dtrTitle("NAME"))
                    lbl10From.Text = CStr(dtrTitle("FROM"))
            End Select
        Next
    End Sub
End Class
