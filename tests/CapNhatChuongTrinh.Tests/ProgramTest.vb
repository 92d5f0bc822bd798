' Every test rewrites the one Config.ini beside the exe, so none runs beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: each rewrites Config.ini beside the exe, which Dispose puts back, together
''' with removing every folder and file the test made or had the program make.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected ReadOnly ConfigPath As String = Path.Combine(Application.StartupPath, "Config.ini")
    Private ReadOnly savedConfig As String = File.ReadAllText(ConfigPath)
    Private ReadOnly made As New List(Of String)

    Shared Sub New()
        ' The runner, done, makes a timer on the thread pool while Mono shuts down; were it Mono's first
        ' timer, its start would abort the run after the tests passed. So the first timer is made here.
        Threading.Tasks.Task.Delay(1).Wait()
    End Sub

    ''' <summary>A new temporary folder holding the named files (a name may lead through a subfolder).</summary>
    Protected Function NewFolder(ParamArray fileNames() As String) As String
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        made.Add(folder)
        Directory.CreateDirectory(folder)
        For Each name In fileNames
            Dim file = Path.Combine(folder, name)
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, Path.GetFileName(name))
        Next
        Return folder
    End Function

    ''' <summary>Where the program puts a file or folder of its own; removed after the test.</summary>
    Protected Function Installed(name As String) As String
        made.Add(Path.Combine(Application.StartupPath, name))
        Return made.Last()
    End Function

    Protected Sub WriteConfig(ParamArray lines() As String)
        File.WriteAllLines(ConfigPath, lines)
    End Sub

    ''' <summary>
    ''' Runs the program's own Main. A timer answers each dialog the program opens, in turn with the
    ''' given answers and then with OK, noting its message; otherwise it runs the step on the window
    ''' once and closes the window. The step holds no assertion: those follow once Main returns.
    ''' </summary>
    Protected Function RunMain(stepOnWindow As Action(Of frmCapNhatChuongTrinh), ParamArray answers() As DialogResult) As List(Of String)
        Dim messages As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim stepped = False
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    Dim window = Application.OpenForms.OfType(Of frmCapNhatChuongTrinh).FirstOrDefault()
                    Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot window AndAlso f.Visible AndAlso Not answered.Contains(f))
                    If dialog IsNot Nothing Then
                        answered.Add(dialog)
                        ' Mono's message box keeps its text in this field of its own.
                        Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If message Is Nothing Then
                            ' The folder browser: its OK takes the folder selected in it.
                            messages.Add(dialog.Text)
                            CType(dialog.AcceptButton, Button).PerformClick()
                        Else
                            messages.Add(CStr(message.GetValue(dialog)))
                            dialog.DialogResult = If(messages.Count <= answers.Length, answers(messages.Count - 1), DialogResult.OK)
                        End If
                    ElseIf window IsNot Nothing AndAlso Not stepped Then
                        stepped = True
                        ' Run outside the tick: a tick does not come again while one is running.
                        window.BeginInvoke(Sub()
                                               stepOnWindow(window)
                                               window.Close()
                                           End Sub)
                    End If
                End Sub
            timer.Start()
            frmCapNhatChuongTrinh.Main()
        End Using
        Return messages
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(ConfigPath, savedConfig)
        For Each item In made
            If Directory.Exists(item) Then Directory.Delete(item, True)
            If File.Exists(item) Then File.Delete(item)
        Next
    End Sub
End Class
