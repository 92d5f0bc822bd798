' Every test rewrites the one Config.ini beside the exe, so none runs beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Dispose puts back the Config.ini beside the exe and removes what the test made.</summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected ReadOnly ConfigPath As String = Path.Combine(Application.StartupPath, "Config.ini")
    Private ReadOnly savedConfig As String = File.ReadAllText(ConfigPath)
    Private ReadOnly made As New List(Of String)

    Shared Sub New()
        ' xunit's runner makes a timer while Mono shuts down after the run; were it the first timer of
        ' the process, Mono would abort with the tests passed. So the first timer is made here.
        Threading.Tasks.Task.Delay(1).Wait()
    End Sub

    ''' <summary>A new temporary folder; each named file (maybe in a subfolder) holds its own name.</summary>
    Protected Function NewFolder(ParamArray names() As String) As String
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        made.Add(folder)
        Directory.CreateDirectory(folder)
        For Each name In names
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(folder, name)))
            File.WriteAllText(Path.Combine(folder, name), Path.GetFileName(name))
        Next
        Return folder
    End Function

    ''' <summary>A file or folder beside the exe, removed after the test.</summary>
    Protected Function Installed(name As String) As String
        made.Add(Path.Combine(Application.StartupPath, name))
        Return made.Last()
    End Function

    Protected Sub WriteConfig(ParamArray lines() As String)
        File.WriteAllLines(ConfigPath, lines)
    End Sub

    ''' <summary>
    ''' Runs the program's Main. A timer notes and answers each dialog, with the given answers and then OK,
    ''' and else has the window take the step once and close. Assertions come after Main returns.
    ''' </summary>
    Protected Function RunMain(stepOnWindow As Action(Of frmCapNhatChuongTrinh), ParamArray answers() As DialogResult) As List(Of String)
        Dim messages As New List(Of String), answered As New HashSet(Of Form), stepped = False
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    Dim window = Application.OpenForms.OfType(Of frmCapNhatChuongTrinh).FirstOrDefault()
                    Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot window AndAlso f.Visible AndAlso Not answered.Contains(f))
                    If dialog IsNot Nothing Then
                        answered.Add(dialog)
                        ' Mono's message box keeps its text in a field of its own; the folder browser has none.
                        Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If text Is Nothing Then
                            messages.Add(dialog.Text)
                            CType(dialog.AcceptButton, Button).PerformClick()
                        Else
                            messages.Add(CStr(text.GetValue(dialog)))
                            dialog.DialogResult = If(messages.Count <= answers.Length, answers(messages.Count - 1), DialogResult.OK)
                        End If
                    ElseIf window IsNot Nothing AndAlso Not stepped Then
                        stepped = True
                        ' Outside the tick, since no tick comes while one runs.
                        window.BeginInvoke(
                            Sub()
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
