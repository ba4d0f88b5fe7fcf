''' <summary>
''' A modal search dialog that lists products from the product master, filtered by name keyword and
''' maker code, and hands the chosen product back to its caller. The caller sets ConnectionString,
''' 会社CD, AppTitle, 有効区分 and optionally MAKERCD before showing it; Load then runs Init_Form and
''' Set_List. Edits to either text box set a change flag, and leaving that box with the flag set
''' re-runs the query. 選択 (F1, Enter or double-click in the grid) stores the row's code and name and
''' sets 確定 True. 閉じる (F12/Esc) clears them and leaves 確定 False.
''' </summary>
Public Class Dia_商品検索OC


#Region "定数／構造体の定義"

    ''' <summary>
    ''' Bundles the caller-supplied settings, the search condition and the result into one value,
    ''' held in m_Local, that every method in the form reads and writes.
    ''' </summary>
    Private Structure STRUCT_LOCA
        '環境構築項目
        Dim strConnectionString As String       'データソースへの接続文字列
        ''' <summary>
        ''' Set True by any TextChanged on the two input boxes, and cleared by Set_List and
        ''' Clear_Form, so leaving a box re-queries only after an actual edit.
        ''' </summary>
        Dim isChangeFlg As Boolean              '入力値の変更を検知するフラグ
        Dim int会社CD As Integer                'データ管理の会社単位CD
        Dim strAppTitle As String               'アプリケーション名（仮）
        '検索条件
        Dim int有効区分 As Integer              '商品マスタの有効区分（0:未使用 1:有効）
        '検索結果（瀬遷側（画面プロパティなど）とのデータやり取り用）
        Dim intMakerCD As Integer
        ''' <summary>
        ''' Result fields, filled only by the 選択 or 閉じる branches of btnFunction_Click and read
        ''' through the read-only properties after the dialog closes.
        ''' </summary>
        Dim int商品CD As Integer
        Dim str商品名 As String
        Dim bln確定 As Boolean
    End Structure

#End Region

#Region "Local変数定義"
    ''' <summary>
    ''' The form's single state instance; the constructor gives it defaults before the caller's
    ''' property setters run.
    ''' </summary>
    Dim m_Local As STRUCT_LOCA

#End Region

#Region "プロパティ項目"

    '環境構築項目
    Public WriteOnly Property ConnectionString() As String
        Set(ByVal Value As String)
            m_Local.strConnectionString = Value
        End Set
    End Property

    Public WriteOnly Property 会社CD() As Integer
        Set(ByVal Value As Integer)
            m_Local.int会社CD = Value
        End Set
    End Property
    Public WriteOnly Property AppTitle() As String
        Set(ByVal Value As String)
            m_Local.strAppTitle = Value
        End Set
    End Property

    '検索条件
    Public WriteOnly Property 有効区分() As Integer
        Set(ByVal Value As Integer)
            ' Set_List treats only the value 1 specially: it then lists products whose 有効FLG is 0,
            ' while any other value adds no 有効FLG filter.
            m_Local.int有効区分 = Value
        End Set
    End Property

    '検索結果（瀬遷側（画面プロパティなど）とのデータやり取り用）
    Public WriteOnly Property MAKERCD() As Integer
        Set(ByVal value As Integer)
            'Makerの初期値を設定
            Me.m_Local.intMakerCD = value
            '初期Makerをテキストボックスにセット
            txt_メーカー.Text = Me.m_Local.intMakerCD

            'Makerコードの初期値に対応するMaker欄を表示
            Get_メーカー名(Me.m_Local.intMakerCD, lbl_メーカー名)
        End Set
    End Property
    Public ReadOnly Property 商品CD() As Integer
        Get
            Return m_Local.int商品CD
        End Get
    End Property
    Public ReadOnly Property 商品名() As String
        Get
            Return m_Local.str商品名
        End Get
    End Property
    ''' <summary>
    ''' True only after a row was chosen with 選択; 閉じる and the constructor leave it False, so callers
    ''' should check it before reading 商品CD and 商品名.
    ''' </summary>
    Public ReadOnly Property 確定() As Boolean
        Get
            Return m_Local.bln確定
        End Get
    End Property

