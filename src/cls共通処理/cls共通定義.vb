Namespace Global.cls共通処理
#Region " 画面定義構造体 "
    ''' <summary>
    ''' 項目定義(Xml名称の並び)。プリント範囲画面の各項目の表示位置・初期値・入力桁数
    ''' </summary>
    Public Structure udt項目Data
        ''' <summary>
        ''' Because this is a structure, copying an element into a local copies every field. Changes
        ''' to the copy do not reach the original array element.
        ''' </summary>
        Public mstrName As String
        Public mintFlag, mintKey, mintPosX, mintPosY, mintIndex, mintTabStop, mintHome, mintOrder, mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mstrInitFrom, mstrInitTo As String
        ''' <summary>
        ''' The initial range is held both as strings and as Long values. These are separate fields,
        ''' and nothing here keeps the two forms in step.
        ''' </summary>
        Public mlngInitFrom, mlngInitTo As Long
        Public mintNnsMaxByte, mintCopyFlag As Integer
        Public mstrMemo1, mstrMemo2 As String
    End Structure
    ''' <summary>
    ''' チェックボックス・ラジオボタン定義(グループ枠と8個のボタン)
    ''' </summary>
    Public Structure udtボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
        ''' <summary>
        ''' The eight buttons are numbered fields, not an array. Fields with the same number (flag,
        ''' X, Y, name, initial check) describe one button, so a ninth button would need one new
        ''' field in each group.
        ''' </summary>
        Public mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag, mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
        Public mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X, mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
        Public mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y, mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
        Public mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4, mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
        '初期チェック状態
        Public mblnchkNm1_Chk, mblnchkNm2_Chk, mblnchkNm3_Chk, mblnchkNm4_Chk, mblnchkNm5_Chk, mblnchkNm6_Chk, mblnchkNm7_Chk, mblnchkNm8_Chk As Boolean
    End Structure
    ''' <summary>
    ''' 帳票ヘッダー定義(見出し1〜30)
    ''' </summary>
    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' The thirty headings are separate fields with no index. Code must address each heading by
        ''' its own name, for example in a Select Case on the column number.
        ''' </summary>
        Public mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5, mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Public mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15, mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Public mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25, mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure
    ''' <summary>
    ''' 起動時引数
    ''' </summary>
    Public Structure udtCommandData
        ''' <summary>
        ''' mstrConnand holds the startup arguments as a single string.
        ''' </summary>
        Public mstrConnand As String
    End Structure
#End Region
End Namespace
