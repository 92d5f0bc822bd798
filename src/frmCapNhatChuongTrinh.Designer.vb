Partial Public Class frmCapNhatChuongTrinh
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnThoat As System.Windows.Forms.Button
    Friend WithEvents btnCapNhat As System.Windows.Forms.Button
    Friend WithEvents txtThuMucChuongTrinhTrenMayChu As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtThuMucBaoCaoTrenMayChu As System.Windows.Forms.TextBox
    Friend WithEvents btnChonThuMucChuongTrinh As System.Windows.Forms.Button
    Friend WithEvents btnChonThuMucBaocao As System.Windows.Forms.Button
    Friend WithEvents folderChuongTrinh As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents folderBaoCao As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents prg As System.Windows.Forms.ProgressBar
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtThuMucChuongTrinhTrenMayChu = New System.Windows.Forms.TextBox
        Me.btnChonThuMucChuongTrinh = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnThoat = New System.Windows.Forms.Button
        Me.btnCapNhat = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnChonThuMucBaocao = New System.Windows.Forms.Button
        Me.txtThuMucBaoCaoTrenMayChu = New System.Windows.Forms.TextBox
        Me.folderChuongTrinh = New System.Windows.Forms.FolderBrowserDialog
        Me.folderBaoCao = New System.Windows.Forms.FolderBrowserDialog
        Me.prg = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'txtThuMucChuongTrinhTrenMayChu
        '
        Me.txtThuMucChuongTrinhTrenMayChu.Location = New System.Drawing.Point(8, 32)
        Me.txtThuMucChuongTrinhTrenMayChu.Name = "txtThuMucChuongTrinhTrenMayChu"
        Me.txtThuMucChuongTrinhTrenMayChu.Size = New System.Drawing.Size(320, 20)
        Me.txtThuMucChuongTrinhTrenMayChu.TabIndex = 2
        Me.txtThuMucChuongTrinhTrenMayChu.Text = ""
        '
        'btnChonThuMucChuongTrinh
        '
        Me.btnChonThuMucChuongTrinh.Location = New System.Drawing.Point(328, 32)
        Me.btnChonThuMucChuongTrinh.Name = "btnChonThuMucChuongTrinh"
        Me.btnChonThuMucChuongTrinh.Size = New System.Drawing.Size(88, 23)
        Me.btnChonThuMucChuongTrinh.TabIndex = 3
        Me.btnChonThuMucChuongTrinh.Text = "&Chọn thư mục"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Đường dẫn đến thư mục chương trình (application) trên máy chủ:"
        '
        'btnThoat
        '
        Me.btnThoat.Location = New System.Drawing.Point(192, 112)
        Me.btnThoat.Name = "btnThoat"
        Me.btnThoat.Size = New System.Drawing.Size(72, 23)
        Me.btnThoat.TabIndex = 1
        Me.btnThoat.Text = "&Thoát"
        '
        'btnCapNhat
        '
        Me.btnCapNhat.Location = New System.Drawing.Point(120, 112)
        Me.btnCapNhat.Name = "btnCapNhat"
        Me.btnCapNhat.Size = New System.Drawing.Size(72, 23)
        Me.btnCapNhat.TabIndex = 0
        Me.btnCapNhat.Text = "&Cập nhật"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(328, 23)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Đường dẫn đến thư mục báo cáo (reports) trên máy chủ:"
        '
        'btnChonThuMucBaocao
        '
        Me.btnChonThuMucBaocao.Location = New System.Drawing.Point(328, 80)
        Me.btnChonThuMucBaocao.Name = "btnChonThuMucBaocao"
        Me.btnChonThuMucBaocao.Size = New System.Drawing.Size(88, 23)
        Me.btnChonThuMucBaocao.TabIndex = 5
        Me.btnChonThuMucBaocao.Text = "&Chọn thư mục"
        '
        'txtThuMucBaoCaoTrenMayChu
        '
        Me.txtThuMucBaoCaoTrenMayChu.Location = New System.Drawing.Point(8, 80)
        Me.txtThuMucBaoCaoTrenMayChu.Name = "txtThuMucBaoCaoTrenMayChu"
        Me.txtThuMucBaoCaoTrenMayChu.Size = New System.Drawing.Size(320, 20)
        Me.txtThuMucBaoCaoTrenMayChu.TabIndex = 4
        Me.txtThuMucBaoCaoTrenMayChu.Text = ""
        '
        'prg
        '
        Me.prg.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.prg.Location = New System.Drawing.Point(0, 141)
        Me.prg.Name = "prg"
        Me.prg.Size = New System.Drawing.Size(416, 16)
        Me.prg.TabIndex = 8
        '
        'frmCapNhatChuongTrinh
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 157)
        Me.Controls.Add(Me.prg)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnChonThuMucBaocao)
        Me.Controls.Add(Me.txtThuMucBaoCaoTrenMayChu)
        Me.Controls.Add(Me.btnCapNhat)
        Me.Controls.Add(Me.btnThoat)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnChonThuMucChuongTrinh)
        Me.Controls.Add(Me.txtThuMucChuongTrinhTrenMayChu)
        Me.Name = "frmCapNhatChuongTrinh"
        Me.Text = "Cập nhật chương trình mới từ máy chủ"
        Me.ResumeLayout(False)

    End Sub

End Class
