' Sets up the main window at startup and writes its state back to the settings file when it
' closes. The load handler creates the INI handler first, because every later step reads from it.
' It restores the layout, then connects to the database file named in the settings and validates
' it before filling the combo boxes, list view, tree view and context menu. Any failure sets
' blnErrorFlag, shows a message, disposes cn and closes the form. The close handler checks that
' flag, so FinalizeForm only saves the layout, search strings, list settings and data source after
' a successful start.
Option Strict On
Option Explicit On

Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "フィールド"

#End Region

#Region "Formのイベントプロシージャ"

    '概要: Form1のロードイベントプロシージャ
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each initializer below either throws or rethrows its errors, so any failure from the
        ' settings file, the database or the controls ends in the Catch block below and is shown
        ' the same way.
        Try
            '各種初期化

            '不可視
            Me.Visible = False

            'エラーフラグ初期化
            blnErrorFlag = False

            'Form1初期化中の指定
            mblnInitializeFlag = True

            'イニファイルハンドラの生成
            Dim strMDBPathDefault As String
            ' The settings file is always looked up next to the executable, not in the current
            ' working directory.
            Dim strIniPath As String = IO.Path.Combine(Application.StartupPath, conININame)
            ' The handler must exist before InitializeForm runs, because every setting read during
            ' startup goes through it.
            iniFileHandler = New IniFileHandler(strIniPath)

            ' InitializeForm must run before OpenMDB: it sets blnDatabasePath, which
            ' InitializeTitle reads when ConnectMDB builds the title bar text.
            InitializeForm()

            '既定のデータベースパス
            strMDBPathDefault = IO.Path.Combine(Application.StartupPath, conDefaultName)

            'データベースパスを設定ファイルより取得
            Dim strMDBPath As String
            ' With no DataSource key, the default path in the startup folder is used; ConnectMDB
            ' later creates that file from the template if it is missing.
            strMDBPath = iniFileHandler.GetIniString("Common", "DataSource", strMDBPathDefault)
            'データベースパスが空の場合
            If strMDBPath = "" Then
                ' A blank setting also falls back to the default path, so the connection never
                ' gets an empty data source.
                strMDBPath = strMDBPathDefault
            End If

            'データベース接続設定・開始時処理・データベースのチェック
            If OpenMDB(strMDBPath) = False Then
                'エラーフラグ
                blnErrorFlag = True

                '可視
                Me.Visible = True

                ' This branch covers a file that opened but lacks one of the tables CheckMDB
                ' probes; a file that could not be opened at all throws instead and reaches the
                ' Catch block.
                MsgBox("'TagLister' のデータベースではありません。", MsgBoxStyle.Critical)

                '終了時処理
                If cn IsNot Nothing Then
                    cn.Dispose()
                End If

                ' blnErrorFlag is already set, so the FormClosed handler raised by this call skips
                ' FinalizeForm and does not write a half-built state back to the settings file.
                Me.Close()

                ' Leaves before the list view and its sorter are created, so the rest of Load
                ' never touches the closed connection.
                Return
            End If

            '基本タグ情報テーブル初期化
            InitializeBaseTagDef(Nothing)

            'コンボボックス2初期化
            InitializeComboBox2()

            'コンボボックス3初期化
            InitializeComboBox3()

            'ListView1初期化
            InitializeListView()

            'TreeView1初期化
            InitializeTreeView()

            'コンテキストメニュー初期化
            InitializeContextMenu()

            '可視
            Me.Visible = True

            'Form1初期化終了
            mblnInitializeFlag = False

        Catch ex As Exception
            'エラーフラグ
            blnErrorFlag = True

            '可視
            Me.Visible = True

            ' Errors rethrown unchanged by ConnectMDB, InitializeForm and InitializeListView
            ' surface here with their original message. Examples are a missing template file, an
            ' unparsable Boolean setting or an out-of-range sort column.
            MsgBox(ex.Message, MsgBoxStyle.Critical)

            '終了時処理
            If cn IsNot Nothing Then
                cn.Dispose()
            End If

            Me.Close()
        End Try

    End Sub

    '概要: Form1のフォームクローズイベントプロシージャ
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'エラーフラグ
        If blnErrorFlag = False Then
            '終了時処理
            FinalizeForm()
        End If
    End Sub

#End Region