#End Region

#Region "起動時"
    ''' <summary>
    ''' フォームの初期化
    ''' </summary>
    Private Sub Init_Form()

        'メッセージの初期化
        lbl_Message.Text = "商品を選択して、【選択(F1)】ボタンをクリックしてください"

        dgv_一覧.Rows.Clear()

        Me.dgv_一覧.ClearSelection()

    End Sub

    ''' <summary>
    ''' 商品リスト
    ''' </summary>
    Private Sub Set_List()
        dgv_一覧.Rows.Clear()

        Dim sqlCmd As System.Data.SqlClient.SqlCommand
        Dim sqlCon As System.Data.SqlClient.SqlConnection
        Dim strLine() As String                                 'dgv_一覧に追加するアイテム
        Dim isFoundMaker As Boolean

        '------------------------------------------------------------------------------------------------
        '   SQL文を作成する
        '------------------------------------------------------------------------------------------------
        Dim strSQL As String = String.Empty
        ' The inner SELECT filters products, then two LEFT JOINs to M_02_ITEM add the category
        ' name (CRM_SKBN) and maker name (CRM_MAKER). With LEFT JOIN, a product whose code has no
        ' active, undeleted item row still appears, just with an empty name column.
        strSQL = "SELECT SYOHIN.*, KUBUN.商品区分名, MAKER.メーカー名"
        strSQL &= " FROM"
        strSQL &= " (SELECT 商品CD, 商品名, 商品区分, MAKERCD, 有効FLG"
        strSQL &= " FROM M_20_商品"
        ' ISNULL makes a NULL deletion flag count as not deleted.
        strSQL &= " WHERE ISNULL(削除済FLG, 0) = 0"

        If (m_Local.int有効区分 = 1) Then strSQL &= " AND 有効FLG = 0"

        '商品名キーワード検索がある場合
        If (0 < txt_名称.TextLength) Then
            strSQL &= " AND (商品名 LIKE @名称"
            strSQL &= " OR 略称 LIKE @略称"
            strSQL &= " OR カナ名称 LIKE @カナ名称"
            strSQL &= " OR 商品情報1 LIKE @商品情報1"
            strSQL &= " OR 商品情報2 LIKE @商品情報2)"
        End If

        If (0 < txt_メーカー.TextLength) Then
            strSQL &= " AND MAKERCD = @メーカー"
        End If

        strSQL &= ") AS SYOHIN"
        strSQL &= " LEFT JOIN"
        strSQL &= " (SELECT ITEMCD AS 商品区分, 名称 AS 商品区分名"
        strSQL &= " FROM M_02_ITEM"
        strSQL &= " WHERE ITEM区分 = 'CRM_SKBN'"
        strSQL &= " AND 見出区分 = 0"
        strSQL &= " AND ISNULL(有効FLG, 0) = 0"
        strSQL &= " AND ISNULL(削除済FLG, 0) = 0) AS KUBUN"
        strSQL &= " ON SYOHIN.商品区分 = KUBUN.商品区分"
        strSQL &= " LEFT JOIN"
        strSQL &= " (SELECT ITEMCD AS メーカー, 名称 AS メーカー名"
        strSQL &= " FROM M_02_ITEM"
        strSQL &= " WHERE ITEM区分 = 'CRM_MAKER'"
        strSQL &= " AND 見出区分 = 0"
        strSQL &= " AND ISNULL(有効FLG, 0) = 0"
        strSQL &= " AND ISNULL(削除済FLG, 0) = 0) AS MAKER"
        strSQL &= " ON SYOHIN.MAKERCD = MAKER.メーカー"
        strSQL &= " ORDER BY SYOHIN.商品CD;"

        'データソースの接続設定
        sqlCon = New System.Data.SqlClient.SqlConnection(Me.m_Local.strConnectionString)
        sqlCmd = New System.Data.SqlClient.SqlCommand(strSQL, sqlCon)

        ' All six parameters are added in every case. When a filter clause was not appended, its
        ' parameter is simply not referenced by the SQL text.
        Dim hParam As New System.Data.SqlClient.SqlParameter("@名称", "%" & txt_名称.Text & "%")
        Dim hParam2 As New System.Data.SqlClient.SqlParameter("@略称", "%" & txt_名称.Text & "%")
        Dim hParam3 As New System.Data.SqlClient.SqlParameter("@カナ名称", "%" & txt_名称.Text & "%")
        Dim hParam4 As New System.Data.SqlClient.SqlParameter("@商品情報1", "%" & txt_名称.Text & "%")
        Dim hParam5 As New System.Data.SqlClient.SqlParameter("@商品情報2", "%" & txt_名称.Text & "%")
        ' The maker filter is sent as a number. Text that is not a number is sent as NULL and matches no product.
        Dim dblMaker As Double
        Dim hParam6 As New System.Data.SqlClient.SqlParameter("@メーカー", If(IsNumericEx(txt_メーカー.Text, dblMaker), CObj(dblMaker), DBNull.Value))

        sqlCmd.Parameters.Add(hParam)
        sqlCmd.Parameters.Add(hParam2)
        sqlCmd.Parameters.Add(hParam3)
        sqlCmd.Parameters.Add(hParam4)
        sqlCmd.Parameters.Add(hParam5)
        sqlCmd.Parameters.Add(hParam6)

        sqlCon.Open()
        Dim hReader As System.Data.SqlClient.SqlDataReader = sqlCmd.ExecuteReader()

        ' Five slots, indexes 0 to 4, one per grid column in the order 商品CD, 商品名, メーカー名, 商品区分名 and
        ' 有効FLG display.
        ReDim strLine(4)   'dgv_一覧に表示する項目数を設定（0オリジン）

        isFoundMaker = False
        While hReader.Read()
            '見つかったら一度だけラベル欄にセット
            If (0 < txt_メーカー.TextLength And isFoundMaker = False) Then
                lbl_メーカー名.Text = hReader("メーカー名").ToString()
                isFoundMaker = True
            End If

            strLine(0) = hReader("商品CD").ToString()           'strLine(0)表示項目1       dgv_一覧の表示カラムは0オリジン
            strLine(1) = hReader("商品名").ToString()           'strLine(1)表示項目2
            strLine(2) = hReader("メーカー名").ToString()
            strLine(3) = hReader("商品区分名").ToString()
            strLine(4) = hReader("有効FLG").ToString()

            '有効FLGの値によって、表示を◎か×にかえる
            Select Case ValEx(strLine(4))
                Case 0
                    strLine(4) = "◎"
                Case 1
                    strLine(4) = "×"
                Case Else
                    strLine(4) = String.Empty
            End Select

            dgv_一覧.Rows.Add(strLine)
        End While

        sqlCmd.Dispose()
        hReader.Close()
        sqlCon.Close()
        sqlCon.Dispose()

        hParam = Nothing
        hParam2 = Nothing
        hParam3 = Nothing
        hParam4 = Nothing
        hParam5 = Nothing
        hParam6 = Nothing
        sqlCmd = Nothing

        Me.dgv_一覧.ClearSelection()

        '件数情報を表示
        Me.lbl_登録件数.Text = String.Format("登録件数　{0,3:##0}　件", dgv_一覧.RowCount)


        ' Clears the flag after the list is rebuilt, so a later Leave without further typing does
        ' not query again.
        m_Local.isChangeFlg = False

        ' Selecting the first row lets 選択 work right away without a click.
        If (dgv_一覧.RowCount > 0) Then
            'リストに１件以上ある場合
            dgv_一覧.Rows(0).Selected = True        'カーソルバーをrow(0)に持っていく

        End If

    End Sub

    Private Sub Dia_商品検索OC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode
            ' Enter and Return are the same key code. Up always moves backward, while Enter or
            ' Down move forward unless the only modifier is Shift. For example, Shift+Down moves
            ' back, and Ctrl+Shift+Enter still moves forward.
            Case Keys.Enter, Keys.Return, Keys.Down, Keys.Up
                '下矢印or上矢印がおされたとき
                Dim flgForward As Boolean

                '上矢印がおされたのか、下矢印なのかを判定
                If (e.KeyCode = Keys.Up) Then
                    flgForward = False
                Else
                    flgForward = (e.Modifiers <> Keys.Shift)
                End If

                '入力項目間の移動をキー操作でおこなう．
                '選択中のコントロールが商品リストの場合→移動制御はWindowsにまかせて、一番上の項目である場合にかぎってTABを送信する

                '選択中のコントロールが商品リストじゃない場合→（下矢印があった場合と）ENTERキーがおされたときにTABを送信する。
                '                                    →（上矢印があった場合に）シフトキー＋TABを送信する
                If (Me.ActiveControl.Equals(dgv_一覧)) Then
                    ' Inside the grid, the arrows keep their normal row movement; only Up on the
                    ' top row leaves the grid for the previous control.
                    With dgv_一覧
                        If (.CurrentCell.RowIndex = 0) AndAlso flgForward = False Then
                            'もし選択中のコントロールが選択リストであり、かつキーが上矢印がされた場合で、そのとき一番上の行を選択しているとき
                            Me.SelectNextControl(Me.ActiveControl, flgForward, True, True, True)
                            e.Handled = True
                        End If
                    End With

                Else
                    '商品リストじゃない場合
                    Me.SelectNextControl(Me.ActiveControl, flgForward, True, True, True)
                    e.Handled = True
                End If

            Case Keys.F1
                '選択ボタン
                btn_選択.PerformClick()

            Case Keys.F5
                '検索ボタン
                btn_検索.PerformClick()

            Case Keys.F12
                'キャンセルボタン
                btn_閉じる.PerformClick()

            Case Keys.Escape
                'Escキーで閉じる
                btn_閉じる.PerformClick()


        End Select

    End Sub

    Private Sub Dia_商品検索OC_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        '-----------------------------------------------------------------------
        '目的：KeyDownによるENTERキーの置き換えた操作を無効にする。
        '-----------------------------------------------------------------------
        Select Case e.KeyChar
            ' Swallows the carriage-return character that follows an Enter already turned into
            ' focus movement in KeyDown.
            Case vbCr
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' フォームのイベント：オープン
    ''' </summary>
    ''' <param name="sender">イベントの発生させたオブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Dia_商品検索OC_Load(ByVal sender As Object,  _
                        ByVal e As System.EventArgs) Handles MyBase.Load

        '初期設定
        Call Init_Form()        'フォームの初期化

        ' Runs after Init_Form and after the caller's properties are set, so the connection string
        ' and filters are in place for the first query.
        Call Set_List()         '商品リストをセットする

    End Sub

