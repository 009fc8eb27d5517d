Imports System.Reflection
Imports System.Threading
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program reads its INI folder beside the running executable (Application.StartupPath),
''' which under the test host is the host's folder: the init settings are put there for the run.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable
    Private ReadOnly mblnCreated As Boolean = Not Directory.Exists(IniDir)

    Public Sub New()
        Directory.CreateDirectory(IniDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mblnCreated Then Directory.Delete(IniDir, True)
    End Sub
End Class

<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

Public Module TestSupport
    Public ReadOnly OutDir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly IniDir As String = Path.Combine(Application.StartupPath, "INI")
    Public ReadOnly IniFile As String = Path.Combine(IniDir, "初期設定.xml")
    Public ReadOnly DefinitionFile As String = Path.Combine(IniDir, "MT2701_部門年間実績表.xml")
    Public ReadOnly ShiftJis As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>Shipped init settings, no screen definition, fresh globals, schema + sample rows + sql.</summary>
    Public Sub ResetAll(Optional ByVal sql As String = "")
        File.Copy(Path.Combine(OutDir, "INI", "初期設定.xml"), IniFile, True)
        If File.Exists(DefinitionFile) Then File.Delete(DefinitionFile)
        ResetGlobals()
        Dim cd As New cls共通処理 With {.mstrPATH = Application.StartupPath}
        Assert.True(cd.pfc共通開始())
        Assert.True(cd.pfcDBOpen())
        Using cmd As New NpgsqlCommand(File.ReadAllText(Path.Combine(OutDir, "data", "MT2701.sql")) &
                                       File.ReadAllText(Path.Combine(OutDir, "data", "sample.sql")) & sql, cd.mcnnMate)
            cmd.ExecuteNonQuery()
        End Using
        cd.mcnnMate.Close()
    End Sub

    ''' <summary>The objects the module makes at start (FormClosed sets them to Nothing).</summary>
    Public Sub ResetGlobals()
        gobjCommDB = New cls共通処理 : gobjTenpo = New clsTENPO : gobjBumon = New clsBUMON : gobjTanto = New clsTANTO
        gobjSystm = New clsSYSTM : gobjSyohn = New clsSYOHN : gobjEigyo = New clsEIGYO : gobjSname = New clsSNAME
        gobj日付管理 = New cls日付管理 : gFrmMs_Get = New FrmMs_Get : gFrm集計明細 = New Frm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        mcnnMate = New NpgsqlConnection
        gdtbMain = New DataTable : gdtbTenpoTotal = New DataTable : gdtbBumon_Sub = New DataTable
        ReDim gudt項目Data(23) : ReDim gudtCommandData(5) : ReDim gudtチェックボックス項目Data(2)
        ReDim gudtラジオボックス項目Data(3) : ReDim gudt帳票ヘッダー項目Data(4) : ReDim gMonth(12)
        gintRbn1_Type = 0 : gintRbn2_Type = 0 : gintRbn3_Type = 0
    End Sub

    ''' <summary>Writes the default screen definition with the given settings replaced (name → value).</summary>
    Public Sub WriteDefinition(ByVal ParamArray changes() As String)
        ResetGlobals()
        RunProgram(Sub(frm, scr) Exit Sub)
        Dim xml = File.ReadAllText(DefinitionFile, ShiftJis)
        For i = 0 To changes.Length - 1 Step 2
            xml = Text.RegularExpressions.Regex.Replace(xml, "<" & changes(i) & ">[^<]*</" & changes(i) & ">", "<" & changes(i) & ">" & changes(i + 1) & "</" & changes(i) & ">")
        Next
        File.WriteAllText(DefinitionFile, xml, ShiftJis)
        ResetGlobals()
    End Sub

    ''' <summary>
    ''' Starts the program as Sub Main does; once the condition screen is shown, runs action and
    ''' closes the program with F1. An assertion that fails inside action fails the test.
    ''' </summary>
    Public Sub RunProgram(ByVal action As Action(Of mFrmMT2701, Frmプリント範囲.mFrmプリント範囲))
        Dim frm As New mFrmMT2701
        Dim scr = gFrmプリント範囲
        Dim err As Exception = Nothing
        AddHandler scr.Shown, Sub()
                                  Try
                                      action(frm, scr)
                                  Catch ex As Exception
                                      err = ex
                                  End Try
                                  If Not scr.IsDisposed Then scr.subKey_Go(1)
                              End Sub
        Application.Run(frm)
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>Calls a member of the program that is not public, as its own code does.</summary>
    Public Function CallPrivate(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Try
            Return obj.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Runs the data step of F5–F8 on the screen's conditions.</summary>
    Public Function FetchData(ByVal frm As mFrmMT2701) As Boolean
        Return CBool(CallPrivate(frm, "Fncデータ取得実行"))
    End Function

    Private ReadOnly mSeen As New HashSet(Of Form)

    ''' <summary>
    ''' Answers the next dialogs the framework opens (file dialog, message box, input box), one
    ''' answer each, as a user at the keyboard: "text|keys", e.g. "/tmp/a|Return" or "|Tab Return".
    ''' </summary>
    Public Sub Answer(ByVal ParamArray answers() As String)
        Dim th As New Thread(Sub()
                                 For Each a In answers
                                     Dim dlg As Form = Nothing
                                     Dim sw = Stopwatch.StartNew()
                                     Do While dlg Is Nothing AndAlso sw.ElapsedMilliseconds < 120000
                                         Thread.Sleep(200)
                                         Try
                                             dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(
                                                 Function(f) f.Visible AndAlso Not mSeen.Contains(f) AndAlso Not f.GetType().Assembly.GetName().Name.StartsWith("MT2701"))
                                         Catch ex As InvalidOperationException
                                         End Try
                                     Loop
                                     If dlg Is Nothing Then Exit Sub
                                     mSeen.Add(dlg)
                                     Thread.Sleep(700)
                                     Dim parts = a.Split("|"c)
                                     If parts(0) <> "" Then Process.Start("xdotool", "type --delay 20 " & Chr(34) & parts(0) & Chr(34)).WaitForExit()
                                     If parts(1) <> "" Then Process.Start("xdotool", "key --delay 300 " & parts(1)).WaitForExit()
                                 Next
                             End Sub) With {.IsBackground = True}
        th.Start()
    End Sub

    ''' <summary>The X window of a form's frame: xdotool gives it the focus as a window manager does on a click.</summary>
    Public Function TopWindow(ByVal frm As Form) As Long
        Return Type.GetType("System.Windows.Forms.Hwnd, System.Windows.Forms").GetMethod("ObjectFromHandle").Invoke(Nothing, {frm.Handle}).WholeWindow.ToInt64()
    End Function

    Public Function Row(ByVal intTenpo As Integer, ByVal intBumon As Integer) As DataRow
        Return gdtbMain.Rows.Find(New Object() {intTenpo, intBumon})
    End Function

    Public Function NewFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "mt2701_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function
End Module
