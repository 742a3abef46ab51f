Imports System
Imports System.IO
Imports System.Collections
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sorts dropped paths into files and folders and asks once whether folders are searched
    ''' recursively. It then expands the folders into file paths and hands the whole list to
    ''' BackgroundWorker1.
    ''' </summary>
    Private Sub AddListItem(ByVal lstMix As ArrayList)

        '一応、無宣言だがわかりやすくしとく
        Dim boolRecurse As Boolean

        'ドロップされた項目の内容をふるい分ける為の変数

        Dim intFile As Integer = 0          'ドロップされた項目のうちファイルの数
        Dim intFolder As Integer = 0        '同フォルダの数

        ' Set to 1 for files only, 2 for folders only and 3 for both. When no dropped path exists
        ' as a file or a folder, no message box is shown, it stays 0, no case of the Select below
        ' matches, and an empty list is still handed to the worker.
        Dim intOption As Integer        '往々して条件分岐用のフラグは数字の方がわかりやすい

        Dim intNum As Integer

        '再帰
        Dim lstFile As New ArrayList
        ' Collects every file path to register. It is the argument passed to RunWorkerAsync at the
        ' end.
        Dim lstResult As New ArrayList

        Try

            ' Only counts here; the list itself is built after the user answers. A path that is
            ' neither an existing file nor an existing folder is counted in neither total.
            for each strIn As String in lstMix

                '
                '項目がフォルダかファイルかを確認
                '
                If File.Exists(strIn) Then
                    intFile += 1
                ElseIf Directory.Exists(strIn) Then
                    intFolder += 1
                End If
            next '次の項目へ
            '
            '項目の種類によってメッセージを変更
            '
            If intFile > 0 And intFolder > 0 Then
                ' For example, 2 folders and 1 file give the message "2件のフォルダ、1件のファイル…" with Yes,
                ' No and Cancel.
                intOption = 3
                ' DefaultButton1 makes Yes the default, so pressing Enter chooses the recursive
                ' search.
                SELECT CASE MsgBox(intFolder & "件のフォルダ、" & intFile & "件のファイルがドロップされました。" _
                                 & "登録しますか？" & vbCrLf & vbCrLf _
                                 & "サブフォルダ内のファイルも登録する場合は、[はい]を、" & vbCrLf _
                                 & "フォルダ直下のファイルのみを登録する場合は、[いいえ]をクリックして下さい。", _
                                   MsgBoxStyle.DefaultButton1 Or MsgBoxStyle.YesNoCancel Or _
                                   MsgBoxStyle.Question)
                    CASE MsgBoxResult.Yes     ' Yes が押された
                        boolRecurse = True

                    CASE MsgBoxResult.No     ' No が押された
                        boolRecurse = False

                    ' Cancel leaves before anything is disabled or started, so the drop has no
                    ' effect.
                    CASE MsgBoxResult.Cancel     ' Cancel が押された
                        Exit Sub
                    ' YesNoCancel returns only the three handled results.
                    CASE Else

                    End SELECT

            ElseIf intFile > 0 Then
                ' A files-only drop asks only OK or Cancel. boolRecurse keeps its default False,
                ' which case 1 never reads.
                intOption = 1
                If MsgBox(intFile & "件のファイルがドロップされました。登録しますか？", _
                          MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
            ElseIf intFolder > 0 Then
                ' Same three-way question as the mixed case, without the file count.
                intOption = 2

                SELECT CASE MsgBox(intFolder & "件のフォルダがドロップされました。登録しますか？" & vbCrLf & vbCrLf _
                                 & "サブフォルダ内のファイルも登録する場合は、[はい]を、" & vbCrLf _
                                 & "フォルダ直下のファイルのみを登録する場合は、[いいえ]をクリックして下さい。", _
                                   MsgBoxStyle.DefaultButton1 Or MsgBoxStyle.YesNoCancel Or _
                                   MsgBoxStyle.Question)
                    CASE MsgBoxResult.Yes     ' Yes が押された
                        boolRecurse = True

                    CASE MsgBoxResult.No     ' No が押された
                        boolRecurse = False

                    CASE MsgBoxResult.Cancel     ' Cancel が押された
                        Exit Sub
                End SELECT
            End If

            '
            '追加する項目のリストを作成
            '
            SELECT CASE intOption
                ' Selected by the flag set above, not by counting again, so the list is built to
                ' match the question the user answered.
                CASE 1      'ファイルだけの時
                    ' Files-only drops are passed on as dropped, without checking each path again.
                    lstResult.AddRange(lstMix)

                ' Each dropped entry is expanded with Directory.GetFiles. The search pattern "*"
                ' matches every file name, and the result holds files only, never folder paths.
                CASE 2      'フォルダだけの時
                    for intNum = 0 to lstMix.Count - 1

                        If boolRecurse = True Then
                            ' GetFiles returns full paths. A missing or unreadable folder throws;
                            ' the Throw below passes the exception on, and the drop handler shows
                            ' the message.
                            lstFile = New ArrayList(Directory.GetFiles(lstMix.Item(intNum).ToString, "*", SearchOption.AllDirectories))
                        Else
                            ' TopDirectoryOnly returns only the files directly inside the folder.
                            ' Files in its subfolders are not listed.
                            lstFile = New ArrayList(Directory.GetFiles(lstMix.Item(intNum).ToString, "*", SearchOption.TopDirectoryOnly))
                        End If

                        ' ファイル一覧をリストに入れる。
                        for each strIn As String in lstFile
                            lstResult.Add(strIn)
                        next '次のファイル名へ

                    next 'lstMixの次の項目へ

                ' Mixed drops check each path again and skip any entry that no longer exists. No
                ' duplicates are removed, so a file dropped together with its folder is listed
                ' twice.
                Case 3      '両方ある時

                    'lstMixの中身をひとつずつチェック
                    for intNum = 0 to lstMix.Count - 1

                        'ファイルかどうかの確認
                        If File.Exists(lstMix.Item(intNum).ToString) Then

                            'ファイルの時はそのままlstResultに追加
                            lstResult.Add(lstMix.Item(intNum))

                        'フォルダかどうかの確認
                        ElseIf Directory.Exists(lstMix.Item(intNum).ToString) Then

                            'フォルダの時はlstFile以下にすべてのファイル名を取得
                            If boolRecurse = True Then
                                ' Same expansion as case 2. File paths are added in the order
                                ' GetFiles returns them, after any files that appear earlier in
                                ' lstMix.
                                lstFile = New ArrayList(Directory.GetFiles(lstMix.Item(intNum).ToString, "*", SearchOption.AllDirectories))
                            Else
                                lstFile = New ArrayList(Directory.GetFiles(lstMix.Item(intNum).ToString, "*", SearchOption.TopDirectoryOnly))
                            End If

                            'lstFileの内容をlstResultに追加
                            for each strIn As String in lstFile
                                lstResult.Add(strIn)
                            next '次のファイル名へ
                        End If
                    next 'lstMixの次の項目へ
            End SELECT

            ' Reached only after a list was built without error. A GetFiles failure skips this
            ' block, so the controls are not disabled in that case.
            With Me
                '操作禁止
                .MenuStrip1.Enabled = False
                ' The menu, toolbar and mcms1 are disabled before the worker starts. This method
                ' does not enable them again.
                .ToolStrip1.Enabled = False
                ' RunWorkerAsync throws InvalidOperationException when the worker is already busy.
                ' The Catch rethrows it, and the drop handler shows the message.
                mcms1.Enabled = False

                '実行
                .BackgroundWorker1.RunWorkerAsync(lstResult)
            End With

        Catch ex As Exception
            '引き続きエラーをスロー
            Throw
        Finally
            ' Clearing the local reference does not affect the list already passed to
            ' RunWorkerAsync.
            lstFile = Nothing
            lstResult = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Clears the flag that BeforeCollapse set, so AfterSelect queries again. Between the two
    ''' events, a selection that the collapse itself moves onto the collapsing node does not refresh
    ''' the list view.
    ''' </summary>
    Private Sub TreeView1_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCollapse

        ' フラグ変更
        mblnCollapseFlag = False
    End Sub

    ''' <summary>
    ''' Shows the number of direct children only, not deeper descendants.
    ''' </summary>
    Private Sub TreeView1_AfterExpand(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand
        ' BeforeExpand has already replaced the placeholder, so this counts real children.
        ToolStripStatusLabel2.Text="展開 : " & e.Node.Nodes.Count
    End Sub

    ''' <summary>
    ''' Runs the node's search condition against the main table and shows the matching records
    ''' through RefreshListView. Selections made during initialisation or during a collapse are
    ''' ignored.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim strQuery As String              '実行するSQL
        Dim strArray() As String            'ノードのタグをスラッシュで分割した配列
        Try
            '1) ノード選択前の初期化中の場合は、何もしない
            If mblnInitializeFlag = True Then
                ' mblnInitializeFlag is only read here. While it is True, no query runs and the
                ' status label is left unchanged.
                Exit Sub
            End If

            '2) 折り畳み状態保持中の場合は、何もしない
            If mblnCollapseFlag = True Then
                ' True only between BeforeCollapse and AfterCollapse.
                Exit Sub
            End If

            ' A node tag has the form "kind 0 TagType TagId IsDate IsFurigana/condition". For "k 0
            ' 2 7 0 0/TagId=7", the query becomes SELECT * FROM tblMainData WHERE Id In (SELECT Id
            ' FROM tblTagData WHERE TagId=7). A tag with no "/" leaves strArray with one element,
            ' so strArray(1) throws, and the Catch shows the message.
            With TreeView1
                '3) 展開されている子のノード数をチェック
                If e.Node.Nodes.Count = 0 Then
                    ' The count shows 0 while the only child is the unloaded placeholder.
                    ToolStripStatusLabel2.Text="展開 : 0"
                ElseIf Len(e.Node.Nodes.Item(0).Tag) = 0 Then
                    '子のタグが未定義であれば、0を表示
                    ToolStripStatusLabel2.Text="展開 : 0"
                Else
                    '子のタグが定義されていれば、子のノード数を表示
                    ToolStripStatusLabel2.Text="展開 : " & e.Node.Nodes.Count
                End If

                '4) ノードのタグを分割 (a value in the condition may hold "/" itself)
                strArray = Split(e.Node.Tag.ToString(), "/", 2)

                '5) 検索条件のSQLを作成
                strQuery = "SELECT * FROM tblMainData " & _
                           "WHERE Id In (SELECT Id FROM tblTagData " & _
                           "WHERE " & strArray(1) & ")"

                '6) strQueryをSELECTしてリストビューを更新
                RefreshListView(strQuery)

            End With


        Catch ex As Exception
            ' Errors are shown and swallowed, so a bad tag never stops the tree from being used.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Set before the collapse changes the selection, so the AfterSelect that may follow exits
    ''' early.
    ''' </summary>
    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse

        ' フラグ設定
        mblnCollapseFlag = True
    End Sub

    ''' <summary>
    ''' Loads a node's children on first expansion, replacing the empty placeholder child. A "k" tag
    ''' (category) lists its tags or values. Any other tag (a value) lists the tags of every record
    ''' holding that value. Every added value and category node gets its own placeholder, so the
    ''' tree can be opened level by level.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand

        Dim boolParentTag As Boolean                    '上位がタグかどうか
        Dim boolMain As Boolean
        ' Created before the Try, so early exits still reach the Finally that disposes it.
        Dim cmd As OleDbCommand = cn.CreateCommand()
        ' Starts as Nothing so the Finally can tell whether a reader was ever opened.
        Dim dr As OleDbDataReader = Nothing

        ' TagId of the category node last opened in the Case Else loop. A change in it starts a
        ' new category node.
        Dim intNowTagId As Integer                      '処理しているタグID
        Dim intCount As Integer
        Dim nodeNow As TreeNode
        Dim nodeTemp As TreeNode
        Dim nodeChild As TreeNode
        Dim nodeValue As TreeNode
        Dim nodeParent As TreeNode
        Dim strTextParentFure As String
        Dim strTextYear As String
        Dim strTextMonth As String
        Dim strTextParent As String
        Dim strTextParentYear As String
        Dim strTextParentMonth As String
        ' Empty arrays so the variables are defined even when the node is a root and its parent
        ' tag is never split.
        Dim strArray3(-1) As String
        Dim strArray4(-1) As String

        Dim strQuery As String                          '実行するSQL
        ' For "k 0 2 7 -1 0/TagId=7", strArray(0) is "k 0 2 7 -1 0". strArray2 splits it into kind
        ' "k", TagType "2", TagId "7", IsDate "-1" and IsFurigana "0".
        Dim strArray() As String                        '子ノードのタグを分割した配列
        Dim strArray2() As String                       '親ノードのタグを分割した配列
        Dim strTextParentValue As String

        ' The order below matters: the already-loaded check must run before the placeholder is
        ' removed. Otherwise real children would be deleted one by one on each expansion.
        Try
            '1) 閉じられている場合、".Nodes.Count"が0になる
            If e.Node.Nodes.Count = 0 Then
                ToolStripStatusLabel2.Text="展開 : 0"
                ' A node with no children has nothing to load.
                Exit Sub
            End If

            '2) "長さが0でない"データが入っていれば、子ノードのデータは展開済みなので
            '   子ノード数を表示
            If Len(e.Node.Nodes.Item(0).Tag) > 0 Then
                ' Loaded children always carry a tag string, while the placeholder has none. So a
                ' first child with a non-empty tag means this node was filled before and is not
                ' queried again.
                ToolStripStatusLabel2.Text="展開 : " & e.Node.Nodes.Count
                Exit Sub
            End If

            '3) ダミーの子ノードを削除
            e.Node.Nodes.Remove(e.Node.Nodes.Item(0))
            ' The placeholder is removed first, so the new children become the node's only
            ' children.
            TreeView1.Tag = ""

            ' Leaves no node selected while the children are being rebuilt.
            TreeView1.SelectedNode = Nothing

            '4) ノード数・タグカウンタに0をセット
            intCount = 0

            '5) 子ノードのタグを取得
            strArray = Split(e.Node.Tag.ToString(), "/")                        '子ノード

            '子ノードが分類かタグかフォルダだけ見ているのは、親ノードはタグにしか無い為。
            strArray2 = Split(strArray(0), " ")

            '6) 選択されたノードがルートノードかどうかの確認
            If Tool.IsRoot(e.Node) = True Then
                'ルートだった場合、処理を分ける為にフラグをセット
                'メイン分類の場合、一階層下のタグを表示
                boolMain = True
            Else
                'メイン分類以外の場合は、一階層上(親)の情報を取得する
                '(実態はタグだけど)
                boolMain = False

                ' 上位のタグ情報をキー情報として使う
                strArray3 = Split(e.Node.Parent.Tag.ToString(), "/")
                ' Same field layout as the node's own tag: index 0 is the kind, 2 the TagType and
                ' 3 the TagId.
                strArray4 = Split(strArray3(0), " ")

                '上位タグの時
                If strArray4(0) = "k" And CInt(strArray4(2)) = conTagTypeBase Then
                    ' Only a parent that is a category of type conTagTypeBase filters the values
                    ' below by its TagId. For root nodes boolParentTag stays False.
                    boolParentTag = True
                Else
                    boolParentTag = False
                End If
            End If


            '7) 追加するノードのタグテキストを作成
            With e.Node.Nodes
                ' Decided by the kind field of the expanded node's own tag. "k" marks a category
                ' node; the value nodes built below use "v" and fall to Case Else.
                SELECT CASE strArray2(0)
                    ' ツリーに表示する要素が分類の時

                    '■ 分類テーブルを対象にSQL文を発行
                    Case "k"

                        '■ 書籍の時　→　常に、分類直下のタグを表示
                        If CInt(strArray2(2)) = conTagTypeBase Then

                            ' Lists the tags read by the setting whose id is field 3, plus every
                            ' tag of type conTagTypeFile. UNION removes duplicates, and only tags
                            ' enabled and visible in the tree are kept, ordered by type, priority
                            ' and id.
                            strQuery = "SELECT tblTagDef.TagType, tblTemp.TagId, " _
                                     & "tblTagDef.Name, tblTagDef.Priority, " _
                                     & "tblTagDef.IsDate, tblTagDef.IsFuriganaNode, " _
                                     & "tblTagDef.ImageKey " _
                                     & " FROM (SELECT tblRead.TagId " _
                                     & "         FROM tblFileReadDef AS tblRead " _
                                     & "        WHERE tblRead.SettingId=" & strArray2(3) _
                                     & "         GROUP BY tblRead.TagId UNION SELECT TagId FROM tblTagDef" _
                                     & " WHERE TagType=" & conTagTypeFile & ") AS tblTemp " _
                                     & "INNER JOIN tblTagDef ON tblTemp.TagId = tblTagDef.TagId" _
                                     & " WHERE tblTagDef.IsEnableTree=true" _
                                     & " AND tblTagDef.IsVisibleTree=true" _
                                     & " ORDER BY tblTagDef.TagType, tblTagDef.Priority," _
                                     & " tblTagDef.TagId"

                            cmd.CommandText = strQuery
                            dr = cmd.ExecuteReader
                            While dr.Read
                                'ノードにタグの情報をセットする
                                nodeNow = .Add(dr("Name").ToString)
                                'アイコン設定
                                nodeNow.ImageIndex = conImageIndexFolderClosed
                                ' CInt of a True flag gives -1, so a date tag with TagType 2 and
                                ' TagId 7 gets the tag "k 0 2 7 -1 0/TagId=7". Later branches test
                                ' for -1.
                                nodeNow.SelectedImageIndex = conImageIndexFolderOpened

                                '通常は、分類以下にタグ要素
                                nodeNow.Tag = Join(New String() {Join(New String() {"k", "0", dr("TagType").ToString, _
                                                   dr("TagId").ToString, CInt(dr("IsDate")).ToString, _
                                                   CInt(dr("IsFuriganaNode")).ToString}, " "), _
                                                   "TagId=" & dr("TagId").ToString}, "/")

                                ' The empty child makes the node expandable. Its Tag is unset, so
                                ' Len returns 0 and BeforeExpand treats the node as not yet
                                ' loaded.
                                nodeNow.Nodes.Add("")
                            End While
                            'データリーダを閉じる
                            dr.Close()
                        Else

                            '■ 書籍ではない場合  → タグor年

                            strTextParentYear = ""
                            ' Empty text differs from any 4- or 7-character header, so the first
                            ' date row always opens a year header.
                            strTextParentMonth = ""
                            ' "/dummy/" starts the comparison so the first row opens a reading
                            ' group, unless its reading equals that text.
                            strTextParentFure = "/dummy/"
                            strTextParentValue = "/dummy/"
                            ' Rows that open no header go straight under the expanded node.
                            nodeNow = e.Node
                            nodeParent = e.Node

                            ' When the parent is a base category, only values in records of that
                            ' category's TagId are listed.
                            If boolParentTag = True Then
                                ' 上位タグの値で絞り込む
                                strQuery = "SELECT tblTag.Value, tblTag.Furigana " _
                                         & " FROM tblTagData AS tblTag INNER JOIN tblMainData AS tblMain ON tblTag.Id=tblMain.Id" _
                                         & " WHERE tblTag.TagId=" & strArray2(3) _
                                         & " AND tblMain.TagId=" & strArray4(3) _
                                         & " GROUP BY tblTag.Value, tblTag.Furigana ORDER BY tblTag.Furigana, tblTag.Value"
                            Else
                                ' Without a parent filter, every distinct pair of value and
                                ' reading stored for this tag is listed.
                                strQuery = "SELECT tblTag.Value, tblTag.Furigana " _
                                         & " FROM tblTagData AS tblTag WHERE tblTag.TagId=" & strArray2(3) _
                                         & " GROUP BY tblTag.Value, tblTag.Furigana ORDER BY tblTag.Furigana, tblTag.Value"
                            End If

                            cmd.CommandText = strQuery
                            dr = cmd.ExecuteReader
                            While dr.Read
                                ' Field 4 is IsDate; -1 is a True flag stored through CInt.
                                If CInt(strArray2(4)) = -1 Then
                                    ' Substring needs at least 4 and 7 characters. A shorter value
                                    ' throws, the Catch below shows the message, and the nodes
                                    ' added so far stay. A 10-character value gives a year header
                                    ' of its first 4 characters and a month header of its first 7.
                                    strTextYear = dr("Value").ToString.Substring(0, 4)
                                    strTextMonth = dr("Value").ToString.Substring(0, 7)

                                    ' A header opens only when its text differs from the previous
                                    ' row's. The GROUP BY and ORDER BY keep equal values together.
                                    If strTextParentYear <> strTextYear Then
                                        ' The year header is added to the expanded node's own
                                        ' children. It becomes both nodeNow, for the month below,
                                        ' and the parent of the values.
                                        nodeNow = .Add(strTextYear)
                                        'アイコン設定
                                        nodeNow.ImageIndex = conImageIndexFile
                                        nodeNow.SelectedImageIndex = conImageIndexFileSelected

                                        ' The condition matches every value of TagId 7 whose first
                                        ' 4 characters equal the header. Quotes in the text are
                                        ' doubled, so a'b becomes 'a''b'.
                                        nodeNow.Tag = Join(New String() {Join(New String() {"v", "0", strArray2(2), strArray2(3), "-1", "0"}, " "), _
                                                           "[TagId]=" & strArray2(3) & " AND Left([Value], 4)='" & strTextYear.Replace("'", "''") & "'"}, "/")

                                        strTextParentYear = strTextYear
                                        nodeParent = nodeNow
                                    End If

                                    ' A value of exactly 7 characters opens no month header, so
                                    ' its node goes under whichever header was opened last.
                                    If Not strTextParentMonth = strTextMonth And dr("Value").ToString.Length > 7 Then
                                        ' The month header goes under nodeNow, which is the year
                                        ' header opened above.
                                        nodeTemp = nodeNow.Nodes.Add(strTextMonth)
                                        'アイコン設定
                                        nodeTemp.ImageIndex = conImageIndexFile
                                        nodeTemp.SelectedImageIndex = conImageIndexFileSelected

                                        nodeTemp.Tag = Join(New String() {Join(New String() {"v", "0", strArray2(2), strArray2(3), "-1", "0"}, " "), _
                                                            "[TagId]=" & strArray2(3) & " AND Left([Value], 7)='" & strTextMonth.Replace("'", "''") & "'"}, "/")

                                        strTextParentMonth = strTextMonth
                                        ' Values that follow are placed under this month until a
                                        ' new month or year header opens.
                                        nodeParent = nodeTemp
                                    End If
                                End If

                                ' CompareMethod.Text ignores case, so readings that differ only in
                                ' case share one header.
                                If CInt(strArray2(5)) = -1 AndAlso StrComp(dr("Furigana").ToString, strTextParentFure, CompareMethod.Text) <> 0 Then
                                    ' The reading header is added at the expanded node's level,
                                    ' and the values with that reading go under it.
                                    nodeNow = .Add(dr("Furigana").ToString)
                                    'アイコン設定
                                    nodeNow.ImageIndex = conImageIndexFile
                                    nodeNow.SelectedImageIndex = conImageIndexFileSelected

                                    ' The flags "0 -1" mark the node as a reading group, not a
                                    ' date group.
                                    nodeNow.Tag = Join(New String() {Join(New String() {"v", "0", strArray2(2), strArray2(3), "0", "-1"}, " "), _
                                                       "[TagId]=" & strArray2(3) & " AND Furigana='" & dr("Furigana").ToString.Replace("'", "''") & "'"}, "/")

                                    strTextParentFure = dr("Furigana").ToString
                                    nodeParent = nodeNow
                                End If

                                ' Each value goes under the last header opened (month, year or
                                ' reading), or under the expanded node when none was.
                                nodeChild = nodeParent.Nodes.Add(dr("Value").ToString)
                                'アイコン設定
                                nodeChild.ImageIndex = conImageIndexFile
                                nodeChild.SelectedImageIndex = conImageIndexFileSelected

                                ' The value node copies the category's IsDate and reading flags.
                                ' Its condition selects records holding exactly this value of the
                                ' tag.
                                nodeChild.Tag = Join(New String() {Join(New String() {"v", "0", strArray2(2), strArray2(3), strArray2(4), strArray2(5)}, " "), _
                                                     "[TagId]=" & strArray2(3) & " AND [Value]='" & dr("Value").ToString.Replace("'", "''") & "'"}, "/")

                                ' The placeholder lets this value be expanded, and that expansion
                                ' goes to Case Else.
                                nodeChild.Nodes.Add("")
                            End While
                            'データリーダを閉じる
                            dr.Close()

                        End If


                        '■ 分類テーブル以外を対象にSQL文発行
                        '   とりあえず全てdatareaderに打ち込んで、
                        '   選択された要素の種類で場合分け
                    Case Else

                        ' 指定ノードを条件値にして表示ノードを作成する
                        strTextParent = e.Node.Text.Replace("'", "''")


                        ' The node text is used as the value: records holding that value under any
                        ' tag are found, then all tags of those records are listed with their
                        ' definitions. The ORDER BY keeps rows of one tag together, sorted by
                        ' reading then value, which the grouping below relies on.
                        strQuery = "SELECT tblTagDef.TagType, tblTemp.TagId, " _
                                 & "tblTagDef.Name, tblTagDef.Priority, " _
                                 & "tblTagDef.IsDate, tblTagDef.IsFuriganaNode, " _
                                 & "tblTagDef.ImageKey, tblTemp.Furigana, tblTemp.Value " _
                                 & " FROM (SELECT tblTag.TagId, tblTag.Furigana, tblTag.Value " _
                                 & "         FROM tblTagData AS tblTag " _
                                 & "        WHERE tblTag.Id In (SELECT Id FROM tblTagData WHERE [Value]='" & strTextParent & "')" _
                                 & "       ) AS tblTemp " _
                                 & "INNER JOIN tblTagDef ON tblTemp.TagId = tblTagDef.TagId" _
                                 & " WHERE tblTagDef.IsEnableTree=true " _
                                 & "AND tblTagDef.IsVisibleTree=True " _
                                 & "ORDER BY tblTagDef.TagType, tblTagDef.Priority, " _
                                 & "tblTagDef.TagId, tblTemp.Furigana, tblTemp.Value"


                        ' Starting at 0 makes the first row open a category node, as long as no
                        ' TagId is 0.
                        intNowTagId = 0
                        strTextParentYear = ""
                        strTextParentMonth = ""
                        strTextParentFure = "/dummy/"
                        strTextParentValue = "/dummy/"
                        ' All parents start at the expanded node, so headers and values have a
                        ' place even before the first category opens.
                        nodeNow = e.Node
                        nodeTemp = e.Node
                        nodeParent = e.Node


                        cmd.CommandText = strQuery
                        dr = cmd.ExecuteReader
                        While dr.Read
                            ' A TagType 1 row only adds a category node with a placeholder. Its
                            ' values load when that node is expanded.
                            If dr("TagType") = conTagTypeBase Then
                                ' Base-type tags only get one category node per TagId. Further
                                ' rows with the same TagId add nothing.
                                If intNowTagId <> dr("TagId") Then
                                    nodeNow = e.Node.Nodes.Add(dr("Name").ToString)
                                    'アイコン設定
                                    nodeNow.ImageIndex = conImageIndexFolderClosed
                                    nodeNow.SelectedImageIndex = conImageIndexFolderOpened

                                    nodeNow.Tag = Join(New String() {Join(New String() {"k", "0", dr("TagType").ToString, _
                                                       dr("TagId").ToString, CInt(dr("IsDate")).ToString, _
                                                       CInt(dr("IsFuriganaNode")).ToString}, " "), _
                                                       "TagId=" & dr("TagId").ToString}, "/")

                                    nodeNow.Nodes.Add("")

                                    intNowTagId = dr("TagId")

                                End If
                            Else
                                ' Other tag types get one category node per TagId. Their values
                                ' are then listed directly under it, grouped by date or reading.
                                If intNowTagId <> dr("TagId") Then
                                    nodeNow = e.Node.Nodes.Add(dr("Name").ToString)
                                    'アイコン設定
                                    nodeNow.ImageIndex = conImageIndexFolderClosed
                                    nodeNow.SelectedImageIndex = conImageIndexFolderOpened

                                    nodeNow.Tag = Join(New String() {Join(New String() {"k", "0", dr("TagType").ToString, _
                                                       dr("TagId").ToString, CInt(dr("IsDate")).ToString, _
                                                       CInt(dr("IsFuriganaNode")).ToString}, " "), _
                                                       "TagId=" & dr("TagId").ToString}, "/")

                                    ' Grouping state is reset for each new tag, so a header from
                                    ' the previous tag is never reused.
                                    strTextParentYear = ""
                                    strTextParentMonth = ""
                                    strTextParentFure = "/dummy/"
                                    strTextParentValue = "/dummy/"
                                    nodeParent = nodeNow
                                    intNowTagId = dr("TagId")
                                End If

                                ' IsDate comes from the row's tag definition here, not from the
                                ' expanded node's tag as in the "k" branch.
                                If CInt(dr("IsDate")) = -1 Then
                                    strTextYear = dr("Value").ToString.Substring(0, 4)
                                    strTextMonth = dr("Value").ToString.Substring(0, 7)

                                    If strTextParentYear <> strTextYear Then
                                        ' Unlike the "k" branch, the year header goes under the
                                        ' current category node (nodeNow), not under the expanded
                                        ' node.
                                        nodeTemp = nodeNow.Nodes.Add(strTextYear)
                                        'アイコン設定
                                        nodeTemp.ImageIndex = conImageIndexFile
                                        nodeTemp.SelectedImageIndex = conImageIndexFileSelected

                                        nodeTemp.Tag = Join(New String() {Join(New String() {"v", "0", dr("TagType").ToString, _
                                                            dr("TagId").ToString, "-1", "0"}, " "), _
                                                            "[TagId]=" & dr("TagId").ToString _
                                                            & " AND Left$([Value], 4)='" & strTextYear.Replace("'", "''") & "'"}, "/")

                                        strTextParentYear = strTextYear
                                        nodeParent = nodeTemp

                                    End If

                                    If Not strTextParentMonth = strTextMonth And dr("Value").ToString.Length > 7 Then
                                        ' The month header is added under nodeTemp, the header
                                        ' opened most recently.
                                        nodeChild = nodeTemp.Nodes.Add(strTextMonth)
                                        'アイコン設定
                                        nodeChild.ImageIndex = conImageIndexFile
                                        nodeChild.SelectedImageIndex = conImageIndexFileSelected

                                        nodeChild.Tag = Join(New String() {Join(New String() {"v", "0", dr("TagType").ToString, _
                                                             dr("TagId").ToString, "-1", "0"}, " "), _
                                                             "[TagId]=" & dr("TagId").ToString _
                                                             & " AND Left$([Value], 7)='" & strTextMonth.Replace("'", "''") & "'"}, "/")

                                        strTextParentMonth = strTextMonth
                                        nodeParent = nodeChild
                                    End If
                                End If

                                If CInt(dr("IsFuriganaNode")) = -1 AndAlso StrComp(dr("Furigana").ToString, strTextParentFure, CompareMethod.Text) <> 0 Then
                                    ' The reading header is also placed under the current category
                                    ' node.
                                    nodeTemp = nodeNow.Nodes.Add(dr("Furigana").ToString)
                                    'アイコン設定
                                    nodeTemp.ImageIndex = conImageIndexFile
                                    nodeTemp.SelectedImageIndex = conImageIndexFileSelected

                                    nodeTemp.Tag = Join(New String() {Join(New String() {"v", "0", dr("TagType").ToString, _
                                                        dr("TagId").ToString, "0", "-1"}, " "), _
                                                        "[TagId]=" & dr("TagId").ToString _
                                                        & " AND [Furigana]='" & dr("Furigana").ToString.Replace("'", "''") & "'"}, "/")

                                    strTextParentFure = dr("Furigana").ToString

                                    nodeParent = nodeTemp
                                End If

                                ' Rows here are not grouped in SQL, so equal values from different
                                ' records arrive in a row and only the first adds a node.
                                ' CompareMethod.Text ignores case, so values differing only in
                                ' case merge.
                                If StrComp(dr("Value").ToString, strTextParentValue, CompareMethod.Text) <> 0 Then

                                    ' Placed under the most recent month, year or reading header,
                                    ' or directly under the category node when none was opened for
                                    ' this tag.
                                    nodeValue = nodeParent.Nodes.Add(dr("Value").ToString)
                                    'アイコン設定
                                    nodeValue.ImageIndex = conImageIndexFile
                                    nodeValue.SelectedImageIndex = conImageIndexFileSelected

                                    nodeValue.Tag = Join(New String() {Join(New String() {"v", "0", dr("TagType").ToString, _
                                                         dr("TagId").ToString, CInt(dr("IsDate")).ToString, _
                                                         CInt(dr("IsFuriganaNode")).ToString}, " "), _
                                                         "[TagId]=" & dr("TagId").ToString _
                                                         & " AND [Value]='" & dr("Value").ToString.Replace("'", "''") & "'"}, "/")

                                    ' The placeholder lets this value be expanded in turn, so the
                                    ' tree can be opened again from any value.
                                    nodeValue.Nodes.Add("")

                                    strTextParentValue = dr("Value").ToString

                                End If

                            End If

                        End While
                        'データリーダを閉じる
                        dr.Close()

                End SELECT
            End With

        Catch ex As Exception
            ' The placeholder is already gone by now. If no child was added, the node has no
            ' children, and step 1 exits on the next expansion. If some were added, step 2 treats
            ' the node as loaded. In both cases a failed load is not retried.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            nodeNow = Nothing
            nodeTemp = Nothing
            nodeChild = Nothing
            nodeValue = Nothing
            nodeParent = Nothing

            ' A row that throws leaves the reader open; it is closed here in all cases.
            If dr IsNot Nothing Then
                ' On the normal path the reader was already closed after its loop, so Close is
                ' called a second time here.
                dr.Close()
            End If

            ' cmd is created on every expand, including the early exits, and is disposed here in
            ' all cases.
            If cmd IsNot Nothing Then
                cmd.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the tree and the list view. The dropped paths arrive as a string array and are
    ''' copied into an ArrayList for AddListItem.
    ''' </summary>
    Private Sub TreeView1_DragDrop(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles TreeView1.DragDrop, ListView1.DragDrop

        Try
            ' ドロップされたデータを取得する。
            Dim lstItems As New ArrayList(CType(e.Data.GetData(DataFormats.FileDrop, False), String()))
            ' Errors from AddListItem, including folder read failures and a busy worker, reach the
            ' Catch below.
            AddListItem(lstItems)

        Catch ex As Exception
            ' Errors are only shown. The drop is dropped, and the menus stay enabled, because
            ' disabling happens only after the list is built.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect. Any other data gets None, so the drop is refused and
    ''' DragDrop does not run for it.
    ''' </summary>
    Private Sub TreeView1_DragEnter(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles TreeView1.DragEnter, ListView1.DragEnter

        ' オブジェクトにデータが含まれ、DataFormats.FileDropとしてデータが取得できる時
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' エフェクトを設定する。
            e.Effect = DragDropEffects.Copy

        Else

            ' エフェクトを設定する。
            e.Effect = DragDropEffects.None

        End If

    End Sub

End Class
