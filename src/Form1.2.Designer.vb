Partial Class Form1
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private WithEvents ribbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Private WithEvents ribbonImageCollection, ribbonImageCollectionLarge As DevExpress.Utils.ImageCollection
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Private WithEvents ribbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Private WithEvents iAbout As DevExpress.XtraBars.BarButtonItem
    Private WithEvents iExpandAll As DevExpress.XtraBars.BarButtonItem
    Private WithEvents iCollapsAll As DevExpress.XtraBars.BarButtonItem
    Private WithEvents iExpandToLevel As DevExpress.XtraBars.BarButtonItem
    Private WithEvents rgbiSkins As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents iCompletedTasks As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iRuningTasks As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iTasksWithoutTimes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iAllTimes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iParentTimes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iLevel As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemSpinEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents iDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iSaveRestart As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iWorktime As DevExpress.XtraBars.BarButtonItem
    Private WithEvents homeRibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents iFunctions As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Private WithEvents filterRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Private WithEvents levelRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Private WithEvents skinsRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Private WithEvents exitRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Private WithEvents helpRibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Private WithEvents helpRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents iTasksWithTimes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iHelp As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents iSaveExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iResGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents iGroup As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ComboBox_Groups As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents iResource As DevExpress.XtraBars.BarEditItem
    Friend WithEvents ComboBox_Resources As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents iRestart As DevExpress.XtraBars.BarButtonItem
    Public WithEvents treeList As DevExpress.XtraTreeList.TreeList
    Private WithEvents treeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn12 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Private WithEvents treeListColumn6 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemDateEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents TreeListColumn7 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn14 As DevExpress.XtraTreeList.Columns.TreeListColumn
End Class
