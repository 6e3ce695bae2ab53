Partial Class frmUpgardeVersion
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btndownload As System.Windows.Forms.Button
    Friend WithEvents lblDownLoadRate As System.Windows.Forms.Label
    Friend WithEvents prgDownloadRate As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpgardeVersion))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.btndownload = New System.Windows.Forms.Button()
        Me.lblDownLoadRate = New System.Windows.Forms.Label()
        Me.prgDownloadRate = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 32)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "A new version is available on server, Kindly download the same to upgrade to late" & _
            "st version."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlImage
        '
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlImage.Location = New System.Drawing.Point(0, 0)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(344, 56)
        Me.pnlImage.TabIndex = 5
        '
        'btndownload
        '
        Me.btndownload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btndownload.Location = New System.Drawing.Point(76, 61)
        Me.btndownload.Name = "btndownload"
        Me.btndownload.Size = New System.Drawing.Size(192, 24)
        Me.btndownload.TabIndex = 6
        Me.btndownload.Text = "Start DownLoad"
        '
        'lblDownLoadRate
        '
        Me.lblDownLoadRate.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDownLoadRate.Location = New System.Drawing.Point(8, 128)
        Me.lblDownLoadRate.Name = "lblDownLoadRate"
        Me.lblDownLoadRate.Size = New System.Drawing.Size(328, 18)
        Me.lblDownLoadRate.TabIndex = 7
        Me.lblDownLoadRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDownLoadRate.Visible = False
        '
        'prgDownloadRate
        '
        Me.prgDownloadRate.Location = New System.Drawing.Point(10, 150)
        Me.prgDownloadRate.Name = "prgDownloadRate"
        Me.prgDownloadRate.Size = New System.Drawing.Size(327, 13)
        Me.prgDownloadRate.TabIndex = 8
        Me.prgDownloadRate.Visible = False
        '
        'frmUpgardeVersion
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(344, 174)
        Me.Controls.Add(Me.prgDownloadRate)
        Me.Controls.Add(Me.lblDownLoadRate)
        Me.Controls.Add(Me.btndownload)
        Me.Controls.Add(Me.pnlImage)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpgardeVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DownLoad Latest Version"
        Me.ResumeLayout(False)

    End Sub
End Class
