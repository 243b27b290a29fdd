Partial Class ATSPfrmWeAutoShape
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvImage As System.Windows.Forms.DataGridView
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents pbxImage1 As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tvFolder As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsslMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbtnFromClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSetClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tsbtnDeleteAutoShape As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSaveAsImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents tsbtnSettings As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbtnSettingsBaseFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSettingsActivation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnSettingsAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnTagEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSearchOasx As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnShowWhiteBoard As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsImageOper As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiCopyImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPasteFromFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFolderTagEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSaveAutoShape As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPasteFromClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSaveImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTagEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscbxFont As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsbtnCopyFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnAddFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSettingsFontAdmin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnReplaceImage As System.Windows.Forms.ToolStripButton
End Class
