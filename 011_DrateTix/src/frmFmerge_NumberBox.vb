''' <summary>
''' A pop-up calculator: digits and the point are clicked or typed into txtCalculator, and operator
''' buttons or keys fold the display into decTotal using the operator held in strPreviosSign. Clicks
''' go through btnNumPress and btnCalPress, while typed keys go through txtCalculator_KeyPress,
''' which repeats the same rules. An operator press either stores the display as the first operand
''' or first runs Calculation with the pending operator, then sets blnCal so the next digit starts a
''' new operand instead of being appended. Equal (button or Enter) finishes the pending operation,
''' leaves the result in decTotal, sets Tag to "Equal" and closes the form; Escape, Close and the
''' Deactivate path close it without setting "Equal".
''' </summary>
Public Class frmFmerge_NumberBox

    ''' <summary>
    ''' True right after an operator press, so the next digit or point clears the display and starts
    ''' a new operand; that first digit or point sets it back to False.
    ''' </summary>
    Public blnCal As Boolean = False
    ''' <summary>
    ''' Running total. Whether an operand is pending is told by strPreviosSign, so a total of
    ''' exactly 0 is kept like any other value.
    ''' </summary>
    Public decTotal As Double
    ''' <summary>
    ''' Holds the text of the pending operator, or is empty when none is pending. It starts as
    ''' Nothing, which VB's = treats as equal to "", so the first operator takes the display as its
    ''' first operand. Calculation only acts on "+", "-", "*" and "/"; any other text leaves
    ''' decTotal unchanged.
    ''' </summary>
    Public strPreviosSign As String

