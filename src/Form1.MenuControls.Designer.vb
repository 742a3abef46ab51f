Partial Class Form1
	Inherits System.Windows.Forms.Form

	Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemMain1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEntryFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEntryFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemReconnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemBuckup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMain2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRun As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMain3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemToolStrip1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMain4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemTagConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemReadConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAppliConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMain5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ToolStripButtonEntryFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEntryFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRun As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOption As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonTagConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonReadConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAppliConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
