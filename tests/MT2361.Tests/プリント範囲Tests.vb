Imports MT2361

''' <summary>
''' プリント範囲画面: 入力エラーは出力を止め(メッセージ17)、F3 で初期値に戻る
''' </summary>
<Collection("Program")>
Public Class プリント範囲Tests
    Private mfix As ProgramFixture
    Public Sub New(ByVal fix As ProgramFixture)
        mfix = fix
    End Sub

    Private Sub subKey(ByVal intKey As Integer)
        ' Calls the form's private key handler. The test passes 3 for the F3 reset.
        gFrmプリント範囲.GetType().GetMethod("subKey_Go", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(gFrmプリント範囲, {intKey})
    End Sub

    <Fact>
    Public Sub 数字でない入力と範囲逆転はメッセージ17で止めF3で初期値に戻る()
        mfix.subUI(Sub()
                       With gFrmプリント範囲
                           ' The assertion right after shows the error flag is set as soon as Text
                           ' changes, without focus leaving the box.
                           .txt仕入先From.Text = "ab"
                           Assert.True(.mblnERR_On)
                           Assert.False(ProgramFixture.fncCall(mfix.frmMain, "fnc実行条件チェック"))
                           Assert.Equal("入力条件に誤りがあります。", .CntFP.mcntFPstrMsg)
                           ' Both values are numeric, but From 500 is greater than To 100, so the
                           ' reversed range alone makes the check fail.
                           .txt仕入先From.Text = "500"
                           .txt仕入先To.Text = "100"
                           Assert.False(ProgramFixture.fncCall(mfix.frmMain, "fnc実行条件チェック"))
                           ' After F3 the supplier range is back to 0–999999 and the error flag is
                           ' cleared, so the same check now passes.
                           subKey(3)
                           Assert.False(.mblnERR_On)
                           Assert.Equal("0", .txt仕入先From.Text)
                           Assert.Equal("999999", .txt仕入先To.Text)
                           Assert.True(ProgramFixture.fncCall(mfix.frmMain, "fnc実行条件チェック"))
                       End With
                   End Sub)
    End Sub

    <Fact>
    Public Sub 分類別と大分類別で分類の行を入れ替える()
        mfix.subUI(Sub()
                       With gFrmプリント範囲
                           ' rbn1_2 turns on item 5 and turns off item 4 of gudt項目Data. rbn1_1
                           ' swaps them back.
                           .rbn1_2.Checked = True
                           Assert.Equal({1, 0}, {gudt項目Data(4).mintFlag, gudt項目Data(5).mintFlag})
                           .rbn1_1.Checked = True
                           Assert.Equal({0, 1}, {gudt項目Data(4).mintFlag, gudt項目Data(5).mintFlag})
                       End With
                   End Sub)
    End Sub
End Class