#Region "Number Key Events"
    ''' <summary>
    ''' Each digit and point button passes itself to btnNumPress, which reads its Text, then returns
    ''' focus to the text box so typed keys keep reaching txtCalculator_KeyPress.
    ''' </summary>
    Private Sub btnSeven_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeven.Click
        btnNumPress(btnSeven)
        txtCalculator.Focus()
    End Sub
    Private Sub btnEight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEight.Click
        btnNumPress(btnEight)
        txtCalculator.Focus()
    End Sub
    Private Sub btnNine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNine.Click
        btnNumPress(btnNine)
        txtCalculator.Focus()
    End Sub
    Private Sub btnFour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFour.Click
        btnNumPress(btnFour)
        txtCalculator.Focus()
    End Sub
    Private Sub btnFive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFive.Click
        btnNumPress(btnFive)
        txtCalculator.Focus()
    End Sub
    Private Sub btnSix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSix.Click
        btnNumPress(btnSix)
        txtCalculator.Focus()
    End Sub
    Private Sub btnOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOne.Click
        btnNumPress(btnOne)
        txtCalculator.Focus()
    End Sub
    Private Sub btnTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTwo.Click
        btnNumPress(btnTwo)
        txtCalculator.Focus()
    End Sub
    Private Sub btnThree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThree.Click
        btnNumPress(btnThree)
        txtCalculator.Focus()
    End Sub
    Private Sub btnZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZero.Click
        btnNumPress(btnZero)
        txtCalculator.Focus()
    End Sub
    Private Sub btnPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPoint.Click
        btnNumPress(btnPoint)
        txtCalculator.Focus()
    End Sub

    ''' <summary>
    ''' Toggles a leading minus. A display of "0" is left as it is, so "-0" never appears. Removing
    ''' the minus splits on "-" and keeps element 1, the text after the first minus: "-12.5" splits
    ''' into "" and "12.5".
    ''' </summary>
    Private Sub btnNegative_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNegative.Click
        '控制文字
        Dim strTmp As String
        Dim strArr() As String

        If txtCalculator.Text = "0" Then Exit Sub

        If txtCalculator.Text.Contains("-") = False Then
            txtCalculator.Text = "-" & txtCalculator.Text
        Else
            strTmp = txtCalculator.Text
            strArr = Split(Trim(strTmp), "-")
            txtCalculator.Text = strArr(1)
        End If
        txtCalculator.Focus()
    End Sub

    ''' <summary>
    ''' Appends the pressed button's Text to the display. In the normal state a display of "0" is
    ''' replaced rather than extended (7 gives "7", the point gives "0."), and a second point is
    ''' dropped. In the calculated state the display is emptied and blnCal reset, so the new operand
    ''' starts from this one character.
    ''' </summary>
    Private Sub btnNumPress(ByVal objBtn As Object)
        Dim strArr1() As String
        Dim strArr2() As String
        '非計算狀態
        If blnCal = False Then
            If txtCalculator.Text = "0" Then
                '原為0時 單一數字or小數點
                If objBtn Is btnPoint Then
                    txtCalculator.Text = "0."  '是小數點
                Else
                    txtCalculator.Text = objBtn.Text  '不是小數點
                End If
                Exit Sub
            Else
                '原為其他數字
                If objBtn Is btnPoint Then
                    '新值是小數點
                    If txtCalculator.Text.Contains(".") Then Exit Sub
                    txtCalculator.Text = txtCalculator.Text & btnPoint.Text
                    Exit Sub
                Else
                    If txtCalculator.Text.Contains(".") = True Then '已經有小數點的情況
                        '小數點控制
                        strArr2 = Split(Trim(txtCalculator.Text), ".")     '放入陣列 取小數點之前兩位數
                        ' The lengths are checked before the append, so the integer part can reach
                        ' 15 digits: with 14 digits the check passes and a 15th is added, and with
                        ' 15 the key is refused. The same way, the fraction stops at 4 digits, so
                        ' "1.234" accepts one more digit and "1.2345" accepts none.
                        If strArr2(0).Length > 14 Then Exit Sub '控制整數字數小於14碼
                        If strArr2(1).Length > 3 Then Exit Sub  '控制小數點後一位數 小於三位數
                    Else    '沒有小數點的情況
                        If txtCalculator.Text.Length > 14 Then Exit Sub '控制整數字數小於14碼
                    End If
                    txtCalculator.Text = txtCalculator.Text + objBtn.Text   '檢查通過放入
                End If
                Exit Sub
            End If
        Else
            '計算狀態
            txtCalculator.Text = ""
            blnCal = False
            ' The display was just emptied, so this test holds and the pressed character replaces
            ' it: a point becomes "0." and a digit stands alone.
            If txtCalculator.Text = "" Then
                '原為0時 單一數字or小數點
                If objBtn Is btnPoint Then
                    txtCalculator.Text = "0."  '是小數點
                Else
                    txtCalculator.Text = objBtn.Text  '不是小數點
                End If
                Exit Sub
            Else
                '原為其他數字
                If objBtn Is btnPoint Then
                    '新值是小數點
                    If txtCalculator.Text.IndexOf(".") > 0 And txtCalculator.SelectionStart >= txtCalculator.Text.IndexOf(".") + 1 Then Exit Sub
                    txtCalculator.Text = txtCalculator.Text & btnPoint.Text
                    Exit Sub
                Else
                    If txtCalculator.Text.Contains(".") = True Then '已經有小數點的情況
                        '小數點控制
                        strArr1 = Split(Trim(txtCalculator.Text), ".")     '放入陣列 取小數點之前兩位數
                        If strArr1(0).Length > 14 Then Exit Sub '控制整數字數小於14碼
                        If strArr1(1).Length > 3 Then Exit Sub  '控制小數點後一位數 小於三位數
                    Else    '沒有小數點的情況
                        If txtCalculator.Text.Length > 14 Then Exit Sub '控制整數字數小於14碼
                    End If
                    txtCalculator.Text = txtCalculator.Text + objBtn.Text   '檢查通過放入
                End If
                Exit Sub
            End If
        End If
    End Sub
#End Region


    '倒退一格
    Private Sub btnBackspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackspace.Click
        Dim strTmp As String

        ' A bare "0" or an empty display has nothing to remove, and the empty check keeps Remove
        ' from getting a length of -1.
        If txtCalculator.Text = "0" Then Exit Sub
        If txtCalculator.Text = "" Then Exit Sub

        strTmp = txtCalculator.Text
        ' One character is removed from the end. A display left empty or holding only "-" shows "0".
        strTmp = strTmp.Remove(strTmp.Length - 1)
        If strTmp = "" Or strTmp = "-" Then strTmp = "0"
        txtCalculator.Text = strTmp
        txtCalculator.Focus()
    End Sub

    '清空
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtCalculator.Text = "0"
        ' Clearing the pending operator makes the next operator take the display as the new first operand.
        decTotal = 0
        strPreviosSign = ""
        txtCalculator.Focus()
    End Sub

    '四則運算
    Private Sub btnPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlus.Click
        ' Each operator button passes itself to btnCalPress, and its Text becomes the pending
        ' operator.
        btnCalPress(btnPlus)
        txtCalculator.Focus()
    End Sub
    Private Sub btnMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinus.Click
        btnCalPress(btnMinus)
        txtCalculator.Focus()
    End Sub
    Private Sub btnTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTime.Click
        btnCalPress(btnTime)
        txtCalculator.Focus()
    End Sub
    Private Sub btnDivide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDivide.Click
        btnCalPress(btnDivide)
        txtCalculator.Focus()
    End Sub
    Private Sub btnEqual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEqual.Click
        ' With no pending operator, the display itself is the result.
        If strPreviosSign = "" Then
            ' When an operator is pending, Calculation produces the result: 12 "+" 3 Equal leaves
            ' 15 in decTotal. The display is not updated in either case, so the result is only in
            ' decTotal.
            decTotal = CDec(txtCalculator.Text)
        Else
            Calculation()
        End If
        ' Tag "Equal" marks the close as a confirmed result. The Deactivate handler acts only when
        ' Tag is "Activate", so it does not relabel this close.
        Me.Tag = "Equal"
        Me.Close()
    End Sub

    Private Sub btnCalPress(ByVal objBtn As Object)
        ' This branch runs when no operator is pending. Then the display
        ' becomes the first operand and no arithmetic runs.
        If strPreviosSign = "" Then   '是第一次按運算鈕
            decTotal = CDec(txtCalculator.Text)
            strPreviosSign = objBtn.text
        Else
            ' The earlier operator is applied before the new one is stored, and its result is
            ' shown: 5 "+" 3 "*" computes 8, shows 8 and leaves "*" waiting. Operators therefore
            ' chain left to right, with no precedence.
            Calculation()
            strPreviosSign = objBtn.text
            ' decTotal is a Double and is converted implicitly to text for the display.
            txtCalculator.Text = decTotal
        End If
        blnCal = True   '設定狀態已經計算過(再輸入值則到new value 清空原值)
    End Sub

    '運算
    Private Sub Calculation()
        If strPreviosSign <> "" Then
            If strPreviosSign = "-" Then
                decTotal = decTotal - CDec(txtCalculator.Text)
            ElseIf strPreviosSign = "+" Then
                decTotal = decTotal + CDec(txtCalculator.Text)
            ElseIf strPreviosSign = "*" Then
                decTotal = decTotal * CDec(txtCalculator.Text)
            ElseIf strPreviosSign = "/" Then
                decTotal = decTotal / CDec(txtCalculator.Text)
            End If
        End If
    End Sub

    '關閉
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#Region "Project Control"
    ''' <summary>
    ''' Closes the form when it loses activation, but only while Tag is "Activate". Tag is set to
    ''' "Deactivate" before closing, which tells this close apart from Equal's.
    ''' </summary>
    Private Sub frmFmerge_NumberBox_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        With Me
            If .Tag = "Activate" Then
                .Tag = "Deactivate"
                .Close()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Escape closes, C clears and Enter acts as Equal. The click handlers can be called with
    ''' Nothing because neither of them reads sender or e.
    ''' </summary>
    Private Sub frmFmerge_NumberBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyClass.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.Handled = True '不處理
            Me.Close()
        ElseIf e.KeyCode = Keys.C Then
            e.Handled = True '不處理
            btnClear_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Enter Then
            e.Handled = True '不處理
            btnEqual_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frmFmerge_NumberBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCalculator.Focus()
    End Sub
    ''' <summary>
    ''' Focus is requested again on Shown because a Focus call in Load runs before the form is
    ''' visible.
    ''' </summary>
    Private Sub frmFmerge_NumberBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.Shown
        txtCalculator.Focus()
    End Sub

#End Region

#Region "txtCalculator key -validation- "
    '判斷輸入是否為數字…等，再依輸入做下步判斷
    Private Sub txtCalculator_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCalculator.KeyPress
        ' Nearly every key typed in the text box ends up marked Handled, and the code writes Text
        ' itself, so the text box does not insert the typed character. The checks run in order:
        ' length limits for a digit or point in the normal state, then the second-point check,
        ' then the operator keys, then placing the digit or point by state.
        Dim strArr1() As String

        '是否已經有小數點
        If blnCal = False AndAlso (Char.IsDigit(e.KeyChar) OrElse CStr(e.KeyChar) = ".") Then
        If txtCalculator.Text.Contains(".") = True Then '已經有小數點的情況
            '小數點控制
            strArr1 = Split(Trim(txtCalculator.Text), ".")     '放入陣列 取小數點之前兩位數
            ' These length limits apply only to a digit or point added to the current number, so
            ' operators and Backspace still pass.
            If strArr1(0).Length > 14 Then '控制整數字數小於14碼
                e.Handled = True
                Exit Sub
            End If
            If strArr1(1).Length > 3 Then '控制小數點後一位數 小於三位數
                e.Handled = True
                Exit Sub
            End If
        Else    '沒有小數點的情況
            ' Without a point, 15 characters refuse any more, and a leading minus counts toward
            ' that length.
            If txtCalculator.Text.Length > 14 Then '控制整數字數小於14碼
                e.Handled = True
                Exit Sub
            End If
        End If
        End If

        ' Backspace skips all of this and is left to the text box's own handling.
        If Not e.KeyChar = ControlChars.Back Then
            '第一點是小數點 是第二個小數點
            If CStr(e.KeyChar) = "." AndAlso txtCalculator.Text.IndexOf(".") > 0 Then
                e.Handled = True
                Exit Sub    '退出
            End If

            '沒有輸入數字
            If Not Char.IsDigit(e.KeyChar) Then
                ' The operator keys repeat btnCalPress's logic with the typed character as the
                ' operator. Marking them Handled keeps "-", "+", "*" and "/" out of the text.
                If CStr(e.KeyChar) = "-" Then
                    e.Handled = True '不處理
                    If strPreviosSign = "" Then   '是第一次按運算鈕
                        decTotal = CDec(txtCalculator.Text)
                        strPreviosSign = "-"
                    Else
                        Calculation()
                        strPreviosSign = "-"
                        txtCalculator.Text = decTotal
                    End If
                    blnCal = True   '設定狀態已經計算過(再輸入值則到new value 清空原值)
                    Exit Sub
                ElseIf CStr(e.KeyChar) = "+" Then
                    e.Handled = True '不處理
                    If strPreviosSign = "" Then   '是第一次按運算鈕
                        decTotal = CDec(txtCalculator.Text)
                        strPreviosSign = "+"
                    Else
                        Calculation()
                        strPreviosSign = "+"
                        txtCalculator.Text = decTotal
                    End If
                    blnCal = True   '設定狀態已經計算過(再輸入值則到new value 清空原值)
                    Exit Sub
                ElseIf CStr(e.KeyChar) = "*" Then
                    e.Handled = True '不處理
                    If strPreviosSign = "" Then   '是第一次按運算鈕
                        decTotal = CDec(txtCalculator.Text)
                        strPreviosSign = "*"
                    Else
                        Calculation()
                        strPreviosSign = "*"
                        txtCalculator.Text = decTotal
                    End If
                    blnCal = True   '設定狀態已經計算過(再輸入值則到new value 清空原值)
                    Exit Sub
                ElseIf CStr(e.KeyChar) = "/" Then
                    e.Handled = True '不處理
                    If strPreviosSign = "" Then   '是第一次按運算鈕
                        decTotal = CDec(txtCalculator.Text)
                        strPreviosSign = "/"
                    Else
                        Calculation()
                        strPreviosSign = "/"
                        txtCalculator.Text = decTotal
                    End If
                    blnCal = True   '設定狀態已經計算過(再輸入值則到new value 清空原值)
                    Exit Sub
                End If

            End If

            '驗證碼是否為】
            If blnCal = False Then
                ' In the normal state, a point on "0" gives "0.", a digit on "0" replaces it, and
                ' any other digit or point is appended. Every other character, such as a letter,
                ' is swallowed.
                If Char.IsDigit(e.KeyChar) OrElse CStr(e.KeyChar) = "." Then
                    '原為0 單一數字 數字.
                    If CStr(e.KeyChar) = "." AndAlso txtCalculator.Text = "0" Then
                        e.Handled = True
                        txtCalculator.Text = "0."
                        ' Assigning Text moves the caret to the start, so SelectionStart is set to
                        ' just after "0.".
                        txtCalculator.SelectionStart = 2
                        Exit Sub
                    End If

                    '數字.
                    If txtCalculator.Text.IndexOf(".") > 0 AndAlso txtCalculator.SelectionStart >= txtCalculator.Text.IndexOf(".") + 1 Then e.Handled = True

                    '數字
                    If txtCalculator.Text = "0" AndAlso CStr(e.KeyChar) <> "." Then
                        e.Handled = True     '不處理
                        '取代目前文字為輸入文字
                        txtCalculator.Text = e.KeyChar
                    Else
                        e.Handled = True     '不處理
                        '取代目前文字為輸入文字
                        txtCalculator.Text = txtCalculator.Text & e.KeyChar
                    End If
                Else
                    e.Handled = True     '不處理
                End If

            Else
                '驗證原數值(先反白)是否為數字，是則取代
                '已計算完成
                If Char.IsDigit(e.KeyChar) OrElse CStr(e.KeyChar) = "." Then
                    ' In the calculated state, a digit or point empties the display, resets blnCal
                    ' and starts a new operand. So after 12 "+", typing 3 shows "3", not "123".
                    blnCal = False
                    txtCalculator.Text = ""
                    '原為0 單一數字 數字.
                    If CStr(e.KeyChar) = "." AndAlso txtCalculator.Text = "" Then
                        e.Handled = True
                        txtCalculator.Text = "0."
                        txtCalculator.SelectionStart = 2
                        Exit Sub
                    End If

                    '數字.
                    If txtCalculator.Text.IndexOf(".") > 0 AndAlso txtCalculator.SelectionStart >= txtCalculator.Text.IndexOf(".") + 1 Then e.Handled = True

                    '數字
                    If txtCalculator.Text = "0" AndAlso CStr(e.KeyChar) = "." Then
                        e.Handled = True     '不處理
                        '取代目前文字為輸入文字
                        txtCalculator.Text = e.KeyChar

                    Else
                        e.Handled = True     '不處理
                        '取代目前文字為輸入文字
                        txtCalculator.Text = txtCalculator.Text & e.KeyChar
                    End If
                Else
                    ' Non-numeric keys are swallowed, and the shown result stays as it is.
                    e.Handled = True     '不處理
                End If

            End If
        End If
    End Sub
#End Region

End Class
