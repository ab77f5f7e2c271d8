Imports MT2361

''' <summary>
''' 初期起動用設定(Shift+F5): OK で保存し担当者を即時反映、キャンセルは何も変えない
''' </summary>
<Collection("Program")>
Public Class 設定Tests
    Private mfix As ProgramFixture
    Public Sub New(ByVal fix As ProgramFixture)
        mfix = fix
    End Sub

    ''' <summary>
    ''' Looks up the settings form's private text boxes in mtxt設定 by property name, fills the person
    ''' and PDF-path boxes, and clicks the button whose property name is strButton. The form is
    ''' disposed after the click.
    ''' </summary>
    Private Sub sub設定(ByVal strButton As String, ByVal str担当者 As String, ByVal strPDF As String)
        Using frm As New FrmMT2361_設定
            frm.Show()
            ' The dictionary is keyed by PropertyInfo, so boxes are matched on prp.Name rather
            ' than looked up by a string key.
            Dim dic = CType(frm.GetType().GetField("mtxt設定", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), IDictionary)
            For Each prp As Reflection.PropertyInfo In dic.Keys
                If prp.Name = "Xml担当者" Then CType(dic(prp), TextBox).Text = str担当者
                If prp.Name = "XmlPDF_PATH" Then CType(dic(prp), TextBox).Text = strPDF
            Next
            CType(frm.GetType().GetProperty(strButton, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), Button).PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub OKは保存して担当者を反映しキャンセルは変えない()
        Dim strFile As String = IO.Path.Combine(gobjCommDB.mstrPATH, "INI", "初期設定.xml")
        mfix.subUI(Sub()
                       ' Cancel first: the in-memory person stays 1 and the typed PDF path never
                       ' reaches the file.
                       sub設定("btnCancel", "00077", "/tmp/cancel")
                       Assert.Equal(1L, glngIni担当者)
                       Assert.DoesNotContain("/tmp/cancel", IO.File.ReadAllText(strFile))
                       ' OK updates the global value, the print range form's own copy and slot 8
                       ' of CntHP.mcntHP_NAME, and writes the new path into the XML file.
                       sub設定("btnOK", "90001", "/tmp/pdf_new")
                       Assert.Equal(90001L, glngIni担当者)
                       Assert.Equal(90001L, gFrmプリント範囲.glngIni担当者)
                       Assert.Equal("90001", gFrmプリント範囲.CntHP.mcntHP_NAME(8))
                       Assert.Contains("<XmlPDF_PATH>/tmp/pdf_new</XmlPDF_PATH>", IO.File.ReadAllText(strFile))
                   End Sub)
    End Sub
End Class
