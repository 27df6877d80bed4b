' Builds the main form in a fixed order: the default skin and screen scale are set before the
' designer creates the controls, the ribbon skin gallery is filled from the created controls, and
' then the tree list's column positions are cached in ColIDs. Main runs only after every ColIDs
' field has been filled, so it and later code can address tree list cells by index instead of by
' column name. The form also holds shared state such as the OLE DB connection, resource lists,
' filters and the registry root paths.
Imports System.Drawing
Imports DevExpress.Data.Helpers
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars.Helpers
Imports DevExpress.Utils
Imports Microsoft.Win32
Imports DevExpress.XtraBars.Docking
Imports System.Data.OleDb
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraTreeList
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private WithEvents treeListColumn2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Private WithEvents TreeListColumn16 As DevExpress.XtraTreeList.Columns.TreeListColumn

    Private WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Private WithEvents ImageCollection2 As DevExpress.Utils.ImageCollection
    Private WithEvents ImageCollectionNote32 As DevExpress.Utils.ImageCollection
    Private WithEvents ImageCollectionNote16 As DevExpress.Utils.ImageCollection


    ''' <summary>
    ''' The order inside this constructor matters, because InitSkinGallery and InitTreeListControl
    ''' use controls (rgbiSkins, treeList) that exist only after InitializeComponent has run.
    ''' </summary>
    Sub New()

        InitSkins()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        InitSkinGallery()
        InitTreeListControl()

    End Sub


    Dim Connection As New OleDbConnection
    Public Res As New Resource
    Public ColIDs As New STR_COLUMN_IDS
    Public Filters As New STR_FILTER

    ''' <summary>
    ''' The same registry path appears in two forms: the full form includes the hive for calls that
    ''' take a complete key name, and the short form is relative to the current-user hive.
    ''' </summary>
    Dim RegRoot As String = "HKEY_CURRENT_USER\Software\evvelin\A-Plan12\"
    Dim RegRootShort As String = "Software\evvelin\A-Plan12\"
    ''' <summary>
    ''' Field initializers run before the body of Sub New, so this time is taken before InitSkins
    ''' starts.
    ''' </summary>
    Public AppStartTime As Date = Now
    Public ValuesToStore As Boolean = False

    Dim LightGreen2 As Color = Color.FromArgb(192, 255, 192)

    Dim ResourceGroups As New List(Of ResourceGroup)
    Dim Resources As New List(Of Resource)


    Sub InitSkins()

        ' default skin has to be set early, due to the combobox population (otherwise no skin stored in New-Records can be produced)
        UserLookAndFeel.Default.SetSkinStyle("DevExpress Style")

        ' detect screen scale for form setup
        ScreenScale = CSng(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop\WindowMetrics", "AppliedDPI", "96") / 96)

    End Sub

    Private Sub InitSkinGallery()
        SkinHelper.InitSkinGallery(rgbiSkins, True)
    End Sub

    Private Sub InitTreeListControl()

        ' Each AbsoluteIndex is stored so other code can reach cells by index without looking up
        ' the column again.
        ColIDs.Name = treeList.Columns("Name").AbsoluteIndex
        ColIDs.No = treeList.Columns("No").AbsoluteIndex
        ColIDs.tBegin_act = treeList.Columns("Begin_act").AbsoluteIndex
        ColIDs.tEnd_act = treeList.Columns("End_act").AbsoluteIndex
        ColIDs.Work_act = treeList.Columns("Work_act").AbsoluteIndex
        ColIDs.Note = treeList.Columns("Note").AbsoluteIndex
        ColIDs.Capacity = treeList.Columns("Capacity").AbsoluteIndex
        ColIDs.Duration_act = treeList.Columns("Duration_act").AbsoluteIndex
        ColIDs.Ord_ID = treeList.Columns("Ord_ID").AbsoluteIndex
        ColIDs.Pro_ID = treeList.Columns("Pro_ID").AbsoluteIndex
        ColIDs.Vor_ID = treeList.Columns("Vor_ID").AbsoluteIndex
        ColIDs.Dat_ID = treeList.Columns("Dat_ID").AbsoluteIndex
        ColIDs.Time_ID = treeList.Columns("Time_ID").AbsoluteIndex
        ' The Times field is filled from the column named No_of_Times, not from a column named
        ' Times.
        ColIDs.Times = treeList.Columns("No_of_Times").AbsoluteIndex
        ColIDs.Level = treeList.Columns("Level").AbsoluteIndex
        ColIDs.Completed = treeList.Columns("Completed").AbsoluteIndex
        ColIDs.CompletedPercent = treeList.Columns("CompletedPercent").AbsoluteIndex
        ColIDs.LastModification = treeList.Columns("LastModification").AbsoluteIndex

        ColIDs.tBegin_pld = treeList.Columns("Begin_pld").AbsoluteIndex
        ColIDs.tEnd_pld = treeList.Columns("End_pld").AbsoluteIndex
        ColIDs.Work_pld = treeList.Columns("Work_pld").AbsoluteIndex
        ColIDs.Work_act_div_pld = treeList.Columns("Work_act_div_pld").AbsoluteIndex
        ColIDs.Worktime_Realtime = treeList.Columns("Worktime_Realtime").AbsoluteIndex

        ColIDs.CompletedOld = treeList.Columns("CompletedOld").AbsoluteIndex
        ColIDs.CompletedPercentOld = treeList.Columns("CompletedPercentOld").AbsoluteIndex

        ' Main is called last, once every column index above is set.
        Main()

    End Sub


End Class
