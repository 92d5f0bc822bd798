''' <summary>The settings rules in HamDungChung that every job rests on.</summary>
Public Class HamDungChungTests
    Inherits ProgramTest

    <Fact>
    Public Sub GetSystemInfo_MatchesKeysInAnyCaseSkipsLinesWithoutEqualsAndKeepsAbsentKeys()
        sBackupFolder = "kept"
        WriteConfig("[Config]", "server=sv01", "PWD=a=b", "no key on this line", "namlamviec=2025", "THUMUCBAOCAOTRENMAYCHU=\\srv\bc")
        GetSystemInfo()
        Assert.Equal({"sv01", "a=b", "kept", "\\srv\bc"}, {sServer, sPwd, sBackupFolder, sThuMucBaoCaoTrenMayChu})
        Assert.Equal(2025, iNamLamViec)
    End Sub

    <Fact>
    Public Sub GetSystemInfo_ThrowsOnANamLamViecThatIsNotANumber()
        WriteConfig("[Config]", "NamLamViec=hai")
        ' Throwing, GetSystemInfo leaves Config.ini open in the Visual Basic file table, which is the
        ' thread's own: the call runs on a thread of its own, whose open file the collector then closes.
        Dim thrown As Exception = Nothing
        Dim reader As New Threading.Thread(Sub() thrown = Record.Exception(AddressOf GetSystemInfo))
        reader.Start()
        reader.Join()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Assert.IsType(Of InvalidCastException)(thrown)
    End Sub

    <Fact>
    Public Sub ChangeSystemInfo_WritesEveryKeyInItsOrderAndReadsThemBack()
        sServer = "sv" : sDatabase = "db" : sUID = "sa" : sPwd = "p=1" : sNgonNgu = "VN" : sThuMucBaoCao = "bc"
        iNamLamViec = 2024 : sBackupFolder = "bk" : sThuMucChuongTrinhTrenMayChu = "\\srv\app" : sThuMucBaoCaoTrenMayChu = "\\srv\rp"
        ChangeSystemInfo()
        Assert.Equal({"[Config]", "Server=sv", "Database=db", "UID=sa", "PWD=p=1", "NgonNgu=VN", "BaoCao=bc", "NamLamViec=2024",
                      "Backup=bk", "ThuMucChuongTrinhTrenMayChu=\\srv\app", "ThuMucBaocaoTrenMayChu=\\srv\rp"}, File.ReadAllLines(ConfigPath))
        sServer = Nothing : sPwd = Nothing : iNamLamViec = 0 : sThuMucBaoCaoTrenMayChu = Nothing
        GetSystemInfo()
        Assert.Equal({"sv", "p=1", "2024", "\\srv\rp"}, {sServer, sPwd, CStr(iNamLamViec), sThuMucBaoCaoTrenMayChu})
    End Sub
End Class
