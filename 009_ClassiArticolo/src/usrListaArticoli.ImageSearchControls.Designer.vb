Partial Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ToolStripMenuItemART_ALL As ClassiInterfaccia.clsToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemART_DELETE As ClassiInterfaccia.clsToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemART_CLOSE As ClassiInterfaccia.clsToolStripMenuItem
    Friend WithEvents ToolStripLabel1 As ClassiInterfaccia.clsToolStripLabel

    Friend WithEvents ToolStripMenuItemART_RESTORE As ClassiInterfaccia.clsToolStripMenuItem
    Private WithEvents btnInventario As ClassiInterfaccia.clsToolStripButton
    Friend WithEvents ToolStripSeparatorINVENTARIO As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSmallIconArticoli As ClassiInterfaccia.clsToolStripButton
    Friend WithEvents ImageListArticoliSmall As System.Windows.Forms.ImageList
    Friend WithEvents ImageListCategorieSmall As System.Windows.Forms.ImageList
    Friend WithEvents btnIconCategorieSmall As ClassiInterfaccia.clsToolStripButton
    Friend WithEvents btnListino As ClassiInterfaccia.clsToolStripButton
    Friend WithEvents ToolStripSeparatorLISTINO As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDragImages As ClassiInterfaccia.clsToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents splitterImmagini As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlImages As System.Windows.Forms.Panel
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlImageInternal As System.Windows.Forms.Panel
    Friend WithEvents pnlImageResults As System.Windows.Forms.Panel
    Friend WithEvents pnlMenuSearch As System.Windows.Forms.Panel
    Friend WithEvents Label4 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label3 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtSearchTEXT As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlLabelSearch As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkSearchInternet As ClassiInterfaccia.clsCheckBox
    Friend WithEvents txtSeachPATH As System.Windows.Forms.TextBox
    Friend WithEvents pnlSearchPath As System.Windows.Forms.Panel
    Friend WithEvents btnSearchBrowseFolder As ClassiInterfaccia.clsBoxButton
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pnlSearchResultWEB As System.Windows.Forms.Panel
    Friend WithEvents SplitterFolderInternet As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlSearchResultPATH As System.Windows.Forms.Panel
    Friend WithEvents WebBrowserIMAGE As WebBrowserImageSearch
    Friend WithEvents BackgroundWorkerSearchPATH As System.ComponentModel.BackgroundWorker
    Friend WithEvents FlowLayoutPanelResults As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TimerLoadImages As System.Windows.Forms.Timer
    Friend WithEvents ToolStripMenuItemART_COPY As ClassiInterfaccia.clsToolStripMenuItem
    Friend WithEvents btnSearch As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemART_EXPORT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents BackgroundWorkerLoadArticoli As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerRestartLoadArticoli As System.Windows.Forms.Timer
    Friend WithEvents ProgressBarLoadArticoli As ClassiInterfaccia.clsPanelProgressBarLikeVistaText
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
End Class
