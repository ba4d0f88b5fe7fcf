' Drives Dia_商品検索OC as a calling program does (properties, ShowDialog, results) against the SQL
' Server stand-in loaded with src/schema.sql and tests/data.sql, which tests/run starts.
Public Class Dia_商品検索OCTests

    ''' <summary>
    ''' The PELNOTRA_TEST_CONNECTION environment variable, when set, replaces the built-in
    ''' connection string, so the suite can point at another server without a code change.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("PELNOTRA_TEST_CONNECTION"), "Data Source=127.0.0.1,14331;User ID=sa;Password=standin")
    ''' <summary>
    ''' Holds the first exception raised by steps or answers that run inside the dialog's modal
    ''' loop, where a throw would not reach the test method; Run rethrows it after ShowDialog
    ''' returns.
    ''' </summary>
    Private failure As Exception
    ''' <summary>
    ''' Timers made by Answer are kept here so Run can dispose them once the dialog has closed,
    ''' including any that never found their window.
    ''' </summary>
    Private ReadOnly timers As New List(Of Timer)

    ''' <summary>Presses a key on the form's focused control through the message loop's own steps: the
    ''' control's PreProcessMessage (dialog keys), then its window procedure (KeyPreview, KeyDown).</summary>
    Private Shared Sub Press(ByVal form As Form, ByVal key As Keys)
        Dim control As Control = form.ActiveControl
        ' The wParam carries the Keys value and the lParam is zero.
        Dim message As Message = Message.Create(control.Handle, &H100, New IntPtr(key), IntPtr.Zero)    'WM_KEYDOWN
        ' PreProcessMessage returns True when the control or its form took the key as a dialog
        ' key, and a real message loop would then not dispatch it, so the window procedure is
        ' skipped.
        If (Not control.PreProcessMessage(message)) Then
            ' WndProc is protected, so it is reached by reflection; Invoke dispatches virtually,
            ' so the control's own override handles the message.
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {message})
        End If
    End Sub

    ''' <summary>Opens the dialog as a calling program does, runs the steps once it is shown and closes it
    ''' if they left it open.</summary>
    Private Function Run(ByVal steps As Action(Of Dia_商品検索OC), Optional ByVal 有効区分 As Integer = 1, Optional ByVal makerCD As Integer = 0) As Dia_商品検索OC
        ' A fresh dialog is made on each call and returned after it closes, so a test can read its
        ' result properties.
        Dim dlg As New Dia_商品検索OC
        dlg.ConnectionString = ConnectionString
        dlg.AppTitle = "Test"
        dlg.有効区分 = 有効区分
        ' A makerCD of 0 leaves MAKERCD at the dialog's own default.
        If (makerCD <> 0) Then dlg.MAKERCD = makerCD
        ' Steps run on Shown, so the form is visible and its first list is already loaded, and
        ' they run inside ShowDialog's modal loop.
        AddHandler dlg.Shown, Sub()
                                  Guard(Sub() steps(dlg))
                                  ' The dialog is closed here if the steps left it open, because
                                  ' ShowDialog does not return until it closes.
                                  If (dlg.Visible) Then dlg.Close()
                              End Sub
        dlg.ShowDialog()
        timers.ForEach(Sub(timer) timer.Dispose())
        ' ExceptionDispatchInfo rethrows with the original stack trace, so the failing assertion
        ' is what the test reports.
        If (failure IsNot Nothing) Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return dlg
    End Function

    ''' <summary>
    ''' Only the first exception is kept and later ones are dropped; a test method that calls Run
    ''' twice sees the first call's failure rethrown again by the second.
    ''' </summary>
    Private Sub Guard(ByVal action As Action)
        Try
            action()
        Catch ex As Exception
            If (failure Is Nothing) Then failure = ex
        End Try
    End Sub

    ''' <summary>Answers the next modal window of type T over the dialog (the picker, a warning), and
    ''' closes it if the answer left it open.</summary>
    Private Sub Answer(Of T As Form)(ByVal action As Action(Of T))
        ' This is a Windows Forms timer, so Tick runs on the UI thread inside whatever modal loop
        ' is running. Answer must be called before the action that opens the window, because that
        ' action blocks until the window closes.
        Dim timer As New Timer With {.Interval = 50}
        timers.Add(timer)
        AddHandler timer.Tick, Sub()
                                   ' The newest visible form of type T is taken and the search
                                   ' dialog is excluded, so Answer(Of Form) matches the warning
                                   ' rather than the dialog underneath.
                                   Dim modal As T = Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) f.Visible AndAlso Not TypeOf f Is Dia_商品検索OC)
                                   ' Until the window appears, ticks return and polling continues
                                   ' every 50 ms.
                                   If (modal Is Nothing) Then Exit Sub
                                   ' Stopping first makes each Answer call handle exactly one
                                   ' window.
                                   timer.Stop()
                                   Guard(Sub() action(modal))
                                   ' The window is closed if the answer left it open, so the call
                                   ' that opened it can return.
                                   If (modal.Visible) Then modal.Close()
                               End Sub
        timer.Start()
    End Sub

    Private Shared Function Codes(ByVal grid As DataGridView) As String
        ' First-column values are joined with commas, so rows with codes 1, 2 and 5 give "1,2,5"
        ' and an empty grid gives "".
        Return String.Join(",", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(row) row.Cells(0).Value))
    End Function

    ''' <summary>Types into a box and leaves it, as a user does.</summary>
    Private Shared Sub TypeAndLeave(ByVal dlg As Dia_商品検索OC, ByVal box As TextBox, ByVal text As String)
        ' The box takes focus first, so that moving focus to the grid afterward is a real leave,
        ' as when a user tabs out.
        box.Focus()
        box.Text = text
        dlg.dgv_一覧.Focus()
    End Sub

    <Fact>
    Public Sub Open_ListsProductsNotDeleted_OnlyValidOnesWhile有効区分Is1()
        Run(Sub(dlg)
                ' With 有効区分 1, code 3 is left out of the list.
                Assert.Equal("1,2,5", Codes(dlg.dgv_一覧))
                Assert.Equal({"1", "りんごジュース", "アルファ", "飲料", "◎"}, dlg.dgv_一覧.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(cell) cell.Value))
                ' Row index 2 holds code 5; columns 2 and 3 are the maker and category cells.
                Assert.Equal({"", ""}, {dlg.dgv_一覧(2, 2).Value, dlg.dgv_一覧(3, 2).Value})   'maker not valid, no category
                Assert.Equal("登録件数　  3　件", dlg.lbl_登録件数.Text)
                Assert.True(dlg.dgv_一覧.Rows(0).Selected)
            End Sub)
        Run(Sub(dlg)
                ' With 有効区分 0, code 3 is listed, sits at row index 2 and is marked "×".
                Assert.Equal("1,2,3,5", Codes(dlg.dgv_一覧))
                Assert.Equal("×", dlg.dgv_一覧(4, 2).Value)
            End Sub, 有効区分:=0)
    End Sub

    <Fact>
    Public Sub NameSearch_NarrowsByNameShortNameKanaAndBothInfos()
        Run(Sub(dlg)
                ' Each pair holds the text to type and the codes expected; each entry replaces the
                ' previous text, so the searches do not stack.
                For Each search In {("ぶどう", "2"), ("アップル", "1"), ("ブドウ", "2"), ("デザート", "2"), ("瓶", "1")}
                    TypeAndLeave(dlg, dlg.txt_名称, search.Item1)
                    Assert.Equal(search.Item2, Codes(dlg.dgv_一覧))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub MakerCode_ShowsTheMakerAndNarrows_NoNumberBlanksTheLabel()
        Run(Sub(dlg)
                TypeAndLeave(dlg, dlg.txt_メーカー, "1")
                Assert.Equal("アルファ", dlg.lbl_メーカー名.Text)
                Assert.Equal("1", Codes(dlg.dgv_一覧))
                TypeAndLeave(dlg, dlg.txt_メーカー, "x")
                Assert.Equal("", dlg.lbl_メーカー名.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub MakerFromTheCaller_FillsTheBoxAndLabelAndNarrowsTheFirstList()
        Run(Sub(dlg)
                Assert.Equal({"2", "ベータ"}, {dlg.txt_メーカー.Text, dlg.lbl_メーカー名.Text})
                Assert.Equal("2", Codes(dlg.dgv_一覧))
            End Sub, makerCD:=2)
    End Sub

    <Fact>
    Public Sub Search_OpensThePickerOfValidMakers_ItsPickFillsTheBoxAndNarrows()
        Run(Sub(dlg)
                ' The answer is set up before the click, because PerformClick blocks inside the
                ' picker's modal loop until the picker closes.
                Answer(Of Dia_アイテム検索)(Sub(picker)
                                             Assert.Equal("メーカー検索", picker.Text)
                                             Assert.Equal("1,2", Codes(picker.dgv_一覧))
                                             ' Row index 1 of the picker's list "1,2" is maker 2.
                                             picker.dgv_一覧.CurrentCell = picker.dgv_一覧(0, 1)
                                             picker.btn_選択.PerformClick()
                                         End Sub)
                dlg.txt_メーカー.Focus()
                dlg.btn_検索.PerformClick()
                Assert.Equal({"2", "ベータ"}, {dlg.txt_メーカー.Text, dlg.lbl_メーカー名.Text})
                Assert.Equal("2", Codes(dlg.dgv_一覧))
            End Sub)
    End Sub

    <Fact>
    Public Sub F5_OpensThePicker_ClosingItChangesNothing()
        Dim opened As Boolean
        Run(Sub(dlg)
                TypeAndLeave(dlg, dlg.txt_メーカー, "1")
                Answer(Of Dia_アイテム検索)(Sub(picker)
                                             opened = True
                                             ' Escape is sent through Press, so the picker handles
                                             ' it as it would a real key.
                                             Press(picker, Keys.Escape)
                                             Assert.False(picker.Visible)
                                         End Sub)
                dlg.txt_メーカー.Focus()
                ' F5 goes through the same PreProcessMessage and window-procedure path as a user's
                ' key press.
                Press(dlg, Keys.F5)
                Assert.True(opened)
                Assert.Equal({"1", "アルファ"}, {dlg.txt_メーカー.Text, dlg.lbl_メーカー名.Text})
                Assert.Equal("1", Codes(dlg.dgv_一覧))
            End Sub)
    End Sub

    <Fact>
    Public Sub Choose_EnterOnTheListReturnsTheSelectedRow()
        Dim dlg As Dia_商品検索OC = Run(Sub(d)
                                         ' Row index 1 of the list "1,2,5" is product 2.
                                         d.dgv_一覧.CurrentCell = d.dgv_一覧(0, 1)
                                         d.dgv_一覧.Focus()
                                         Press(d, Keys.Enter)
                                         Assert.False(d.Visible)
                                     End Sub)
        ' The results are read after ShowDialog has returned.
        Assert.True(dlg.確定)
        Assert.Equal(2, dlg.商品CD)
        Assert.Equal("ぶどうゼリー", dlg.商品名)
    End Sub

    <Fact>
    Public Sub Choose_WithNoRowSelectedWarns_WithAnEmptyListDoesNothing()
        Dim warning As String = Nothing
        Dim dlg As Dia_商品検索OC = Run(Sub(d)
                                         ' Answer(Of Form) takes any visible form other than the
                                         ' dialog, so here it catches the warning window and
                                         ' records its caption.
                                         Answer(Of Form)(Sub(box) warning = box.Text)
                                         d.dgv_一覧.ClearSelection()
                                         d.btn_選択.PerformClick()
                                         Assert.Equal("確認 - Test", warning)
                                         Assert.True(d.Visible)

                                         warning = Nothing
                                         Answer(Of Form)(Sub(box) warning = box.Text)
                                         ' This name matches no product, which empties the list
                                         ' before the choose button is pressed.
                                         TypeAndLeave(d, d.txt_名称, "存在しない")
                                         d.btn_選択.PerformClick()
                                         ' DoEvents lets a pending timer tick run, so a warning
                                         ' window, had one opened, would have been caught; warning
                                         ' staying Nothing shows that none opened.
                                         Application.DoEvents()
                                         Assert.Null(warning)
                                         Assert.True(d.Visible)
                                     End Sub)
        Assert.False(dlg.確定)
    End Sub

    <Fact>
    Public Sub Close_EscLeavesNoChoice()
        Dim dlg As Dia_商品検索OC = Run(Sub(d)
                                         d.dgv_一覧.Focus()
                                         Press(d, Keys.Escape)
                                         Assert.False(d.Visible)
                                     End Sub)
        Assert.False(dlg.確定)
        Assert.Equal(0, dlg.商品CD)
        Assert.Equal("", dlg.商品名)
    End Sub

    <Fact>
    Public Sub Keyboard_EnterAndDownMoveForward_UpMovesBackAndLeavesTheListFromItsFirstRow()
        Run(Sub(dlg)
                dlg.txt_名称.Focus()
                ' Enter in the name box moves to the maker box, Down moves into the grid, and Up
                ' from the grid's first row leaves it.
                Press(dlg, Keys.Enter)
                Assert.Same(dlg.txt_メーカー, dlg.ActiveControl)
                Press(dlg, Keys.Down)
                Assert.Same(dlg.dgv_一覧, dlg.ActiveControl)
                Press(dlg, Keys.Up)
                Assert.Same(dlg.txt_メーカー, dlg.ActiveControl)
                Press(dlg, Keys.Up)
                Assert.Same(dlg.txt_名称, dlg.ActiveControl)
            End Sub)
    End Sub

    <Fact>
    Public Sub GetMakerName_TrueAndTheNameForAKnownMaker_FalseAndBlankOtherwise()
        ' The dialog is never shown here; Get_メーカー名 is called directly on a new instance with only
        ' the connection string set.
        Dim dlg As New Dia_商品検索OC
        dlg.ConnectionString = ConnectionString
        Dim label As New Label
        Assert.True(dlg.Get_メーカー名(1, label))
        Assert.Equal("アルファ", label.Text)
        ' The label set by the first call is blanked again when the code 3 lookup returns False.
        Assert.False(dlg.Get_メーカー名(3, label))
        Assert.Equal("", label.Text)
    End Sub

End Class