#Region "メソッド オプション更新後処理"

    '概要: オプション更新後の処理メソッド
    Public Sub AfterUpdateOption()

        'タイトルバーの初期化
        InitializeTitle()

        'タグ情報の表示がオフの場合
        If blnTagInformation = False Then
            ' When tag information display is turned off, clearing the label removes any text left
            ' from before the option change.
            ToolStripStatusLabel1.Text = ""
        End If

    End Sub

#End Region

#Region "メソッド アプリケーション設定更新後処理"

    '概要: アプリケーション設定更新後の処理メソッド
    Public Sub AfterUpdateAppliSetting()

        'コンテキストメニュー初期化
        InitializeContextMenu()

    End Sub

#End Region

#Region "メソッド ConnectMDB"

    '概要: Form1のConnectMDBメソッド
    Private Sub ConnectMDB(ByVal strMDBPath As String)

        ' Prepares cn for the given path without opening it. If the target file does not exist,
        ' the template database from the startup folder is copied there first, so a new path
        ' yields a fresh, valid database.
        Try
            '空のデータベースのパス
            Dim strDBPath As String
            ' This is the template file that is copied when the requested database file is absent.
            strDBPath = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, conMDBName)

            '指定のデータベースが存在しない場合
            If IO.File.Exists(strMDBPath) = False Then
                '空のデータベースが存在する場合
                If IO.File.Exists(strDBPath) Then
                    'データベースのコピー
                    IO.File.Copy(strDBPath, strMDBPath, True)
                Else
                    'メッセージ作成
                    Throw New System.Exception("'TagLister' の起動に必要なファイル 'database' がありません。")
                End If
            End If

            'データベース接続文字列
            Dim strConnectionString As String
            strConnectionString = ""

            '接続文字列ビルダー生成
            Dim cb As New OleDbConnectionStringBuilder()

            ' The connection string is built through OleDbConnectionStringBuilder, so the path and
            ' extra properties are quoted correctly. The "Mode" entry asks for exclusive sharing,
            ' so the file cannot be opened alongside another connection while this one is open.
            cb.Provider = "Microsoft.JET.OLEDB.4.0"
            cb.DataSource = strMDBPath
            cb("Mode") = "Share Exclusive"
            cb("Jet OLEDB:Database Password") = "test"

            strConnectionString = cb.ConnectionString

            cb = Nothing

            ' cn must already be instantiated when this runs; only its ConnectionString is
            ' replaced, so the same connection object is reused.
            cn.ConnectionString = strConnectionString

            'タイトルバーの初期化
            InitializeTitle()

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "メソッド OpenMDB"

    ''' <summary>
    ''' Connects cn to strMDBPath (ConnectMDB copies the template where no file is), opens it and
    ''' checks it. False when the file is not a database of this program; cn is closed then.
    ''' </summary>
    Private Function OpenMDB(ByVal strMDBPath As String) As Boolean
        ' Any exception from copying, connecting or opening propagates to the caller; only a
        ' failed table probe is turned into a False return.
        ConnectMDB(strMDBPath)
        cn.Open()

        '失敗:真 成功:偽
        If CheckMDB(cn) Then
            ' Closes the connection before reporting failure, so a rejected file is not left held
            ' open.
            cn.Close()
            Return False
        End If
        Return True
    End Function

#End Region

