<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IndexInfoControl
    Inherits GUI.cmpUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblIndexName As GUI.cmpLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim m_VS2010ColorTable As Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Dim m_VS2010Renderer As Vs2010Renderers.Renderers.Vs2010MenuStripRenderer = New Vs2010Renderers.Renderers.Vs2010MenuStripRenderer
        m_VS2010ColorTable = New Vs2010Renderers.ColorTables.Vs2010DefaultMenuStripColorTable
        Me.lblIndexName = New GUI.cmpLabel(Me.components)
        Me.lblIndexValue = New System.Windows.Forms.Label
        Me.cmRemoveCntrl = New Vs2010Renderers.Controls.Vs2010ContextMenu
        Me.mntRemoveIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlIndices = New System.Windows.Forms.Panel
        Me.cmRemoveCntrl.SuspendLayout()
        Me.pnlIndices.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblIndexName
        '
        Me.lblIndexName.AutoSize = True
        Me.lblIndexName.BackColor = System.Drawing.SystemColors.Window
        Me.lblIndexName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblIndexName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblIndexName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblIndexName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIndexName.Location = New System.Drawing.Point(2, 2)
        Me.lblIndexName.Name = "lblIndexName"
        Me.lblIndexName.Size = New System.Drawing.Size(0, 13)
        Me.lblIndexName.SkipBackColorOverride = False
        Me.lblIndexName.SkipFontOverride = False
        Me.lblIndexName.SkipForeColorOverride = False
        Me.lblIndexName.TabIndex = 0
        Me.lblIndexName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIndexValue
        '
        Me.lblIndexValue.AutoSize = True
        Me.lblIndexValue.ContextMenuStrip = Me.cmRemoveCntrl
        Me.lblIndexValue.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblIndexValue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblIndexValue.Font = New System.Drawing.Font("Tahoma", 9.25!)
        Me.lblIndexValue.ForeColor = System.Drawing.Color.White
        Me.lblIndexValue.Location = New System.Drawing.Point(2, 2)
        Me.lblIndexValue.Name = "lblIndexValue"
        Me.lblIndexValue.Size = New System.Drawing.Size(0, 16)
        Me.lblIndexValue.TabIndex = 0
        Me.lblIndexValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmRemoveCntrl
        '
        Me.cmRemoveCntrl.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntRemoveIndex})
        Me.cmRemoveCntrl.Name = "cmRemoveCntrl"
        m_VS2010Renderer.ColorTable = m_VS2010ColorTable
        m_VS2010Renderer.RoundedEdges = True
        Me.cmRemoveCntrl.Renderer = m_VS2010Renderer
        Me.cmRemoveCntrl.Size = New System.Drawing.Size(61, 4)
        '
        'mntRemoveIndex
        '
        Me.mntRemoveIndex.Name = "mntRemoveIndex"
        Me.mntRemoveIndex.Size = New System.Drawing.Size(32, 19)
        Me.mntRemoveIndex.Text = "Remove Index"
        '
        'pnlIndices
        '
        Me.pnlIndices.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlIndices.ContextMenuStrip = Me.cmRemoveCntrl
        Me.pnlIndices.Controls.Add(Me.lblIndexValue)
        Me.pnlIndices.Controls.Add(Me.lblIndexName)
        Me.pnlIndices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIndices.Location = New System.Drawing.Point(0, 0)
        Me.pnlIndices.Name = "pnlIndices"
        Me.pnlIndices.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlIndices.Size = New System.Drawing.Size(192, 20)
        Me.pnlIndices.TabIndex = 1
        '
        'IndexInfoControl
        '
        Me.Controls.Add(Me.pnlIndices)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "IndexInfoControl"
        Me.Size = New System.Drawing.Size(192, 20)
        Me.cmRemoveCntrl.ResumeLayout(False)
        Me.pnlIndices.ResumeLayout(False)
        Me.pnlIndices.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblIndexValue As System.Windows.Forms.Label
    Friend WithEvents cmRemoveCntrl As Vs2010Renderers.Controls.Vs2010ContextMenu
    Friend WithEvents mntRemoveIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlIndices As System.Windows.Forms.Panel

End Class
