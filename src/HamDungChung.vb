''' <summary>
''' Keeps the connection, language, working-year and folder settings in module-level globals that
''' the rest of the program reads. GetSystemInfo fills them by parsing "key=value" lines of
''' Config.ini in the executable's folder. ChangeSystemInfo rewrites that whole file from the
''' current globals and then calls GetSystemInfo to reload them. GetSystemInfo must run before the
''' globals are used, or they stay Nothing and 0.
''' </summary>
Module HamDungChung
    Public sServer, sDatabase, sUID, sPwd, sNgonNgu, sThuMucBaoCao As String
    Public iNamLamViec As Integer
    Public sBackupFolder As String
    Public sThuMucChuongTrinhTrenMayChu, sThuMucBaoCaoTrenMayChu As String

    Public Sub ChangeSystemInfo()
        ' Thay doi trong file Config.ini
        Dim sFileName As String
        sFileName = Application.StartupPath & "\Config.ini"
        ' File.Delete does not fail when the file is missing. The file is then rebuilt from
        ' scratch, so any key or section not written below is lost.
        System.IO.File.Delete(sFileName)
        Dim fs As System.IO.StreamWriter = System.IO.File.CreateText(sFileName)
        fs.WriteLine("[Config]")
        fs.WriteLine("Server=" & sServer)
        fs.WriteLine("Database=" & sDatabase)
        fs.WriteLine("UID=" & sUID)
        fs.WriteLine("PWD=" & sPwd)
        fs.WriteLine("NgonNgu=" & sNgonNgu)
        fs.WriteLine("BaoCao=" & sThuMucBaoCao)
        fs.WriteLine("NamLamViec=" & iNamLamViec)
        fs.WriteLine("Backup=" & sBackupFolder)

        fs.WriteLine("ThuMucChuongTrinhTrenMayChu=" & sThuMucChuongTrinhTrenMayChu)
        fs.WriteLine("ThuMucBaocaoTrenMayChu=" & sThuMucBaoCaoTrenMayChu)


        ' The writer must be closed before GetSystemInfo reopens the same file for input.
        fs.Flush()
        fs.Close()

        GetSystemInfo()
    End Sub
    Public Sub GetSystemInfo()
        ' Uses the fixed file number 1, so no other FileOpen with number 1 may be open when this
        ' runs.
        FileOpen(1, Application.StartupPath & "\Config.ini", OpenMode.Input)
        Dim iCount As Integer
        Dim sLine, sKey As String
        While Not EOF(1)
            sLine = LineInput(1)
            ' InStr is 1-based: "Server=abc" gives 7, key Substring(0, 6) = "Server" and value
            ' Substring(7) = "abc". Only the first "=" splits, so a value may contain "=". Lines
            ' without one, such as "[Config]", are skipped.
            iCount = InStr(1, sLine, "=")
            If iCount > 0 Then
                sKey = sLine.Substring(0, iCount - 1)
                sLine = sLine.Substring(iCount)
                ' Keys match case-insensitively. Values are not trimmed, unknown keys are ignored,
                ' and a repeated key keeps its last value.
                Select Case UCase(sKey)
                    Case "SERVER"
                        sServer = sLine
                    Case "UID"
                        sUID = sLine
                    Case "PWD"
                        sPwd = sLine
                    Case "DATABASE"
                        sDatabase = sLine
                    Case "BAOCAO"
                        sThuMucBaoCao = sLine
                    Case "NGONNGU"
                        sNgonNgu = sLine
                    Case "NAMLAMVIEC"
                        ' CInt raises an exception when the value is empty or not numeric.
                        iNamLamViec = CInt(sLine)
                    Case "BACKUP"
                        sBackupFolder = sLine
                    ' Labels are uppercased to match UCase(sKey). "ThuMucBaocaoTrenMayChu", as
                    ' written by ChangeSystemInfo, uppercases to the same text.
                    Case "ThuMucChuongTrinhTrenMayChu".ToUpper
                        sThuMucChuongTrinhTrenMayChu = sLine
                    Case "ThuMucbaocaoTrenMayChu".ToUpper
                        sThuMucBaoCaoTrenMayChu = sLine
                End Select

            End If
        End While
        FileClose(1)
    End Sub
End Module
