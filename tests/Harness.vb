Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Microsoft.Win32
Imports Mono.Data.Sqlite

''' <summary>
''' What the tests share: a fresh zalvotia.dld next to ZalvoTia.exe, SQL on it, the program's
''' window, answers to its modal dialogs, and child runs of the parts that end the process.
''' </summary>
Public Class Harness
    Private Shared InChild As Boolean
    Public Shared ReadOnly DatabasePath As String = Path.Combine(Application.StartupPath, "zalvotia.dld")

    ''' <summary>The child program: runs the part named "Type.Method"; 2 tells that it returned.</summary>
    Public Shared Function Main(ByVal args() As String) As Integer
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        InChild = True
        Console.OutputEncoding = Encoding.UTF8
        Dim dot As Integer = args(0).LastIndexOf("."c)
        Try
            GetType(Harness).Assembly.GetType(args(0).Substring(0, dot)).GetMethod(args(0).Substring(dot + 1)).Invoke(Nothing, Nothing)
        Catch ex As Exception
            Fail(ex)
        End Try
        Return 2
    End Function

    ''' <summary>Ends a failing child at once, before Mono's exit finalizers can change its exit code.</summary>
    Private Shared Sub Fail(ByVal ex As Exception)
        Console.Error.WriteLine(ex)
        Process.GetCurrentProcess().Kill()
    End Sub

    ''' <summary>Runs a part in a child process with its own HOME; returns what it printed. A part that ends the process by End leaves exit code 0 (or 255, below); one that returns, 2; one that fails is killed.</summary>
    Public Shared Function RunChild(ByVal part As Action, ByVal home As String, ByVal ends As Boolean, Optional ByVal lang As String = "en_US.UTF-8") As String
        Dim info As New ProcessStartInfo("mono", """" & GetType(Harness).Assembly.Location & """ " & part.Method.DeclaringType.FullName & "." & part.Method.Name)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        info.StandardOutputEncoding = Encoding.UTF8
        info.WorkingDirectory = Application.StartupPath
        info.EnvironmentVariables("HOME") = home
        info.EnvironmentVariables("LANG") = lang
        Using child As Process = Process.Start(info)
            Dim errors = child.StandardError.ReadToEndAsync()
            Dim output = child.StandardOutput.ReadToEndAsync()
            If Not child.WaitForExit(60000) Then child.Kill()
            child.WaitForExit()
            ' After End, Mono finalizes the forms still open, and some of them fail there (exit 255).
            Assert.True(If(ends, child.ExitCode = 0 OrElse child.ExitCode = 255, child.ExitCode = 2), "exit " & child.ExitCode & ": " & output.Result & errors.Result)
            Return output.Result
        End Using
    End Function

    ''' <summary>A new HOME whose Mono registry has HKCU\Software\Microsoft, as Windows has.</summary>
    Public Shared Function NewHome() As String
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(home, ".mono/registry/CurrentUser/software/microsoft"))
        Return home
    End Function

    Public Shared Sub FreshDatabase()
        File.Delete(DatabasePath)
        Sql(File.ReadAllText(Path.Combine(Application.StartupPath, "zalvotia.sql")))
    End Sub

    ''' <summary>Runs SQL on zalvotia.dld with @p0, @p1... as the values; returns the first value.</summary>
    Public Shared Function Sql(ByVal statement As String, ByVal ParamArray values() As Object) As Object
        Using db As New SqliteConnection("Data Source=" & DatabasePath), cmd As New SqliteCommand(statement, db)
            db.Open()
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Starts the main window as the program does: its Load checks the licence and fills the tree.</summary>
    Public Shared Function OpenWindow() As frmTV
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        Registry.CurrentUser.CreateSubKey("Software\Microsoft").Close()
        Dim tv As New frmTV
        tv.Show()
        Return tv
    End Function

    ''' <summary>
    ''' Runs act and answers, in turn, each modal form that opens meanwhile; an answer may open the
    ''' next one, and a form left open with no answer fails. An answer that fails ends a child at once; in the test runner it closes its form
    ''' and its failure is thrown when act returns.
    ''' </summary>
    Public Shared Sub Answer(ByVal act As Action, ByVal ParamArray answers() As Action(Of Form))
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim busy As New List(Of Form)
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If top Is Nothing OrElse busy.Contains(top) Then Return
                Dim reply As Action(Of Form) = If(queue.Count > 0, queue.Dequeue(), Sub(f) Throw New Exception("No answer for " & f.Text))
                busy.Add(top)
                top.BeginInvoke(Sub()
                                    Try
                                        reply(top)
                                    Catch ex As Exception
                                        If InChild Then Fail(ex)
                                        failure = ex
                                        top.Close()
                                    End Try
                                    busy.Remove(top)
                                End Sub)
            End Sub
        timer.Start()
        act()
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception("A dialog's answer failed", failure)
        Assert.True(queue.Count = 0, queue.Count & " dialogs did not open")
    End Sub

    Public Shared Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
    End Function

    ''' <summary>Types a path into a file dialog and presses its Open or Save button, or Cancel when the path is Nothing.</summary>
    Public Shared Sub Choose(ByVal dialog As FileDialog, ByVal fileName As String)
        If fileName IsNot Nothing Then DialogField(Of ComboBox)(dialog, "fileNameComboBox").Text = fileName
        DialogField(Of Button)(dialog, If(fileName Is Nothing, "cancelButton", "openSaveButton")).PerformClick()
    End Sub

    Private Shared Function DialogField(Of T)(ByVal dialog As FileDialog, ByVal name As String) As T
        Return CType(GetType(FileDialog).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog), T)
    End Function
End Class
