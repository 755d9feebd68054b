''' <summary>
''' Runs the program in a test's own process as Sub Main does (ModMT2116_Main.Main), lets the test
''' act on the range form once it is shown and answer the modal dialogs it opens.
''' </summary>
Public Module ProgramRunner

    Public ReadOnly AppPath As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
    Public ReadOnly DefFile As String = AppPath & "/INI/MT2116_時間帯曜日売上一覧表.xml"
    Public ReadOnly IniFile As String = AppPath & "/INI/初期設定.xml"
    Public ReadOnly Shift_JIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>Texts of the message boxes shown during the runs.</summary>
    Public Messages As New List(Of String)
    Private mAnswers As New Queue(Of Action(Of Form))
    Private mSeen As New List(Of Form)

    ''' <summary>The test database: tables emptied, company 1 with stores 101 and 102, bands 10 and 12.</summary>
    Public Sub ResetDb(Optional ByVal intHajime As Integer = 4, Optional ByVal intSime As Integer = 0)
        Exec("TRUNCATE urtzm, sname, tenpo, systm;" &
             "INSERT INTO systm VALUES (1, " & intHajime & ", " & intSime & ");" &
             "INSERT INTO tenpo VALUES (1, 101, '本店'), (1, 102, '駅前店');" &
             "INSERT INTO sname (kaisya, main, sub, nm) VALUES (1, 5, 10, '10時台'), (1, 5, 12, '12時台');")
    End Sub

    Public Sub Exec(ByVal strSQL As String)
        Using cnn As New Npgsql.NpgsqlConnection(ConnectionString), cmd As New Npgsql.NpgsqlCommand(strSQL, cnn)
            cnn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Sales row: date yyyymmdd, store, band, quantity, amount, department.</summary>
    Public Sub Sale(ByVal intDate As Integer, ByVal intTenpo As Integer, ByVal intZone As Integer, ByVal decKosu As Decimal, ByVal decUrkei As Decimal, Optional ByVal intBumon As Integer = 1)
        Exec(String.Format("INSERT INTO urtzm (urdate, tenpo, tzone, bumon, kosu, urkei) VALUES ({0}, {1}, {2}, {3}, {4}, {5})", intDate, intTenpo, intZone, intBumon, decKosu, decUrkei))
    End Sub

    Public ReadOnly Property ConnectionString As String
        Get
            Return "Host=127.0.0.1;Port=" & If(Environment.GetEnvironmentVariable("MT2116_PGPORT"), "54321") & ";Username=postgres;Database=mt2116_test"
        End Get
    End Property

    ''' <summary>Sets one value of the initial-settings file (as a user edits it).</summary>
    Public Sub SetIni(ByVal strName As String, ByVal strValue As String)
        Dim strText As String = IO.File.ReadAllText(IniFile, Shift_JIS)
        strText = Text.RegularExpressions.Regex.Replace(strText, "<" & strName & ">[^<]*</" & strName & ">|<" & strName & " />", "<" & strName & ">" & strValue & "</" & strName & ">")
        IO.File.WriteAllText(IniFile, strText, Shift_JIS)
    End Sub

    Public Function ReadIni(ByVal strName As String) As String
        Return Text.RegularExpressions.Regex.Match(IO.File.ReadAllText(IniFile, Shift_JIS), "<" & strName & ">([^<]*)<").Groups(1).Value
    End Function

    ''' <summary>The next modal dialog the program opens is handed to this answer.</summary>
    Public Sub Answer(ByVal act As Action(Of Form))
        mAnswers.Enqueue(act)
    End Sub

    ''' <summary>Answers a file dialog with this file.</summary>
    Public Function SaveAs(ByVal strFile As String) As Action(Of Form)
        Return Sub(frm)
                   Dim dlg As Object = Field(frm, "owner")
                   CType(Field(dlg, "fileNameComboBox"), ComboBox).Text = strFile
                   CType(Field(dlg, "openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    Public Function CancelDialog() As Action(Of Form)
        Return Sub(frm) CType(Field(Field(frm, "owner"), "cancelButton"), Button).PerformClick()
    End Function

    Private Function Field(ByVal obj As Object, ByVal strName As String) As Object
        Dim t As Type = obj.GetType
        Do
            Dim f As Reflection.FieldInfo = t.GetField(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If f IsNot Nothing Then Return f.GetValue(obj)
            t = t.BaseType
        Loop
    End Function

    ''' <summary>
    ''' A test's body runs in a process of its own (this assembly, started by mono with the test's
    ''' name in MT2116_TEST), so the program has its own start-up folder and command line (strArgs).
    ''' Returns True inside that process, where the body goes on; outside, it runs that process.
    ''' </summary>
    Public Function InProgram(ByVal objTest As Object, ByVal strArgs As String, <Runtime.CompilerServices.CallerMemberName> Optional ByVal strName As String = "") As Boolean
        strName = objTest.GetType.Name & "." & strName
        If Environment.GetEnvironmentVariable("MT2116_TEST") = strName Then Return True
        Dim psi As New ProcessStartInfo("mono", Chr(34) & Reflection.Assembly.GetExecutingAssembly.Location & Chr(34) & " " & strArgs) With {
            .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("MT2116_TEST") = strName
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim tskOut As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            Dim tskErr As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(120000) Then p.Kill() : p.WaitForExit()
            Assert.True(p.ExitCode = 0, tskOut.Result & tskErr.Result)
        End Using
        Return False
    End Function

    ''' <summary>The test process: runs the test named in MT2116_TEST.</summary>
    <STAThread>
    Public Function Main() As Integer
        Dim strName() As String = Environment.GetEnvironmentVariable("MT2116_TEST").Split("."c)
        Dim t As Type = Reflection.Assembly.GetExecutingAssembly.GetTypes.First(Function(x) x.Name = strName(0))
        Try
            t.GetMethod(strName(1)).Invoke(Activator.CreateInstance(t), Nothing)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(If(ex.InnerException, ex).ToString)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Runs the program as Sub Main does, then acts on the range form once it is shown. Message
    ''' boxes no answer was queued for are recorded in Messages and closed.
    ''' </summary>
    Public Sub Run(ByVal act As Action(Of Frmプリント範囲.mFrmプリント範囲))
        Dim objError As Exception = Nothing
        If ReadIni("Xmlオラクル") <> ConnectionString Then SetIni("Xmlオラクル", ConnectionString)
        Dim blnActed As Boolean = False
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                Try
                    For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                        If mSeen.Contains(frm) OrElse Not frm.Visible OrElse TypeOf frm Is mFrmMT2116 OrElse frm Is gFrmプリント範囲 Then Continue For
                        mSeen.Add(frm)
                        If frm.GetType.Name = "MessageBoxForm" Then
                            Messages.Add(CStr(Field(frm, "msgbox_text")))
                            If mAnswers.Count = 0 Then frm.Close() : Continue For
                        End If
                        If mAnswers.Count > 0 Then mAnswers.Dequeue()(frm)
                    Next
                    If Not blnActed AndAlso gFrmプリント範囲 IsNot Nothing AndAlso gFrmプリント範囲.Visible Then
                        blnActed = True
                        gFrmプリント範囲.BeginInvoke(New MethodInvoker(
                            Sub()
                                Try
                                    act(gFrmプリント範囲)
                                Catch ex As Exception
                                    objError = ex
                                    gFrmプリント範囲.Close()
                                End Try
                            End Sub))
                    End If
                Catch ex As Exception
                    objError = ex
                    If gFrmプリント範囲 IsNot Nothing Then gFrmプリント範囲.Close()
                End Try
            End Sub
        tmr.Start()
        gdtbMain = New DataTable : gdtbSname = New DataTable
        gdtbTenpoTotal = New DataTable : gdtbKyaku = New DataTable
        ModMT2116_Main.Main()
        tmr.Dispose()
        ' Mono leaves message boxes undisposed; their finalizer would reach the owner form after it is gone.
        For Each frm As Form In mSeen : frm.Dispose() : Next
        If objError IsNot Nothing Then Throw New Exception("the run failed", objError)
    End Sub

    ''' <summary>Presses a function key on the range form (F1–F12 = 1–12, Shift+F1–F12 = 13–24).</summary>
    Public Sub PressKey(ByVal frm As Form, ByVal intKey As Integer)
        Dim k As Keys = CType(Keys.F1 + (intKey - 1) Mod 12, Keys)
        If intKey > 12 Then k = k Or Keys.Shift
        frm.GetType.GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {New KeyEventArgs(k)})
    End Sub

End Module
