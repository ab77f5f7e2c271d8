Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports MT2361

''' <summary>
''' テスト共通: テスト用マスタ・仕入データを入れ、プログラムの Load と Shown を専用の UI スレッドで一度だけ実行する。
''' Shown が出すプリント範囲画面は表示直後に隠し、各テストはその画面を操作する。
''' 起動パス(テストホストのフォルダ)に INI フォルダを用意し、終了時に消す
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    ''' <summary>
    ''' Built on the fixture's UI thread by subStart. Tests pass it to fncCall so the private
    ''' handlers run on this one instance.
    ''' </summary>
    Public frmMain As mFrmMT2361
    ''' <summary>
    ''' Shown の最後の Close で終了処理(FormClosed)が走らないようにした起動フォーム
    ''' </summary>
    Private Class mFrmテスト
        Inherits mFrmMT2361
        ''' <summary>
        ''' The empty override never calls the base method, so the FormClosed event is never raised
        ''' for this form.
        ''' </summary>
        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        End Sub
    End Class
    ''' <summary>
    ''' Hidden control whose handle subUI uses to Invoke onto the UI thread. It must have a handle
    ''' before any subUI call, which is why the constructor waits on evt.
    ''' </summary>
    Private mctlUI As Control
    Private mstrINI As String
    ''' <summary>
    ''' Every code here falls inside a range that CLEAN_SQL deletes, and every sitzm date is in
    ''' 2030, so the cleanup removes exactly this seed data.
    ''' </summary>
    Public Const TEST_SQL As String =
        "INSERT INTO tenpom VALUES (1,901,'テスト店Ａ'),(1,902,'テスト店Ｂ'),(1,903,'テスト店Ｃ');" &
        "INSERT INTO siirem VALUES (1,9101,'テスト仕入Ａ'),(1,9102,'テスト仕入Ｂ');" &
        "INSERT INTO bunrim VALUES (1,91,'分類９１'),(1,92,'分類９２'),(1,93,'分類９３');" &
        "INSERT INTO dbnrim VALUES (1,9001,'大分類Ａ'),(1,9002,'大分類Ｂ');" &
        "INSERT INTO tantom VALUES (1,90001,'テスト担当');" &
        "INSERT INTO snamem (kaisya,main,sub,nm,value1) VALUES (1,51,901,'グループ１',0),(1,51,902,'グループ２',0),(1,999,40,'',7);" &
        "INSERT INTO sitzm (sdate,tengyo,tenpo,dbnri,bunri,siire,dkei) VALUES " &
        "(20300105,901,901,9001,91,9101,1000),(20300120,901,901,9001,92,9101,500),(20300131,901,902,9002,93,9102,300)," &
        "(20300210,902,903,9001,91,9101,700),(20300215,902,903,9002,93,9102,200),(20300110,902,903,9001,91,9102,50);"
    ''' <summary>
    ''' Runs before the seed inserts, so rows left by an interrupted run don't collide with them,
    ''' and runs again in Dispose.
    ''' </summary>
    Public Const CLEAN_SQL As String =
        "DELETE FROM tenpom WHERE cd BETWEEN 901 AND 903; DELETE FROM siirem WHERE cd IN (9101,9102);" &
        "DELETE FROM bunrim WHERE cd BETWEEN 91 AND 93; DELETE FROM dbnrim WHERE cd IN (9001,9002); DELETE FROM tantom WHERE cd = 90001;" &
        "DELETE FROM snamem WHERE (main = 51 AND sub IN (901,902)) OR (main = 999 AND sub = 40);" &
        "DELETE FROM sitzm WHERE sdate BETWEEN 20300101 AND 20301231;"

    Public Sub New()
        Dim evt As New Threading.ManualResetEvent(False)
        Dim thd As New Threading.Thread(
            Sub()
                mctlUI = New Control
                mctlUI.CreateControl()
                evt.Set()
                ' A message loop with no main form keeps this thread servicing Invoke calls for
                ' the fixture's whole lifetime.
                Application.Run()
            End Sub)
        ' WinForms forms and dialogs need a single-threaded apartment. IsBackground lets the test
        ' host exit without ending this loop.
        thd.SetApartmentState(Threading.ApartmentState.STA)
        thd.IsBackground = True
        thd.Start()
        evt.WaitOne()
        subSQL(CLEAN_SQL & TEST_SQL)
        mstrINI = IO.Path.Combine(Application.StartupPath, "INI")
        IO.Directory.CreateDirectory(mstrINI)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml"), IO.Path.Combine(mstrINI, "初期設定.xml"), True)
        ' Load and Shown run only once, so every test in the "Program" collection sees the state
        ' they left, including changes made by earlier tests.
        subUI(AddressOf subStart)
    End Sub
    Private Sub subStart()
        frmMain = New mFrmテスト
        ' The handlers are not public, so they are reached through reflection on mFrmMT2361 rather
        ' than on the subclass.
        fncCall(frmMain, "mFrmMT2361_Load", frmMain, EventArgs.Empty)
        ' Every 50 ms the timer checks the print range form. Once it is visible, the timer stops
        ' and sets DialogResult to Cancel, which ends a modal display by hiding the form. The form
        ' object stays behind for the tests to drive.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 If gFrmプリント範囲.Visible Then
                                     tmr.Stop()
                                     gFrmプリント範囲.DialogResult = DialogResult.Cancel
                                 End If
                             End Sub
        tmr.Start()
        fncCall(frmMain, "FrmMT2361_Shown", frmMain, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' UI スレッドで実行し、例外はそのまま呼出元に返す
    ''' </summary>
    Public Sub subUI(ByVal act As Action)
        Dim exErr As ExceptionDispatchInfo = Nothing
        mctlUI.Invoke(Sub()
                          Try
                              act()
                          Catch ex As Exception
                              ' Errors from fncCall arrive wrapped in TargetInvocationException.
                              ' Capturing the inner exception rethrows the real error with its
                              ' original stack.
                              exErr = ExceptionDispatchInfo.Capture(If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex))
                          End Try
                      End Sub)
        ' Invoke is synchronous, so exErr is already set here and the exception surfaces on the
        ' test's own thread.
        If exErr IsNot Nothing Then exErr.Throw()
    End Sub
    Public Shared Function fncCall(ByVal obj As Object, ByVal strName As String, ByVal ParamArray objArg() As Object) As Object
        ' Finds instance methods declared on mFrmMT2361, public or not. The result comes back as
        ' Object and the caller converts it.
        Return GetType(mFrmMT2361).GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, objArg)
    End Function
    Public Shared Sub subSQL(ByVal strSQL As String)
        Using cnn As New Npgsql.NpgsqlConnection("Host=localhost;Database=mt2361;Username=mt2361;Password=mt2361")
            cnn.Open()
            Using cmd As New Npgsql.NpgsqlCommand(strSQL, cnn)
                ' The whole batch runs as one command, so several semicolon-separated statements
                ' go in a single call.
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Runs once, after every test in the collection. The UI thread is a background thread and ends
    ''' with the process.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        subSQL(CLEAN_SQL)
        IO.Directory.Delete(mstrINI, True)
    End Sub
End Class

''' <summary>
''' Test classes marked Collection("Program") share one ProgramFixture, and xUnit runs them one
''' after another rather than in parallel.
''' </summary>
<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