#Region "メソッド CheckMDB"

    '概要: Form1のCheckMDBメソッド
    Private Function CheckMDB(ByVal pcn As OleDbConnection) As Boolean

        ' Returns True on failure and False on success, the reverse of OpenMDB. pcn must already
        ' be open, because each probe runs a query on it.
        Dim cm As OleDbCommand = pcn.CreateCommand()
        Dim dr As OleDbDataReader = Nothing

        ' Each query reads every column of one table that the program needs. A missing table makes
        ' ExecuteReader throw, and the Catch block turns that into True. For example, a file
        ' without tblTagDef passes the first seven probes and fails on the eighth.
        Try
            'データベースのテーブルの確認
            cm.CommandText = "select * from DUAL"
            dr = cm.ExecuteReader()
            ' Each reader is closed before the next ExecuteReader, because an OleDb connection
            ' allows only one open data reader at a time.
            dr.Close()
            cm.CommandText = "select * from INI"
            dr = cm.ExecuteReader()
            dr.Close()
            cm.CommandText = "select * from tblExternalApplicationDef"
            dr = cm.ExecuteReader()
            dr.Close()
            cm.CommandText = "select * from tblFileReadDef"
            dr = cm.ExecuteReader()
            dr.Close()
            cm.CommandText = "select * from tblKeywordDef"
            dr = cm.ExecuteReader()
            dr.Close()
            cm.CommandText = "select * from tblMainData"
            dr = cm.ExecuteReader()
            dr.Close()
            cm.CommandText = "select * from tblTagData"
            dr = cm.ExecuteReader()
            dr.Close()
            cm.CommandText = "select * from tblTagDef"
            dr = cm.ExecuteReader()
            dr.Close()

            'エラーフラグ
            CheckMDB = False

        Catch ex As Exception
            'エラーフラグ
            CheckMDB = True

        Finally
            ' Runs on success and on failure, so the reader that was open when a probe failed is
            ' also released.
            If dr IsNot Nothing Then
                dr.Dispose()
                dr = Nothing
            End If

            If cm IsNot Nothing Then
                cm.Dispose()
                cm = Nothing
            End If

        End Try

    End Function

#End Region

#Region "メソッド InitializeTitle"

    '概要: Form1のInitializeTitleメソッド
    Private Sub InitializeTitle()

        ' cn.DataSource comes from the connection string, so the path can be shown even before the
        ' connection is opened.
        If blnDatabasePath = True Then
            Me.Text = conAppliTitle & " - [" & cn.DataSource & "]"
        Else
            Me.Text = conAppliTitle
        End If

    End Sub

#End Region

