<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeTransPwd
    Inherits GUI.cmpForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblOldPwd = New GUI.cmpLabel(Me.components)
        Me.lblNewPwd = New GUI.cmpLabel(Me.components)
        Me.lblConfirmPwd = New GUI.cmpLabel(Me.components)
        Me.txtOldPwd = New GUI.cmpTextbox(Me.components)
        Me.txtNewPwd = New GUI.cmpTextbox(Me.components)
        Me.btnSubmit = New GUI.cmpButton(Me.components)
        Me.btnExit = New GUI.cmpButton(Me.components)
        Me.txtConfirmPwd = New GUI.cmpTextbox(Me.components)
        Me.SuspendLayout()
        '
        'lblOldPwd
        '
        Me.lblOldPwd.AutoSize = True
        Me.lblOldPwd.BackColor = System.Drawing.SystemColors.Control
        Me.lblOldPwd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblOldPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblOldPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOldPwd.Location = New System.Drawing.Point(23, 10)
        Me.lblOldPwd.Name = "lblOldPwd"
        Me.lblOldPwd.Size = New System.Drawing.Size(75, 16)
        Me.lblOldPwd.SkipBackColorOverride = False
        Me.lblOldPwd.SkipFontOverride = False
        Me.lblOldPwd.SkipForeColorOverride = False
        Me.lblOldPwd.TabIndex = 0
        Me.lblOldPwd.Text = "&Old Password"
        '
        'lblNewPwd
        '
        Me.lblNewPwd.AutoSize = True
        Me.lblNewPwd.BackColor = System.Drawing.SystemColors.Control
        Me.lblNewPwd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNewPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblNewPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNewPwd.Location = New System.Drawing.Point(19, 37)
        Me.lblNewPwd.Name = "lblNewPwd"
        Me.lblNewPwd.Size = New System.Drawing.Size(80, 16)
        Me.lblNewPwd.SkipBackColorOverride = False
        Me.lblNewPwd.SkipFontOverride = False
        Me.lblNewPwd.SkipForeColorOverride = False
        Me.lblNewPwd.TabIndex = 1
        Me.lblNewPwd.Text = "&New Password"
        '
        'lblConfirmPwd
        '
        Me.lblConfirmPwd.AutoSize = True
        Me.lblConfirmPwd.BackColor = System.Drawing.SystemColors.Control
        Me.lblConfirmPwd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblConfirmPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblConfirmPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConfirmPwd.Location = New System.Drawing.Point(6, 65)
        Me.lblConfirmPwd.Name = "lblConfirmPwd"
        Me.lblConfirmPwd.Size = New System.Drawing.Size(97, 16)
        Me.lblConfirmPwd.SkipBackColorOverride = False
        Me.lblConfirmPwd.SkipFontOverride = False
        Me.lblConfirmPwd.SkipForeColorOverride = False
        Me.lblConfirmPwd.TabIndex = 2
        Me.lblConfirmPwd.Text = "&Confirm Password"
        '
        'txtOldPwd
        '
        Me.txtOldPwd.BackColor = System.Drawing.Color.White
        Me.txtOldPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOldPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtOldPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOldPwd.Location = New System.Drawing.Point(104, 8)
        Me.txtOldPwd.Name = "txtOldPwd"
        Me.txtOldPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOldPwd.Size = New System.Drawing.Size(112, 20)
        Me.txtOldPwd.TabIndex = 0
        Me.txtOldPwd.Tag = "Old Password"
        Me.txtOldPwd.Text = ""
        '
        'txtNewPwd
        '
        Me.txtNewPwd.BackColor = System.Drawing.Color.White
        Me.txtNewPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNewPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtNewPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtNewPwd.Location = New System.Drawing.Point(104, 36)
        Me.txtNewPwd.Name = "txtNewPwd"
        Me.txtNewPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPwd.Size = New System.Drawing.Size(112, 20)
        Me.txtNewPwd.TabIndex = 1
        Me.txtNewPwd.Tag = "New Password"
        Me.txtNewPwd.Text = ""
        '
        'btnSubmit
        '
        Me.btnSubmit.ChangeBackGroundImageAtRunTime = False
        Me.btnSubmit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSubmit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSubmit.Location = New System.Drawing.Point(60, 91)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.OverrideForeColor = False
        Me.btnSubmit.Size = New System.Drawing.Size(72, 19)
        Me.btnSubmit.TabIndex = 3
        Me.btnSubmit.Text = "&Submit"
        '
        'btnExit
        '
        Me.btnExit.ChangeBackGroundImageAtRunTime = False
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnExit.Location = New System.Drawing.Point(141, 91)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.OverrideForeColor = False
        Me.btnExit.Size = New System.Drawing.Size(72, 19)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "E&xit"
        '
        'txtConfirmPwd
        '
        Me.txtConfirmPwd.BackColor = System.Drawing.Color.White
        Me.txtConfirmPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConfirmPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtConfirmPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtConfirmPwd.Location = New System.Drawing.Point(104, 63)
        Me.txtConfirmPwd.Name = "txtConfirmPwd"
        Me.txtConfirmPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmPwd.Size = New System.Drawing.Size(112, 20)
        Me.txtConfirmPwd.TabIndex = 2
        Me.txtConfirmPwd.Tag = "Confirm Password"
        Me.txtConfirmPwd.Text = ""
        '
        'frmChangeTransPwd
        '
        Me.AcceptButton = Me.btnSubmit
        Me.CancelButton = Me.btnExit
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(237, 130)
        Me.Controls.Add(Me.txtConfirmPwd)
        Me.Controls.Add(Me.txtNewPwd)
        Me.Controls.Add(Me.txtOldPwd)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.lblConfirmPwd)
        Me.Controls.Add(Me.lblNewPwd)
        Me.Controls.Add(Me.lblOldPwd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IS_MWLinked = True
        Me.IS_OpenInTab = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MyText = "Change Trans. Password"
        Me.Name = "frmChangeTransPwd"
        Me.Text = "Change Trans. Password"
        Me.Controls.SetChildIndex(Me.lblOldPwd, 0)
        Me.Controls.SetChildIndex(Me.lblNewPwd, 0)
        Me.Controls.SetChildIndex(Me.lblConfirmPwd, 0)
        Me.Controls.SetChildIndex(Me.btnSubmit, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.txtOldPwd, 0)
        Me.Controls.SetChildIndex(Me.txtNewPwd, 0)
        Me.Controls.SetChildIndex(Me.txtConfirmPwd, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOldPwd As GUI.cmpLabel
    Friend WithEvents lblNewPwd As GUI.cmpLabel
    Friend WithEvents lblConfirmPwd As GUI.cmpLabel
    Friend WithEvents txtOldPwd As GUI.cmpTextbox
    Friend WithEvents txtNewPwd As GUI.cmpTextbox
    Friend WithEvents btnSubmit As GUI.cmpButton
    Friend WithEvents btnExit As GUI.cmpButton
    Friend WithEvents txtConfirmPwd As GUI.cmpTextbox

End Class
