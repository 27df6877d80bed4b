' Declares part of a DevExpress ribbon form. It holds the designer's controls: tree list columns,
' editor repository items, plan and actual labels, and a per-day duration grid with its filter
' button. It also holds fields for paths, a database name, a connection kind and run-state flags.
' Most of these fields are Public or Friend, so other code of the program can read and set them
' directly. The Dispose override releases the components container and then always hands off to
' the base form.
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports System.Data.OleDb
Imports DevExpress.Utils
Imports DevExpress.Utils.Editors
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Non-visual components are added to this container; Dispose releases it, so anything not
    ''' registered here is not released by this Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods bind to these objects with Handles clauses; assigning a new object
    ''' to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ribbonImageCollectionLarge As DevExpress.Utils.ImageCollection
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents TreeListColumn13 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemSpinEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents TreeListColumn8 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn18 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn9 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemMemoExEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit
    Friend WithEvents TreeListColumn3 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn4 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn10 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn11 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn5 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn17 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents TreeListColumn15 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn21 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn19 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn20 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn22 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn23 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemImageComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents TreeListColumn24 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn25 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents Container_Left As System.Windows.Forms.Panel
    ''' <summary>
    ''' Despite the Tbx_ prefix these are LabelControls, so they show text but take no typed input.
    ''' </summary>
    Friend WithEvents Tbx_Completed_Perc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Tbx_Work_Act As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Tbx_End_Act As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Tbx_Begin_Act As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Tbx_Work_Plan As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Tbx_End_Plan As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Tbx_Begin_Plan As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Lbl_LstDurationPerDay As System.Windows.Forms.Label
    Friend WithEvents Btn_FilterDurationPerDay As System.Windows.Forms.Button
    ''' <summary>
    ''' Grid whose four text columns are declared next.
    ''' </summary>
    Friend WithEvents Lst_DurationPerDay As System.Windows.Forms.DataGridView
    Friend WithEvents Col_Date As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Begin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_End As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Duration As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lbl_Complet As System.Windows.Forms.Label
    Friend WithEvents Lbl_Act As System.Windows.Forms.Label
    Friend WithEvents Lbl_Plan As System.Windows.Forms.Label
    Friend WithEvents Lbl_Work As System.Windows.Forms.Label
    Friend WithEvents Lbl_End As System.Windows.Forms.Label
    Friend WithEvents Lbl_Begin As System.Windows.Forms.Label
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController

    'DB Access classed
    Public retCode As Integer : ' common function return code
    ''' <summary>
    ''' Distinct Integer codes 1, 2 and 3, the same type as ConnType, so ConnType can be compared
    ''' against them.
    ''' </summary>
    Public Const X_CONN_SQL As Integer = 1
    Public Const X_CONN_JET As Integer = 2
    Public Const X_CONN_MYSQL As Integer = 3
    Public ScreenScale As Single
    Public HiDPI As Boolean
    ''' <summary>
    ''' Boolean fields start False until code sets them.
    ''' </summary>
    Public Skip_Filter_DurationPerDay As Boolean
    Public TimerIsRunning As Boolean
    ''' <summary>
    ''' Dim at class level makes this field Private, so, unlike its Public neighbours, only this
    ''' class can use it.
    ''' </summary>
    Dim SettingsPerformed As Boolean
    Public iFilter As Integer
    Public ColUnderMouse As Integer
    ''' <summary>
    ''' String fields start as Nothing, not an empty string, so calling a string method on one
    ''' before it is assigned throws.
    ''' </summary>
    Public APlanPath As String
    Public Data_Path As String
    Public Profile_Path_local As String
    Public DBName As String
    Public ConnType As Integer

    Public StoreFilename As String
    Public sRow1_last As String : ' holds the caption of row1 last
    Public TreeList_Fill_Performing As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only when disposing is True, and the check skips the
            ' container when it was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form's own cleanup still runs if disposing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
