''' <summary>
''' M_02_ITEM のアイテム（メーカーなど）を一覧から選ぶダイアログ。呼び出し側は書き込み専用プロパティを
''' セットして ShowDialog し、アイテムCD と 確定 を読む。
''' </summary>
Public Class Dia_アイテム検索

#Region "定数／構造体の定義"

    Private Structure STRUCT_LOCA
        '環境構築項目
        Dim strConnectionString As String       'データソースへの接続文字列
        Dim int会社CD As Integer                'データ管理の会社単位CD
        Dim strAppTitle As String               'アプリケーション名（仮）
        '検索条件
        Dim int有効区分 As Integer              '有効区分（0:未使用 1:有効）
        ''' <summary>
        ''' Set_List does not read this. Load puts it in the caption with 検索 appended, so "メーカー"
        ''' gives "メーカー検索".
        ''' </summary>
        Dim strタイトル As String               '選ぶもの（メーカーなど）
        Dim strアイテム区分 As String           'M_02_ITEM の ITEM区分
        '検索結果
        Dim intアイテムCD As Integer
        ''' <summary>
        ''' Only a successful 選択 sets this True. 閉じる sets it False, so callers should check it
        ''' before reading アイテムCD.
        ''' </summary>
        Dim bln確定 As Boolean
    End Structure

#End Region

#Region "Local変数定義"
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
            m_Local.int有効区分 = Value
        End Set
    End Property
    Public WriteOnly Property タイトル() As String
        Set(ByVal Value As String)
            m_Local.strタイトル = Value
        End Set
    End Property
    Public WriteOnly Property アイテム区分() As String
        Set(ByVal Value As String)
            m_Local.strアイテム区分 = Value
        End Set
    End Property

    '検索結果
    Public ReadOnly Property アイテムCD() As Integer
        Get
            Return m_Local.intアイテムCD
        End Get
    End Property
    Public ReadOnly Property 確定() As Boolean
        Get
            Return m_Local.bln確定
        End Get
    End Property

#End Region

#Region "起動時"

    ''' <summary>
    ''' アイテムリスト
    ''' </summary>
    Private Sub Set_List()
        dgv_一覧.Rows.Clear()

        Dim strSQL As String = String.Empty
        strSQL = "SELECT ITEMCD, 名称"
        strSQL &= " FROM M_02_ITEM"
        strSQL &= " WHERE ITEM区分 = @アイテム区分"
        strSQL &= " AND 見出区分 = 0"
        strSQL &= " AND ISNULL(削除済FLG, 0) = 0"
        ' With 1, the default from New, only rows whose 有効FLG is 0 or NULL are listed. Any other
        ' value, such as 0, drops the filter and lists invalid items too.
        If (m_Local.int有効区分 = 1) Then strSQL &= " AND ISNULL(有効FLG, 0) = 0"
        strSQL &= " ORDER BY ITEMCD;"

        'データソースの接続設定
        Using sqlCon As New System.Data.SqlClient.SqlConnection(Me.m_Local.strConnectionString), _
              sqlCmd As New System.Data.SqlClient.SqlCommand(strSQL, sqlCon)
            sqlCmd.Parameters.AddWithValue("@アイテム区分", m_Local.strアイテム区分)
            sqlCon.Open()
            ' Rows arrive ordered by ITEMCD. Each becomes a grid row of code text and name text,
            ' so column 0 holds the code read back by 選択.
            Using hReader As System.Data.SqlClient.SqlDataReader = sqlCmd.ExecuteReader()
                While hReader.Read()
                    dgv_一覧.Rows.Add(hReader("ITEMCD").ToString(), hReader("名称").ToString())
                End While
            End Using
        End Using

        ' The selection is cleared first so that only row 0 ends up highlighted, and Enter or F1
        ' can pick it at once. With no rows, nothing is selected and 選択 simply returns.
        Me.dgv_一覧.ClearSelection()
        If (dgv_一覧.RowCount > 0) Then
            dgv_一覧.Rows(0).Selected = True        'カーソルバーをrow(0)に持っていく
        End If
    End Sub

    ''' <summary>
    ''' Load builds the list from m_Local, so the properties must be set before ShowDialog.
    ''' </summary>
    Private Sub Dia_アイテム検索_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = m_Local.strタイトル & "検索"
        Call Set_List()
    End Sub

    ''' <summary>
    ''' F1, F12 and Escape go through PerformClick, so the keyboard and the buttons share
    ''' btnFunction_Click.
    ''' </summary>
    Private Sub Dia_アイテム検索_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                '選択ボタン
                btn_選択.PerformClick()

            Case Keys.F12, Keys.Escape
                'キャンセルボタン
                btn_閉じる.PerformClick()
        End Select
    End Sub

#End Region

#Region "フォーム処理"

    Private Sub btnFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_選択.Click, btn_閉じる.Click

        ' Dispatch is by the late-bound control Name, so renaming either button silently breaks
        ' it.
        Select Case sender.name
            Case "btn_選択"
                If (dgv_一覧.RowCount() = 0) Then Exit Sub

                ' When the current cell is not selected, a warning is shown and the dialog stays
                ' open instead of returning a result.
                If (dgv_一覧.CurrentCell.Selected = True) Then
                    ' ValEx turns the cell text back into a number, so "12" gives 12 and an empty
                    ' or NULL cell gives 0.
                    m_Local.intアイテムCD = ValEx(dgv_一覧(0, dgv_一覧.CurrentCell.RowIndex).Value)
                    m_Local.bln確定 = True
                    Me.Close()
                Else
                    '有効な行が選択されていない場合
                    MessageBox.Show("有効な行が選択されていません。", "確認 - " & m_Local.strAppTitle, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

            Case "btn_閉じる"
                ' アイテムCD keeps whatever it last held, so only 確定 tells the caller whether a choice
                ' was made.
                m_Local.bln確定 = False
                Me.Close()
        End Select

    End Sub

    Private Sub dgv_一覧_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv_一覧.CellDoubleClick
        btn_選択.PerformClick()
    End Sub

    ''' <summary>
    ''' Enter in the grid reuses the 選択 path, so the same current-cell check applies.
    ''' </summary>
    Private Sub dgv_一覧_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgv_一覧.KeyDown
        'リスト内でエンターキーが押された場合リストの内容を選択したことにする
        If (e.KeyCode = Keys.Enter) Then
            btn_選択.PerformClick()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The defaults leave 有効区分 at 1, so only valid items are listed unless the caller sets another
    ''' value.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        m_Local.strConnectionString = String.Empty
        m_Local.strAppTitle = String.Empty
        m_Local.int有効区分 = 1
        m_Local.strタイトル = String.Empty
        m_Local.strアイテム区分 = String.Empty
    End Sub

End Class