#End Region

#Region "フォーム処理"

    Private Sub Clear_Form()
        txt_名称.Clear()
        txt_メーカー.Clear()
        lbl_メーカー名.Text = String.Empty
        ' Clearing the boxes raises TextChanged and sets the flag, so it is reset last.
        m_Local.isChangeFlg = False
    End Sub

    ''' <summary>
    ''' ボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_選択.Click, btn_検索.Click, btn_閉じる.Click

        Dim int_Line As Integer = 0

        ' Dispatch uses the late-bound button name, so the Case strings must match the control
        ' names exactly.
        Select Case sender.name
            Case "btn_選択"
                If (dgv_一覧.RowCount() = 0) Then Exit Sub

                If (dgv_一覧.CurrentCell.Selected = True) Then
                    int_Line = dgv_一覧.CurrentCell.RowIndex            'ターゲット項目の行番号獲得
                    ' Column 0 holds the product code and column 1 the name, as filled by
                    ' Set_List.
                    m_Local.int商品CD = ValEx(dgv_一覧(0, int_Line).Value)
                    m_Local.str商品名 = dgv_一覧(1, int_Line).Value
                    m_Local.bln確定 = True
                    Me.Close()
                Else
                    '有効な行が選択されていない場合
                    MessageBox.Show("有効な行が選択されていません。", "確認 - " & m_Local.strAppTitle, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

            Case "btn_検索"
                Dim diaアイテム検索 As New Dia_アイテム検索
                With diaアイテム検索
                    .会社CD = Me.m_Local.int会社CD
                    .ConnectionString = Me.m_Local.strConnectionString
                    .AppTitle = Me.m_Local.strAppTitle
                    ' Restricts the maker picker with 有効区分 1 and item category CRM_MAKER, the same
                    ' category Set_List and Get_メーカー名 read.
                    .有効区分 = 1
                    .タイトル = "メーカー"
                    .アイテム区分 = "CRM_MAKER"

                    .ShowDialog()

                    If (.確定) Then
                        'メーカーを選んだら、メーカーテキストボックスにフォーカスを戻す
                        txt_メーカー.Focus()
                        txt_メーカー.Text = .アイテムCD
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    End If
                End With

                diaアイテム検索.Dispose()
                diaアイテム検索 = Nothing

            Case "btn_閉じる"
                ' Resets the results so a caller reading them after closing gets 0, empty text and
                ' 確定 False.
                m_Local.int商品CD = 0
                m_Local.str商品名 = ""
                m_Local.bln確定 = False
                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' Double-clicking any cell, header row included, goes through the same checks as the 選択
    ''' button.
    ''' </summary>
    Private Sub dgv_一覧_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv_一覧.CellDoubleClick

        btn_選択.PerformClick()

    End Sub

    Private Sub dgv_一覧_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgv_一覧.KeyDown
        'リスト内でエンターキーが押された場合リストの内容を選択したことにする
        If (e.KeyCode = Keys.Enter) Then
            btn_選択.PerformClick()
        End If
    End Sub

    Private Sub txt_メーカー_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_メーカー.DoubleClick
        btn_検索.PerformClick()

    End Sub

    ''' <summary>
    ''' Shared by both input boxes; the maker name label is refreshed only for the maker box, but
    ''' either box re-runs Set_List.
    ''' </summary>
    Private Sub 入力欄_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_名称.Leave, txt_メーカー.Leave

        '入力値が変更されていない場合は処理を行わない
        If (m_Local.isChangeFlg) Then
            '入力内容が変わっている場合

            Dim num As Double = 0

            Select Case sender.name
                Case "txt_メーカー"
                    'メーカー
                    If (IsNumericEx(sender.Text, num) And (0 < sender.TextLength)) AndAlso num = Int(num) Then
                        Get_メーカー名(sender.Text, Me.lbl_メーカー名)
                    Else
                        Me.lbl_メーカー名.Text = String.Empty
                    End If
            End Select

            Call Set_List()
        End If
    End Sub

    Private Sub 入力欄_Enter(ByVal sender As Object, _
                             ByVal e As System.EventArgs) _
                         Handles txt_名称.Enter, _
                                 txt_メーカー.Enter

        '入力欄の内容を全選択状態にする
        If (TypeOf sender Is TextBox) Then
            sender.SelectAll()
        End If

        '入力域に入った時にＩＭＥモードを切り替えます。
        Select Case sender.name
            Case "txt_名称"
                txt_名称.ImeMode = ImeMode.Hiragana         'ＩＭＥモードをひらがな全角モードに切り替える
                ' The 検索 button opens the maker picker, so it is enabled only while the maker box
                ' has focus.
                btn_検索.Enabled = False

            Case "txt_メーカー"
                btn_検索.Enabled = True
        End Select

    End Sub

    Private Sub 入力欄_Changed(ByVal sender As Object, ByVal e As System.EventArgs) _
                              Handles txt_名称.TextChanged, _
                                      txt_メーカー.TextChanged

        ' Any change, including ones made in code such as the MAKERCD setter or the picker result,
        ' marks the input as changed.
        m_Local.isChangeFlg = True
    End Sub

#End Region

#Region "関数"

    ''' <summary>
    ''' 指定したメーカーの名称を返す
    ''' </summary>
    ''' <param name="maker">メーカーCD</param>
    ''' <param name="lbl">メーカー名を表示するLabel</param>
    ''' <returns>メーカーテーブルにメーカーCDが存在し、Labelにメーカー名が入力されたらTrue</returns>
    ''' <remarks></remarks>
    Public Function Get_メーカー名(ByVal maker As Integer, _
                                   ByRef lbl As System.Windows.Forms.Label) As Boolean
        ' Looks up one active, undeleted CRM_MAKER row by code, writes its 名称 to the given label
        ' or clears the label when none is found, and returns True only when a row was found.
        Dim sqlCmd As System.Data.SqlClient.SqlCommand
        Dim sqlCon As System.Data.SqlClient.SqlConnection
        Dim res As Boolean

        '------------------------------------------------------------------------------------------------
        '   SQL文を作成する
        '------------------------------------------------------------------------------------------------
        Dim strSQL As String = String.Empty

        res = False
        strSQL = "SELECT 名称"
        strSQL &= " FROM M_02_ITEM"
        strSQL &= " WHERE ITEM区分 = 'CRM_MAKER'"
        strSQL &= " AND 見出区分 = 0"
        strSQL &= " AND ISNULL(有効FLG, 0) = 0"
        strSQL &= " AND ISNULL(削除済FLG, 0) = 0"
        strSQL &= " AND ITEMCD = @メーカー"

        'データソースの接続設定
        sqlCon = New System.Data.SqlClient.SqlConnection(Me.m_Local.strConnectionString)
        sqlCmd = New System.Data.SqlClient.SqlCommand(strSQL, sqlCon)

        Dim hParam As New System.Data.SqlClient.SqlParameter("@メーカー", maker)
        sqlCmd.Parameters.Add(hParam)

        sqlCon.Open()
        Dim hReader As System.Data.SqlClient.SqlDataReader = sqlCmd.ExecuteReader()

        ' Only the first row is read; if several rows shared a code, the first one returned would
        ' be shown.
        If (Not hReader.Read()) Then
            'Not Found Record
            lbl.Text = String.Empty
        Else
            '見つかった場合ラベル欄にセットしてメソッドを終了
            lbl.Text = hReader("名称").ToString()
            res = True
        End If
        hReader.Close()

        sqlCmd.Dispose()
        sqlCon.Close()
        sqlCon.Dispose()
        hParam = Nothing
        sqlCmd = Nothing

        Return res

    End Function

#End Region


    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '環境構築項目
        m_Local.strConnectionString = String.Empty  'データソースへの接続文字列
        m_Local.int会社CD = 0                       'データ管理の会社単位CD
        m_Local.strAppTitle = String.Empty          'アプリケーション名（仮）
        '検索条件
        m_Local.int有効区分 = 1                     '商品マスタの有効区分（0:未使用　1:有効）
        '検索結果（瀬遷側（画面プロパティなど）とのデータやり取り用）
        m_Local.intMakerCD = 0
        ' bln確定 is not set here; the structure's default value False applies until 選択 sets it.
        m_Local.int商品CD = 0
        m_Local.str商品名 = String.Empty
        ' Runs after InitializeComponent because it touches the text boxes and label created
        ' there.
        Clear_Form()
    End Sub

    Private Sub txt_メーカー_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_メーカー.KeyDown

    End Sub
End Class