#Region "メソッド InitializeForm"

    '概要: Form1のInitializeFormメソッド
    Private Sub InitializeForm()
        ' Applies the layout saved by FinalizeForm and sets the two option flags blnDatabasePath
        ' and blnTagInformation. Values are only read here; nothing is written back until the form
        ' closes.
        Dim intHeight As Integer
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer

        Try
            'フォーム
            With Me

                'ステータスバー タグ情報表示ラベル
                .ToolStripStatusLabel1.Text = ""
                'ステータスバー 件数表示ラベル
                .ToolStripStatusLabel2.Text = ""
                'ステータスバー ソートカラム表示ラベル
                .ToolStripStatusLabel3.Text = ""
                'ステータスバー 装飾カラム表示ラベル
                .ToolStripStatusLabel4.Text = ""

                'ウィンドウの状態
                Select Case iniFileHandler.GetIniString("Common", "WindowState", "Normal")
                    ' A WindowState value that matches none of these three strings leaves the
                    ' form's current state unchanged.
                    Case "Normal"
                        .WindowState = FormWindowState.Normal
                    Case "Minimized"
                        .WindowState = FormWindowState.Minimized
                    Case "Maximized"
                        .WindowState = FormWindowState.Maximized
                End Select

                ' With no saved bounds the window opens at 0,0 with a size of 640 by 480. When the
                ' saved state is Minimized or Maximized, these are the restore bounds written by
                ' FinalizeForm.
                intLeft = iniFileHandler.GetIniInt("Common", "Left", 0)
                intTop = iniFileHandler.GetIniInt("Common", "Top", 0)
                intWidth = iniFileHandler.GetIniInt("Common", "Width", 640)
                intHeight = iniFileHandler.GetIniInt("Common", "Height", 480)
                .SetDesktopBounds(intLeft, intTop, intWidth, intHeight)

                'SplitContainer1 スプリット ディスタンス
                .SplitContainer1.SplitterDistance = iniFileHandler.GetIniInt( _
                    "Common", "SplitterDistance", 260)

                'メニューバー 実行
                .ToolStripMenuItemRun.Enabled = False
                'メニューバー 削除
                .ToolStripMenuItemDelete.Enabled = False

                'ツールバー1 実行
                .ToolStripButtonRun.Enabled = False
                'ツールバー1 削除
                .ToolStripButtonDelete.Enabled = False

                'ツールストリップ
                If iniFileHandler.GetIniInt("Common", "Toolbar1", -1) = -1 Then
                    'ツールバー1
                    .ToolStrip1.Visible = True
                    'ツールバー メニュー ツールバー
                    .ToolStripMenuItemToolStrip1.Checked = True
                Else
                    'ツールバー1
                    .ToolStrip1.Visible = False
                    'ツールバー メニュー ツールバー
                    .ToolStripMenuItemToolStrip1.Checked = False
                End If

                'ステータスバー
                If iniFileHandler.GetIniInt("Common", "Statusbar", -1) = -1 Then
                    'ステータスバー
                    .StatusStrip1.Visible = True
                    'ツールバー メニュー ステータスバー
                    .ToolStripMenuItemStatusStrip.Checked = True
                Else
                    'ステータスバー
                    .StatusStrip1.Visible = False
                    ' Hiding the bottom tool strip panel as well removes the empty area the status
                    ' strip would otherwise leave.
                    .ToolStripContainer1.BottomToolStripPanelVisible = False
                    'ツールバー メニュー ステータスバー
                    .ToolStripMenuItemStatusStrip.Checked = False
                End If

                'データベースパスをタイトルバーに表示フラグ 一般オプション
                blnDatabasePath = CBool(iniFileHandler.GetIniString("Common", "DatabasePath", "0"))

                'タグ情報を起動時に表示フラグ 動作オプション
                blnTagInformation = CBool(iniFileHandler.GetIniString("Common", "TagInformation", "0"))

                'ListView1 ビュー 項目の表示方法
                Select Case iniFileHandler.GetIniInt("List", "View", 1)
                    ' Cases compare against the numeric value of the View enum. The default of 1
                    ' is View.Details, so that is the item checked on first start. A stored value
                    ' matching none of these four cases checks no view item.
                    Case CInt(View.LargeIcon)
                        'メニューバー 大アイコン
                        .ToolStripMenuItemLargeIcon.CheckState = CheckState.Checked
                        'ツールバー1 大アイコン
                        .ToolStripMenuItemLargeIcon2.CheckState = CheckState.Checked
                    Case CInt(View.SmallIcon)
                        'メニューバー 小アイコン
                        .ToolStripMenuItemSmallIcon.CheckState = CheckState.Checked
                        'ツールバー1 小アイコン
                        .ToolStripMenuItemSmallIcon2.CheckState = CheckState.Checked
                    Case CInt(View.List)
                        'メニューバー 一覧
                        .ToolStripMenuItemList.CheckState = CheckState.Checked
                        'ツールバー1 一覧
                        .ToolStripMenuItemList2.CheckState = CheckState.Checked
                    Case CInt(View.Details)
                        'メニューバー 詳細
                        .ToolStripMenuItemDetail.CheckState = CheckState.Checked
                        'ツールバー1 詳細
                        .ToolStripMenuItemDetail2.CheckState = CheckState.Checked
                End Select

                'ListView1 ListViewItemSorter 並び順
                Select Case iniFileHandler.GetIniInt("List", "SortColumn", 0)
                    ' Only the menu and toolbar items for the saved sort column are checked. A
                    ' value outside 0 to 8 checks none, although InitializeListView would then
                    ' fail when it indexes that column.
                    Case 0
                        'メニューバー タイトル
                        .ToolStripMenuItemTitle.Checked = True
                        'ツールバー1 タイトル
                        .ToolStripMenuItemTitle2.Checked = True
                    Case 1
                        'メニューバー ファイル名
                        .ToolStripMenuItemName.Checked = True
                        'ツールバー1 ファイル名
                        .ToolStripMenuItemName2.Checked = True
                    Case 2
                        'メニューバー フルパス
                        .ToolStripMenuItemPath.Checked = True
                        'ツールバー1 フルパス
                        .ToolStripMenuItemPath2.Checked = True
                    Case 3
                        'メニューバー 拡張子
                        .ToolStripMenuItemExtension.Checked = True
                        'ツールバー1 拡張子
                        .ToolStripMenuItemExtension2.Checked = True
                    Case 4
                        'メニューバー サイズ
                        .ToolStripMenuItemSize.Checked = True
                        'ツールバー1 サイズ
                        .ToolStripMenuItemSize2.Checked = True
                    Case 5
                        'メニューバー 更新日時
                        .ToolStripMenuItemDateUpdate.Checked = True
                        'ツールバー1 更新日時
                        .ToolStripMenuItemDateUpdate2.Checked = True
                    Case 6
                        'メニューバー 登録日時
                        .ToolStripMenuItemDateRegist.Checked = True
                        'ツールバー1 登録日時
                        .ToolStripMenuItemDateRegist2.Checked = True
                    Case 7
                        'メニューバー 最終実行日時
                        .ToolStripMenuItemDateAccess.Checked = True
                        'ツールバー1 最終実行日時
                        .ToolStripMenuItemDateAccess2.Checked = True
                    Case 8
                        'メニューバー 実行回数
                        .ToolStripMenuItemRunCount.Checked = True
                        'ツールバー1 実行回数
                        .ToolStripMenuItemRunCount2.Checked = True
                End Select

            End With

        Catch ex As Exception
            ' Rethrows unchanged, so the Catch block in Form1_Load shows the message. For example,
            ' a DatabasePath value that CBool cannot convert ends up there.
            Throw

        End Try

    End Sub

