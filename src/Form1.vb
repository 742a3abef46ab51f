' Holds the main form's list, settings and selection state fields, its control references, and its
' construction and disposal. The constructor builds the controls through InitializeComponent.
' Dispose releases the components container and then always hands off to the base Form's Dispose.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private ListViewVirtualItemList As List(Of ListViewVirtualItem)
    Private ListViewVirtualItemSorter As ListViewVirtualItemComparer
    Private iniFileHandler As IniFileHandler
    Private mcms1 As System.Windows.Forms.ContextMenuStrip
    Private blnErrorFlag As Boolean
    Private mblnInitializeFlag As Boolean
    Private mblnCollapseFlag As Boolean
    Private mintListIndex As Integer
    Private mstrPath As String
    Private mintId As Integer
    Private mintTagId As Integer
    Private mintRate As Integer
    Private mintRunCount As Integer
    ' What RefreshListView last listed, which ReloadTree lists again.
    Private mstrListSQL As String
    Private mstrListValue As String

#Region " Windows フォーム デザイナで必要です。 "

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents control fields are set before anything
    ''' uses them.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base Form's Dispose still runs if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose, not from the finalizer, and
            ' only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Owns the non-control components that Dispose releases; it can be Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Declaring controls WithEvents lets Handles clauses bind to them, and assigning a new
    ''' instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolStripMenuItemNewDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox

#End Region

End Class
