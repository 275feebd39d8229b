' Holds part of the stock form class: its disposal logic, designer-declared controls, and private
' fields for tree view, list view and report state. Dispose frees the designer's component
' container before handing off to the base form. The remaining fields are only declared here, and
' no code in this part reads or writes them.
Imports Pelviria.Classes
Imports Pelviria.MessageBus
Imports IXTETOR.db
Imports System.Windows.Forms.Form
Imports IXTETOR.Paperwork
Imports System.Management
Imports System.Drawing.Printing
Imports IXTETOR.Classes
Imports IXTETOR.Products
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports IXTETOR.Config.ListViews
Imports Pelviria.Pro.WPF.Views.Reports.ProductReporting
Imports Pelviria.Pro.WPF.Views.Reports
Imports IXTETOR.Config.Products

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmStock
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

#Region "REGION: Lifecycle Methods"


    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose( disposing As boolean)
        Try
            ' Components are released only on an explicit dispose. When disposing is False,
            ' managed objects must not be touched, and the container can be Nothing if the
            ' designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is always disposed, even if releasing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents tpPurchaseHistory As TabPage
    ''' <summary>
    ''' These hosts embed WPF content inside the WinForms form.
    ''' </summary>
    Friend WithEvents PurchaseHistoryElementHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents ProductHistoryElementHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents MainPanel As Panel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents BomIconImageList22 As ImageList
    Friend WithEvents tsbHelp As ToolStripButton
    Friend WithEvents TreeViewImages32 As ImageList
    Friend WithEvents BomIconImageList44 As ImageList

#End Region

    Private Const AssemblyIconColumnWidth As Integer = 28
    Private Const TreeViewItemHeight As Integer = 18

    Private _bomImageList As System.Windows.Forms.ImageList
    Private NodeToExpand As System.Windows.Forms.TreeNode
    Private Columns As List(Of IXTETOR.Config.ListViews.ListViewColumnData)
    ''' <summary>
    ''' Maps Integer keys to ListViewItem objects, and starts out as Nothing until something assigns
    ''' it.
    ''' </summary>
    Private ListviewCache As Dictionary(Of Integer, System.Windows.Forms.ListViewItem)
    Private _ExpandedTreeViewNodes As System.Windows.Forms.TreeNode
    Private _TreeViewSelectedNode As System.Windows.Forms.TreeNode
    Private PublishingTracker As System.Collections.ArrayList
    Private Categories As List(Of IXTETOR.db.ProductCategory)
    Private ProductReportView As Pelviria.Pro.WPF.Views.Reports.ProductReporting.ProductSalesReportView
    Private PurchaseReportView As Pelviria.Pro.WPF.Views.Reports.ProductReporting.PurchasesReportView

End Class
