''' <summary>The program's jobs, each started through its own Main as a user starts it.</summary>
Public Class frmCapNhatChuongTrinhTests
    Inherits ProgramTest

    Private Shared Sub CapNhat(window As frmCapNhatChuongTrinh, program As String, reports As String)
        window.txtThuMucChuongTrinhTrenMayChu.Text = program
        window.txtThuMucBaoCaoTrenMayChu.Text = reports
        window.btnCapNhat.PerformClick()
    End Sub

    <Fact>
    Public Sub Start_ShowsBothServerFoldersFromConfigIni()
        WriteConfig("[Config]", "Server=sv", "ThuMucChuongTrinhTrenMayChu=\\srv\app", "BaoCao=bc", "ThuMucBaocaoTrenMayChu=\\srv\reports")
        Dim shown As String() = Nothing
        RunMain(Sub(w) shown = {w.Text, w.txtThuMucChuongTrinhTrenMayChu.Text, w.txtThuMucBaoCaoTrenMayChu.Text})
        Assert.Equal({"Cập nhật chương trình mới từ máy chủ", "\\srv\app", "\\srv\reports"}, shown)
    End Sub

    <Fact>
    Public Sub ChonThuMuc_PutsTheFolderChosenInTheBrowserInItsBox()
        Dim program = NewFolder(), reports = NewFolder()
        Dim shown As String() = Nothing
        Dim dialogs = RunMain(Sub(w)
                                  w.folderChuongTrinh.SelectedPath = program
                                  w.btnChonThuMucChuongTrinh.PerformClick()
                                  w.folderBaoCao.SelectedPath = reports
                                  w.btnChonThuMucBaocao.PerformClick()
                                  shown = {w.txtThuMucChuongTrinhTrenMayChu.Text, w.txtThuMucBaoCaoTrenMayChu.Text}
                              End Sub)
        Assert.Equal(2, dialogs.Count)
        Assert.Equal({program, reports}, shown)
    End Sub

    <Fact>
    Public Sub CapNhat_CopiesProgramAndReportsThenSavesBothPaths()
        Dim program = NewFolder("capnhat-a.dll", "capnhat-b.exe", "TT60/capnhat-c.rpt", "BaoCaoTaiChinh/capnhat-d.rpt")
        Dim reports = NewFolder("r1.rpt", "r2.rpt")
        Dim baoCao = Path.Combine(NewFolder(), "BaoCao")
        WriteConfig("[Config]", "BaoCao=" & baoCao, "NamLamViec=2026")
        Dim progress As Integer()  = Nothing
        Dim messages = RunMain(Sub(w)
                                   CapNhat(w, program, reports)
                                   progress = {w.prg.Value, w.prg.Maximum}
                               End Sub)
        Assert.Equal({"Hoàn tất!!!"}, messages)
        Assert.All({Installed("capnhat-a.dll"), Installed("capnhat-b.exe"), Path.Combine(Installed("TT60"), "capnhat-c.rpt"),
                    Path.Combine(Installed("BaoCaoTaiChinh"), "capnhat-d.rpt"), Path.Combine(baoCao, "r1.rpt"), Path.Combine(baoCao, "r2.rpt")},
                   Sub(file) Assert.Equal(Path.GetFileName(file), IO.File.ReadAllText(file)))
        Assert.Equal({2, 2}, progress)
        Dim saved = File.ReadAllLines(ConfigPath)
        Assert.Contains("ThuMucChuongTrinhTrenMayChu=" & program, saved)
        Assert.Contains("ThuMucBaocaoTrenMayChu=" & reports, saved)
        Assert.Contains("BaoCao=" & baoCao, saved)
    End Sub

    <Fact>
    Public Sub CapNhat_SkipsAnEmptyBoxAndAMissingSubfolder()
        Dim program = NewFolder("capnhat-a.dll", "BaoCaoTaiChinh/capnhat-d.rpt")
        Dim baoCao = Path.Combine(NewFolder(), "BaoCao")
        WriteConfig("[Config]", "BaoCao=" & baoCao)
        Dim messages = RunMain(Sub(w) CapNhat(w, program, ""))
        Assert.Equal({"Hoàn tất!!!"}, messages)
        Assert.True(File.Exists(Installed("capnhat-a.dll")))
        Assert.True(File.Exists(Path.Combine(Installed("BaoCaoTaiChinh"), "capnhat-d.rpt")))
        Assert.False(Directory.Exists(Installed("TT60")))
        Assert.False(Directory.Exists(baoCao))
    End Sub

    <Fact>
    Public Sub CapNhat_ShowsACopyErrorAndLeavesConfigIniAsItWas()
        Dim reports = NewFolder("r1.rpt")
        Dim baoCao = Path.Combine(NewFolder("BaoCao"), "BaoCao")
        WriteConfig("[Config]", "BaoCao=" & baoCao, "ThuMucBaocaoTrenMayChu=\\srv\old")
        Dim before = File.ReadAllText(ConfigPath)
        Dim messages = RunMain(Sub(w) CapNhat(w, "", reports))
        Assert.Single(messages)
        Assert.NotEqual("Hoàn tất!!!", messages(0))
        Assert.Equal(before, File.ReadAllText(ConfigPath))
    End Sub

    <Fact>
    Public Sub CapNhat_StopsBeforeAnyCopyWhenTheRunningAccountingProgramMayNotBeEnded()
        Dim program = NewFolder("capnhat-a.dll")
        Dim accounting = Path.Combine(NewFolder(), "MyTvAccounting")
        File.Copy("/bin/sleep", accounting)
        Using running = Process.Start(accounting, "600")
            Try
                Dim messages = RunMain(Sub(w) CapNhat(w, program, ""), DialogResult.No)
                Assert.Equal(3, messages.Count)
                Assert.StartsWith("Không thể cập nhật", messages(1))
                Assert.False(running.HasExited)
                Assert.False(File.Exists(Installed("capnhat-a.dll")))
            Finally
                running.Kill()
            End Try
        End Using
    End Sub
End Class
