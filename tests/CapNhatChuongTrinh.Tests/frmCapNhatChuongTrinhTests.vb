''' <summary>The program's jobs, each through its own Main.</summary>
Public Class frmCapNhatChuongTrinhTests
    Inherits ProgramTest

    ''' <summary>
    ''' Each test writes Config.ini and makes temporary folders, then has RunMain run the program
    ''' and pass the open window a step, most often CapNhat, which fills both server folder boxes
    ''' before clicking update. Assertions then check the dialog texts RunMain recorded, the files
    ''' copied beside the exe and what Config.ini holds afterwards. Anything beside the exe is named
    ''' through Installed, so Dispose deletes it and puts back the saved Config.ini.
    ''' </summary>
    Private Shared Sub CapNhat(window As frmCapNhatChuongTrinh, program As String, reports As String)
        window.txtThuMucChuongTrinhTrenMayChu.Text = program
        window.txtThuMucBaoCaoTrenMayChu.Text = reports
        window.btnCapNhat.PerformClick()
    End Sub

    <Fact>
    Public Sub Start_ShowsBothServerFoldersFromConfigIni()
        WriteConfig("[Config]", "Server=sv", "ThuMucChuongTrinhTrenMayChu=\\srv\app", "BaoCao=bc", "ThuMucBaocaoTrenMayChu=\\srv\rp")
        Dim shown As String() = Nothing
        ' The step runs once the window is up, so shown holds what the form loaded from
        ' Config.ini.
        RunMain(Sub(w) shown = {w.Text, w.txtThuMucChuongTrinhTrenMayChu.Text, w.txtThuMucBaoCaoTrenMayChu.Text})
        Assert.Equal({"Cập nhật chương trình mới từ máy chủ", "\\srv\app", "\\srv\rp"}, shown)
    End Sub

    <Fact>
    Public Sub ChonThuMuc_PutsTheFolderChosenInTheBrowserInItsBox()
        Dim program = NewFolder(), reports = NewFolder()
        Dim shown As String() = Nothing
        Dim dialogs = RunMain(
            Sub(w)
                w.folderChuongTrinh.SelectedPath = program
                w.btnChonThuMucChuongTrinh.PerformClick()
                w.folderBaoCao.SelectedPath = reports
                w.btnChonThuMucBaocao.PerformClick()
                shown = {w.txtThuMucChuongTrinhTrenMayChu.Text, w.txtThuMucBaoCaoTrenMayChu.Text}
            End Sub)
        ' Each click opens a folder browser, which RunMain's timer accepts, so two dialogs are
        ' recorded.
        Assert.Equal(2, dialogs.Count)
        Assert.Equal({program, reports}, shown)
    End Sub

    <Fact>
    Public Sub CapNhat_CopiesProgramAndReportsThenSavesBothPaths()
        ' Names with a slash land in subfolders, so the update must also copy TT60 and
        ' BaoCaoTaiChinh beside the exe.
        Dim program = NewFolder("capnhat-a.dll", "capnhat-b.exe", "TT60/capnhat-c.rpt", "BaoCaoTaiChinh/capnhat-d.rpt")
        Dim reports = NewFolder("r1.rpt", "r2.rpt")
        ' baoCao does not exist yet; the asserted copies in it show the update creates it.
        Dim baoCao = Path.Combine(NewFolder(), "BaoCao")
        WriteConfig("[Config]", "BaoCao=" & baoCao, "NamLamViec=2026")
        Dim progress As Integer() = Nothing
        Dim messages = RunMain(
            Sub(w)
                CapNhat(w, program, reports)
                progress = {w.prg.Value, w.prg.Maximum}
            End Sub)
        Assert.Equal({"Hoàn tất!!!"}, messages)
        Assert.All({Installed("capnhat-a.dll"), Installed("capnhat-b.exe"), Path.Combine(Installed("TT60"), "capnhat-c.rpt"),
                    Path.Combine(Installed("BaoCaoTaiChinh"), "capnhat-d.rpt"), Path.Combine(baoCao, "r1.rpt"), Path.Combine(baoCao, "r2.rpt")},
                   Sub(copy) Assert.Equal(Path.GetFileName(copy), File.ReadAllText(copy)))
        Assert.Equal({2, 2}, progress)
        ' Only lines holding the temp path are compared: BaoCao keeps its value, and both server
        ' folders are saved in this order.
        Assert.Equal({"BaoCao=" & baoCao, "ThuMucChuongTrinhTrenMayChu=" & program, "ThuMucBaocaoTrenMayChu=" & reports},
                     File.ReadAllLines(ConfigPath).Where(Function(line) line.Contains(Path.GetTempPath())))
    End Sub

    <Fact>
    Public Sub CapNhat_SkipsAnEmptyBoxAndAMissingSubfolder()
        Dim program = NewFolder("capnhat-a.dll", "BaoCaoTaiChinh/capnhat-d.rpt")
        Dim baoCao = Path.Combine(NewFolder(), "BaoCao")
        WriteConfig("[Config]", "BaoCao=" & baoCao)
        ' A folder typed with a separator at its end, too.
        Assert.Equal({"Hoàn tất!!!"}, RunMain(Sub(w) CapNhat(w, program & Path.DirectorySeparatorChar, "")))
        ' With an empty reports box nothing reaches baoCao, so it is never made; TT60, absent from
        ' the program folder, is not made either.
        Assert.True(File.Exists(Installed("capnhat-a.dll")))
        Assert.True(File.Exists(Path.Combine(Installed("BaoCaoTaiChinh"), "capnhat-d.rpt")))
        Assert.False(Directory.Exists(Installed("TT60")))
        Assert.False(Directory.Exists(baoCao))
    End Sub

    <Fact>
    Public Sub CapNhat_ShowsACopyErrorAndLeavesConfigIniAsItWas()
        Dim reports = NewFolder("r1.rpt")
        ' NewFolder("BaoCao") makes a file named BaoCao, so the reports target lies under a file
        ' and the copy fails.
        WriteConfig("[Config]", "BaoCao=" & Path.Combine(NewFolder("BaoCao"), "BaoCao"), "ThuMucBaocaoTrenMayChu=\\srv\old")
        Dim before = File.ReadAllText(ConfigPath)
        Dim messages = RunMain(Sub(w) CapNhat(w, "", reports))
        Assert.NotEqual("Hoàn tất!!!", Assert.Single(messages))
        ' A failed copy leaves \\srv\old in place, so nothing is saved.
        Assert.Equal(before, File.ReadAllText(ConfigPath))
    End Sub

    <Fact>
    Public Sub CapNhat_StopsBeforeAnyCopyWhenTheRunningAccountingProgramMayNotBeEnded()
        Dim program = NewFolder("capnhat-a.dll")
        Dim accounting = Path.Combine(NewFolder(), "MyTvAccounting")
        ' A copy of /bin/sleep named MyTvAccounting, run for 600 seconds, gives a running process
        ' of that name.
        File.Copy("/bin/sleep", accounting)
        Dim before = File.ReadAllText(ConfigPath)
        Using running = Process.Start(accounting, "600")
            Try
                ' The first dialog, a question, is answered No; the second is the refusal, and
                ' nothing is copied or saved.
                Dim messages = RunMain(Sub(w) CapNhat(w, program, ""), DialogResult.No)
                Assert.StartsWith("Không thể cập nhật", messages(1))
                Assert.Equal(2, messages.Count)
                Assert.Equal(before, File.ReadAllText(ConfigPath))
                Assert.False(running.HasExited)
                Assert.False(File.Exists(Installed("capnhat-a.dll")))
            Finally
                ' Killing here keeps the sleeping process from outliving a failed assertion.
                running.Kill()
            End Try
        End Using
    End Sub
End Class