#End Region

#Region "メソッド InitializeComboBox2"

    '概要: Form1のInitializeComboBox2メソッド
    Private Sub InitializeComboBox2()
        'データテーブルの生成
        Dim dtComboBox2DataSource As New DataTable

        'データテーブルの列の設定
        With dtComboBox2DataSource.Columns
            ' Id is the value member, so code reading SelectedValue gets 1, 2 or 3 rather than the
            ' display text.
            .Add("Id", GetType(Integer))
            .Add("Range", GetType(String))
        End With

        'データテーブルの行の設定
        With dtComboBox2DataSource.Rows
            .Add(1, "タイトル")
            .Add(2, "ファイル名")
            .Add(3, "フルパス")
        End With

        'コンボボックス2
        With Me.ComboBox2
            'データソースにデータテーブルを設定
            .DataSource = dtComboBox2DataSource
            '値のプロパティにIdを設定
            .ValueMember = "Id"
            '表示されるテキストのプロパティにRangeを設定
            .DisplayMember = "Range"
        End With

    End Sub

#End Region

#Region "メソッド　InitializeComboBox3"

    '概要: Form1のInitializeComboBox3メソッド
    Private Sub InitializeComboBox3()

        ' Restores the search history that FinalizeForm saved as String[1] to String[n]. A count
        ' of 0 or a missing key adds nothing.
        Dim intIndexMax As Integer
        Dim intIndex As Integer

        '入力文字列の個数
        intIndexMax = iniFileHandler.GetIniInt("Search", "StringCounts", 0)

        'コンボボックス3 入力文字列を設定
        With Me.ComboBox3
            ' The keys are 1-based, matching FinalizeForm, which writes item intIndex - 1 under
            ' key String[intIndex].
            For intIndex = 1 To intIndexMax
                .Items.Add(iniFileHandler.GetIniString( _
                    "Search", "String[" & intIndex & "]", ""))
            Next intIndex
        End With

    End Sub

#End Region

