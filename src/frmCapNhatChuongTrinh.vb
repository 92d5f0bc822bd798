' A form that updates this machine by copying program and report files from server folders. On
' load it reads Config.ini and shows the two saved server paths. The update button stores the
' edited paths in the globals and calls CapNhat. CapNhat ends running accounting processes and
' copies the folders through ChepThuMuc. Only if CapNhat succeeds does ChangeSystemInfo save the
' paths. The browse buttons fill the text boxes from folder dialogs.
Imports System.IO
Public Class frmCapNhatChuongTrinh

    ''' <summary>
    ''' STAThread is needed for the Windows Forms message loop and the folder dialogs.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmCapNhatChuongTrinh)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmCapNhatChuongTrinh_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetSystemInfo()
        txtThuMucChuongTrinhTrenMayChu.Text = sThuMucChuongTrinhTrenMayChu
        txtThuMucBaoCaoTrenMayChu.Text = sThuMucBaoCaoTrenMayChu
    End Sub


    ''' <summary>
    ''' Paths are saved only after CapNhat returns True; declining to end the accounting program, or an
    ''' exception while copying (which goes to the Catch), leaves Config.ini unchanged.
    ''' </summary>
    Private Sub btnCapNhat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapNhat.Click
        Try
            sThuMucChuongTrinhTrenMayChu = txtThuMucChuongTrinhTrenMayChu.Text
            sThuMucBaoCaoTrenMayChu = txtThuMucBaoCaoTrenMayChu.Text

            ' On False the globals already hold the new text in memory, even though nothing is
            ' saved.
            If Not CapNhat() Then Exit Sub
            ChangeSystemInfo()
            MsgBox("Hoàn tất!!!", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Function CapNhat() As Boolean
        ' The destination is the folder of the running executable, so the copied files overwrite
        ' those beside it.
        Dim sThuMucChuongTrinhTrenMayTinh = Application.StartupPath
        'Copy thu muc chuong trinh tren may chu ve 
        If txtThuMucChuongTrinhTrenMayChu.Text.Length > 0 Then
            sThuMucChuongTrinhTrenMayChu = txtThuMucChuongTrinhTrenMayChu.Text

            '
            ' Kiem tra xem chuong trinh co dang thuc hien tren may tinh do hay ko? Neu co phai tat
            '
            Dim files As New ArrayList
            ' Names are stored uppercased with ".EXE" because the check below builds ProcessName,
            ' which has no extension, the same way. For example, "DataUpdate" becomes
            ' "DATAUPDATE.EXE", which is found.
            files.Add("ZenreRoAccounting.exe".ToUpper)
            files.Add("BaoCaoTaiChinh.exe".ToUpper)
            files.Add("DataMainTain.exe".ToUpper)
            files.Add("DataUpdate.exe".ToUpper)
            files.Add("KiemTraSoLieu.exe".ToUpper)
            files.Add("NapXuatDuLieu.exe".ToUpper)
            files.Add("TruyenDuLieu.exe".ToUpper)

            Dim objProcess As Process
            For Each objProcess In Process.GetProcesses
                Dim ProcessName = objProcess.ProcessName.ToUpper()
                ' Only MYTVACCOUNTING asks the user, once per running instance. Processes in the
                ' list are killed without asking.
                If ProcessName = "MYTVACCOUNTING" Then
                    If MsgBox("Chương trình kế toán sẽ tự động tắt. Bạn đồng ý chứ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        objProcess.Kill()
                        ' Waiting for exit keeps the executables from still being locked when they
                        ' are overwritten.
                        objProcess.WaitForExit()
                    Else
                        MsgBox("Không thể cập nhật khi chương trình đang thực hiện. Vui lòng tắt chương trình kế toán trước khi thực hiện!!!", MsgBoxStyle.Information)
                        ' Returns before any copying. Processes already killed earlier in the loop
                        ' stay ended.
                        Return False
                    End If
                Else
                    If files.IndexOf(objProcess.ProcessName.ToUpper & ".EXE") >= 0 Then
                        objProcess.Kill()
                        objProcess.WaitForExit()
                    End If
                End If
            Next
            ' ChepThuMuc copies only top-level files, so the TT60 and BaoCaoTaiChinh subfolders
            ' need their own calls. A missing source folder is skipped silently.
            ChepThuMuc(sThuMucChuongTrinhTrenMayChu, sThuMucChuongTrinhTrenMayTinh, prg)
            ChepThuMuc(sThuMucChuongTrinhTrenMayChu & "\TT60", sThuMucChuongTrinhTrenMayTinh & "\TT60", prg)
            ChepThuMuc(sThuMucChuongTrinhTrenMayChu & "\BaoCaoTaiChinh", sThuMucChuongTrinhTrenMayTinh & "\BaoCaoTaiChinh", prg)

        End If
        If txtThuMucBaoCaoTrenMayChu.Text.Length > 0 Then
            sThuMucBaoCaoTrenMayChu = txtThuMucBaoCaoTrenMayChu.Text
            ' The destination is the local report folder read from the BaoCao key of Config.ini.
            ChepThuMuc(sThuMucBaoCaoTrenMayChu, sThuMucBaoCao, prg)
        End If
        Return True
    End Function
    Private Sub ChepThuMuc(ByVal sSouPath As String, ByVal sDesPath As String, ByVal prg As System.Windows.Forms.ProgressBar)
        ' A missing source is not an error; nothing is copied.
        If Not IO.Directory.Exists(sSouPath) Then
            Exit Sub
        End If
        If Not IO.Directory.Exists(sDesPath) Then
            IO.Directory.CreateDirectory(sDesPath)
        End If
        'Copy file trong thu muc
        Me.prg.Maximum = IO.Directory.GetFiles(sSouPath).Length
        Me.prg.Value = 0
        For Each sChuongTrinh In IO.Directory.GetFiles(sSouPath)
            ' Example: source "\\srv\app" or "\\srv\app\", file "\\srv\app\a.dll" and destination "C:\App" give
            ' "C:\App\a.dll".
            System.IO.File.Copy(sChuongTrinh, IO.Path.Combine(sDesPath, IO.Path.GetFileName(sChuongTrinh)), True)
            Me.prg.Value += 1
        Next
    End Sub
    Private Sub btnChonThuMucChuongTrinh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChonThuMucChuongTrinh.Click
        With folderChuongTrinh
            .ShowDialog()
            ' The empty check leaves the text box unchanged when no folder was ever selected.
            If .SelectedPath.Length > 0 Then
                txtThuMucChuongTrinhTrenMayChu.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub btnChonThuMucBaocao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChonThuMucBaocao.Click
        With folderBaoCao
            .ShowDialog()
            If .SelectedPath.Length > 0 Then
                txtThuMucBaoCaoTrenMayChu.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub btnThoat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThoat.Click
        End
    End Sub

End Class
