' Holds the control fields of a Windows Forms window: buttons, toolbars, a list view with its
' context menu, timers, dialogs and print dialogs. Each field is Friend WithEvents, so event
' handlers declared with Handles clauses stay bound to whatever instance is currently assigned to
' the field. Every field stays Nothing until an instance is assigned, and touching one before that
' throws a NullReferenceException.
Imports System
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports Spire.Pdf

Partial Public Class VelroTro
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button主图像设置 As System.Windows.Forms.Button
    ''' <summary>
    ''' A ListView shows a context menu only when that menu is set as its ContextMenuStrip property,
    ''' so ContextMenuStrip1 has no effect on it until that is done.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 删除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 打开ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 复制ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 重命名ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 属性ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ListView uses these images only when this ImageList is set as its image list, and it then
    ''' picks each item's icon by index or key.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripButton放大1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton缩小1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton退出全屏 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton右旋1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can update these controls
    ''' without Invoke. It stays idle until Start is called or Enabled is set to True.
    ''' </summary>
    Friend WithEvents Timer连拍 As System.Windows.Forms.Timer
    ''' <summary>
    ''' SelectedPath is meaningful only after ShowDialog returns DialogResult.OK; on Cancel it keeps
    ''' its earlier value.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Timer_CheckDev As System.Windows.Forms.Timer
    Friend WithEvents ToolStripButton左旋1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripButton放大 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton缩小 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton右旋 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton左旋 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton实际像素 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton全屏 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton裁剪 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button定时连拍 As System.Windows.Forms.Button
    Friend WithEvents Button主头拍照 As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Button配水印 As System.Windows.Forms.Button
    Friend WithEvents CheckBox打水印 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Like the other timers here, a long-running Tick handler blocks the UI thread, and later
    ''' ticks wait until it returns.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimerClose As System.Windows.Forms.Timer
    Friend WithEvents Button连拍 As System.Windows.Forms.Button
    Friend WithEvents Timer智能连拍 As System.Windows.Forms.Timer
    Friend WithEvents Timer图像合并 As System.Windows.Forms.Timer
    Friend WithEvents Timer2切换 As System.Windows.Forms.Timer
    Friend WithEvents Timer3切换 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Setting Value outside Minimum to Maximum throws ArgumentOutOfRangeException, so a stored
    ''' quality setting must be clamped to that range before it is assigned.
    ''' </summary>
    Friend WithEvents TrackBar图像质量 As System.Windows.Forms.TrackBar
    Friend WithEvents Label图像质量 As System.Windows.Forms.Label
    Friend WithEvents ButtonPDF As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    ''' <summary>
    ''' The preview has nothing to render until its Document property is given a PrintDocument.
    ''' </summary>
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Checking a RadioButton clears every other AutoCheck radio button in the same parent
    ''' container.
    ''' </summary>
    Friend WithEvents RadioButton缩放 As System.Windows.Forms.RadioButton
End Class