#Region "メソッド InitializeListView"

    '概要: Form1のInitializeListViewメソッド
    Private Sub InitializeListView()
        ' Builds the nine columns from saved widths and positions and marks the saved sort column.
        ' It also creates the empty virtual item list and the comparer that FinalizeForm later
        ' reads back.
        Dim intView As Integer       'ListView1 ビュー 項目の表示方法
        Dim column As Integer        'ListView1 ListViewItemSorter カラムインデックス
        Dim order As SortOrder       'ListView1 ListViewItemSorter 並び（順）

        '初期設定値を取得します。
        intView = iniFileHandler.GetIniInt("List", "View", 1)                   'ビュー
        ' The sort column also selects the column that receives an image index of 5 + (order - 1).
        ' Ascending (1) gives 5 and Descending (2) gives 6. A column outside 0 to 8 throws when it
        ' is indexed, and Form1_Load reports the error.
        column = iniFileHandler.GetIniInt("List", "SortColumn", 0)              'カラム
        order = CType(iniFileHandler.GetIniInt("List", "SortOrder", 1), SortOrder)  '並び

        Try
            'ListView1
            With Me.ListView1

                'ListView1 ビュー 項目の表示方法
                .View = CType(intView, View)

                'ListView1 項目とサブアイテム コレクション
                With .Columns
                    ' Clearing first guarantees exactly nine columns, so index n - 1 always
                    ' corresponds to settings key [n].
                    .Clear()
                    .Add("タイトル", iniFileHandler.GetIniInt("List", "Width[1]", 100), HorizontalAlignment.Left)
                    .Add("ファイル名", iniFileHandler.GetIniInt("List", "Width[2]", 100), HorizontalAlignment.Left)
                    .Add("フルパス", iniFileHandler.GetIniInt("List", "Width[3]", 100), HorizontalAlignment.Left)
                    .Add("拡張子", iniFileHandler.GetIniInt("List", "Width[4]", 100), HorizontalAlignment.Left)
                    .Add("サイズ", iniFileHandler.GetIniInt("List", "Width[5]", 100), HorizontalAlignment.Right)
                    .Add("更新日時", iniFileHandler.GetIniInt("List", "Width[6]", 100), HorizontalAlignment.Left)
                    .Add("登録日時", iniFileHandler.GetIniInt("List", "Width[7]", 100), HorizontalAlignment.Left)
                    .Add("最終実行日時", iniFileHandler.GetIniInt("List", "Width[8]", 100), HorizontalAlignment.Left)
                    .Add("実行回数", iniFileHandler.GetIniInt("List", "Width[9]", 100), HorizontalAlignment.Right)
                End With

                'カラムの位置
                .Columns(0).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[1]", 0)
                ' The default positions equal each column's own index, so the original order is
                ' kept when no positions were saved.
                .Columns(1).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[2]", 1)
                .Columns(2).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[3]", 2)
                .Columns(3).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[4]", 3)
                .Columns(4).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[5]", 4)
                .Columns(5).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[6]", 5)
                .Columns(6).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[7]", 6)
                .Columns(7).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[8]", 7)
                .Columns(8).DisplayIndex = iniFileHandler.GetIniInt("List", "Position[9]", 8)

                'ListView1 ソートカラムに並び順の画像番号を設定
                .Columns(column).ImageIndex = 5 + (order - 1)

            End With

            '仮想のListViewItemのリスト
            ListViewVirtualItemList = New System.Collections.Generic.List(Of ListViewVirtualItem)

            '仮想のListViewItem用のIComparer
            ListViewVirtualItemSorter = New ListViewVirtualItemComparer(column, order)

        Catch ex As Exception
            ' Rethrows unchanged, so Form1_Load reports the error and closes the form.
            Throw

        End Try

    End Sub

#End Region

#Region "メソッド FinalizeForm"

    '概要: Form1のFinalizeFormメソッド
    Private Sub FinalizeForm()
        ' Writes the current layout, search history, list settings and data source to the settings
        ' file. Then it closes the handler and disposes cn. It relies on
        ' ListViewVirtualItemSorter, which exists only after a successful load; this is why
        ' FormClosed calls it only when blnErrorFlag is False. The results of SetIniString are
        ' stored but never checked.
        Dim intResult As Integer

        Dim intIndex As Integer

        With Me

            'ウィンドウの状態保存
            Select Case .WindowState
                Case FormWindowState.Normal
                    intResult = iniFileHandler.SetIniString("Common", "WindowState", "Normal")
                    intResult = iniFileHandler.SetIniString("Common", "Left", .DesktopBounds.Left.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Top", .DesktopBounds.Top.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Width", .DesktopBounds.Width.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Height", .DesktopBounds.Height.ToString)
                ' While minimized or maximized, RestoreBounds gives the normal window rectangle.
                ' This keeps the saved size usable by SetDesktopBounds on the next start, instead
                ' of saving the bounds of a minimized or full-screen window.
                Case FormWindowState.Minimized
                    intResult = iniFileHandler.SetIniString("Common", "WindowState", "Minimized")
                    intResult = iniFileHandler.SetIniString("Common", "Left", .RestoreBounds.Left.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Top", .RestoreBounds.Top.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Width", .RestoreBounds.Width.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Height", .RestoreBounds.Height.ToString)
                Case FormWindowState.Maximized
                    intResult = iniFileHandler.SetIniString("Common", "WindowState", "Maximized")
                    intResult = iniFileHandler.SetIniString("Common", "Left", .RestoreBounds.Left.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Top", .RestoreBounds.Top.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Width", .RestoreBounds.Width.ToString)
                    intResult = iniFileHandler.SetIniString("Common", "Height", .RestoreBounds.Height.ToString)
            End Select

            'SplitContainerのスプリットディスタンス
            intResult = iniFileHandler.SetIniString("Common", "SplitterDistance", .SplitContainer1.SplitterDistance.ToString)

            'ツールバーの表示・非表示
            intResult = iniFileHandler.SetIniString("Common", "Toolbar1", CInt(.ToolStrip1.Visible).ToString)

            'ステータスバーの表示・非表示
            intResult = iniFileHandler.SetIniString("Common", "Statusbar", CInt(.StatusStrip1.Visible).ToString)

            'データソース
            intResult = iniFileHandler.SetIniString("Common", "DataSource", cn.DataSource)

            '入力文字列の個数
            intResult = iniFileHandler.SetIniString("Search", "StringCounts", .ComboBox3.Items.Count.ToString)
            'コンボボックス3
            For intIndex = 1 To .ComboBox3.Items.Count
                ' In VB, CInt(True) is -1, which is exactly what InitializeForm tests for, so a
                ' visible toolbar or status bar is saved as -1 and restored as visible.
                intResult = iniFileHandler.SetIniString("Search", "String[" & intIndex & "]", .ComboBox3.Items(intIndex - 1).ToString)
            Next intIndex

            'ビュー
            intResult = iniFileHandler.SetIniString("List", "View", CStr(CInt(.ListView1.View)))
            'カラム
            intResult = iniFileHandler.SetIniString("List", "SortColumn", CStr(ListViewVirtualItemSorter.Column))
            '並び
            intResult = iniFileHandler.SetIniString("List", "SortOrder", CStr(CInt(ListViewVirtualItemSorter.Order)))

            'ListView1
            With .ListView1
                'ListView1 項目とサブアイテム コレクション
                'カラム幅
                intResult = iniFileHandler.SetIniString("List", "Width[1]", CStr(.Columns(0).Width))
                ' Width[n] is written from column n - 1, the same mapping InitializeListView uses
                ' to read the widths.
                intResult = iniFileHandler.SetIniString("List", "Width[2]", CStr(.Columns(1).Width))
                intResult = iniFileHandler.SetIniString("List", "Width[3]", CStr(.Columns(2).Width))
                intResult = iniFileHandler.SetIniString("List", "Width[4]", CStr(.Columns(3).Width))
                intResult = iniFileHandler.SetIniString("List", "Width[5]", CStr(.Columns(4).Width))
                intResult = iniFileHandler.SetIniString("List", "Width[6]", CStr(.Columns(5).Width))
                intResult = iniFileHandler.SetIniString("List", "Width[7]", CStr(.Columns(6).Width))
                intResult = iniFileHandler.SetIniString("List", "Width[8]", CStr(.Columns(7).Width))
                intResult = iniFileHandler.SetIniString("List", "Width[9]", CStr(.Columns(8).Width))

                'カラム位置
                intResult = iniFileHandler.SetIniString("List", "Position[1]", CStr(.Columns(0).DisplayIndex))
                intResult = iniFileHandler.SetIniString("List", "Position[2]", CStr(.Columns(1).DisplayIndex))
                intResult = iniFileHandler.SetIniString("List", "Position[3]", CStr(.Columns(2).DisplayIndex))
                intResult = iniFileHandler.SetIniString("List", "Position[4]", CStr(.Columns(3).DisplayIndex))
                intResult = iniFileHandler.SetIniString("List", "Position[5]", CStr(.Columns(4).DisplayIndex))
                intResult = iniFileHandler.SetIniString("List", "Position[6]", CStr(.Columns(5).DisplayIndex))
                intResult = iniFileHandler.SetIniString("List", "Position[7]", CStr(.Columns(6).DisplayIndex))
                intResult = iniFileHandler.SetIniString("List", "Position[8]", CStr(.Columns(7).DisplayIndex))
                intResult = iniFileHandler.SetIniString("List", "Position[9]", CStr(.Columns(8).DisplayIndex))

            End With

        End With

        'イニファイルハンドラのクローズし
        'イニファイルハンドラの解放
        If iniFileHandler IsNot Nothing Then
            ' Closing the handler comes after every SetIniString call above; the handler is set to
            ' Nothing afterwards, so it cannot be used again.
            iniFileHandler.Close()
            iniFileHandler = Nothing
        End If

        '終了時処理

        If cn IsNot Nothing Then
            ' cn is disposed last, after its DataSource has been saved for the next start.
            cn.Dispose()
        End If

    End Sub

#End Region

End Class
