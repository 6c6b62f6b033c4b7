' Tests the library's input controls by calling their protected event methods through small
' subclasses, or by clicking buttons by reflection, so no real typing is needed. The number box
' tests trace formatting on leave and enter, rounding, and which keys get through. The lookup
' tests bind a two-row table and check the text shown and its code column. One test shows a real
' form and needs the X11 display for focus, which is why parallel runs are turned off for the
' whole assembly.
Imports System.ComponentModel

' The focus test shows a form; the other window tests must not run beside it.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FMerge_InputTests

    ''' <summary>
    ''' Exposes the protected handlers so that a test can fake leaving the box (OnValidated),
    ''' entering it (OnGotFocus) and typing a key.
    ''' </summary>
    Private Class NumberBox
        Inherits FMerge_NumberBox
        Public Sub Leave()
            OnValidated(EventArgs.Empty)
        End Sub
        Public Sub Enter()
            OnGotFocus(EventArgs.Empty)
        End Sub
        ''' <summary>
        ''' Returns True when the box lets the character through, meaning its KeyPress handling left
        ''' the event unhandled.
        ''' </summary>
        Public Function Key(ByVal chr As Char) As Boolean
            Dim e As New KeyPressEventArgs(chr)
            OnKeyPress(e)
            Return Not e.Handled
        End Function
    End Class

    Private Class TextBox
        Inherits FMerge_TextBox
        Public Sub Key(ByVal keyCode As Keys)
            OnKeyDown(New KeyEventArgs(keyCode))
        End Sub
    End Class

    ''' <summary>
    ''' Leave raises Validating, which is where the lookup matches typed text to a row.
    ''' </summary>
    Private Class LookUp
        Inherits FMerge_LookUp
        Public Sub Leave()
            OnValidating(New CancelEventArgs)
        End Sub
    End Class

    <Fact>
    Public Sub NumberBox_ShowsNegativesInRedBrackets_AndEditsThemWithAMinus()
        Dim num As New NumberBox With {.DataType = FMerge_NumberBox.intDataType.Decimal, .DecimalPoint = 2}
        num.Text = "-1234.5"
        ' At two decimal places, -1234.5 shows as (1,234.50) in red on leave; entering the box
        ' turns it back into an editable minus form in black.
        num.Leave()
        Assert.Equal("(1,234.50)", num.Text)
        Assert.Equal(Color.Red, num.ForeColor)
        num.Enter()
        Assert.Equal("-1,234.50", num.Text)
        Assert.Equal(Color.Black, num.ForeColor)
    End Sub

    <Fact>
    Public Sub NumberBox_IntegerRoundsAndNegativeWhereNotAllowedBecomesZero()
        Dim num As New NumberBox With {.DataType = FMerge_NumberBox.intDataType.Integer}
        num.Text = "1234.56"
        ' As an integer, 1234.56 rounds to 1,235; once negatives are disallowed, -5 is replaced by
        ' 0 rather than kept.
        num.Leave()
        Assert.Equal("1,235", num.Text)
        num.AllowNegative = FMerge_NumberBox.intNegative.No
        num.Text = "-5"
        num.Leave()
        Assert.Equal("0", num.Text)
    End Sub

    <Fact>
    Public Sub NumberBox_KeysFollowTheDataTypeAndDecimalPlaces()
        Dim num As New NumberBox With {.DataType = FMerge_NumberBox.intDataType.Decimal, .DecimalPoint = 2}
        num.Text = "3.14"
        ' With "3.14" and the caret at its end the two places are full, so a further digit, a
        ' second point, a minus past the start and a letter are all refused.
        num.SelectionStart = 4
        Assert.False(num.Key("5"c))
        Assert.False(num.Key("."c))
        Assert.False(num.Key("-"c))
        Assert.False(num.Key("a"c))
        ' At position 0 a minus is accepted until AllowNegative is set to No.
        num.SelectionStart = 0
        Assert.True(num.Key("-"c))
        num.AllowNegative = FMerge_NumberBox.intNegative.No
        Assert.False(num.Key("-"c))
    End Sub

    ''' <summary>
    ''' Clicks each named button in the order given by invoking Button's protected OnClick; Find
    ''' searches nested containers and the first match is used.
    ''' </summary>
    Private Shared Sub Press(ByVal frm As Form, ByVal ParamArray names() As String)
        For Each name As String In names
            GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .Invoke(frm.Controls.Find(name, True)(0), New Object() {EventArgs.Empty})
        Next
    End Sub

    <Fact>
    Public Sub Calculator_EqualsGivesTheTypedNumber_AndARunningTotalOfZeroKeepsItsOperator()
        Using frm As New frmFmerge_NumberBox
            frm.Controls.Find("txtCalculator", True)(0).Text = "0"
            Press(frm, "btnSeven", "btnEqual")
            Assert.Equal(7.0, frm.decTotal)
        End Using
        ' A fresh form keeps the first total from carrying over; 5 - 5 gives a running total of 0,
        ' which must not lose the pending minus.
        Using frm As New frmFmerge_NumberBox
            frm.Controls.Find("txtCalculator", True)(0).Text = "0"
            ' 5 - 5 - 3 + 1 = -2
            Press(frm, "btnFive", "btnMinus", "btnFive", "btnMinus", "btnThree", "btnPlus", "btnOne", "btnEqual")
            Assert.Equal(-2.0, frm.decTotal)
        End Using
    End Sub

    ' Xvfb runs without a window manager, so nothing names the active window that SendKeys
    ' types into; the test names it on the root window as a window manager would.
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XInternAtom(ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XChangeProperty(ByVal display As IntPtr, ByVal window As IntPtr, ByVal prop As IntPtr, ByVal type As IntPtr, ByVal format As Integer, ByVal mode As Integer, ByRef data As IntPtr, ByVal count As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XFlush(ByVal display As IntPtr) As Integer
    End Function

    <Fact>
    Public Sub TextBox_EnterMovesToTheNextControl()
        ' The timer gives the focus change from Enter 300 ms to happen before the check runs.
        Using frm As New Form, tmrCheck As New Timer With {.Interval = 300}
            Dim txtFirst As New TextBox With {.TabIndex = 0}
            Dim txtNext As New TextBox With {.TabIndex = 1, .Top = 30}
            Dim blnMoved As Boolean
            frm.Controls.AddRange(New Control() {txtFirst, txtNext})
            AddHandler frm.Shown, Sub()
                                      Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
                                      XChangeProperty(display, XDefaultRootWindow(display), XInternAtom(display, "_NET_ACTIVE_WINDOW", False), New IntPtr(33), 32, 0, frm.Handle, 1)
                                      XFlush(display)
                                      ' Focus must be on the first box before Enter is sent,
                                      ' because the move is measured from the focused control.
                                      txtFirst.Focus()
                                      txtFirst.Key(Keys.Enter)
                                      tmrCheck.Start()
                                  End Sub
            ' The tick stops the timer first so the check runs once, then records focus and closes
            ' the dialog, which lets ShowDialog return.
            AddHandler tmrCheck.Tick, Sub()
                                          tmrCheck.Stop()
                                          blnMoved = txtNext.Focused
                                          frm.Close()
                                      End Sub
            frm.ShowDialog()
            Assert.True(blnMoved)
        End Using
    End Sub

    ''' <summary>
    ''' Two-row table for the lookup tests: Code 1 and 2 with descriptions One and Two.
    ''' </summary>
    Private Function Rows() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Code")
        dt.Columns.Add("Description")
        dt.Rows.Add("1", "One")
        dt.Rows.Add("2", "Two")
        Return dt
    End Function

    <Fact>
    Public Sub LookUp_RaisesDataCompleteBinding_AndShowsTheChosenRow()
        Dim lkp As New LookUp With {.LookupDataBinding = Rows(), .ReturnValue = "Description"}
        Dim lstColumns As New List(Of String)
        AddHandler lkp.DataCompleteBinding, Sub(sender, e)
                                                For Each col As DataGridViewColumn In CType(sender, FMerge_LookUpDGV).dgvLookUp.Columns
                                                    lstColumns.Add(col.Name)
                                                Next
                                            End Sub
        ' ReturnID finds the row whose Code is 2 and returns its Description; binding raises
        ' DataCompleteBinding with a RowNo column first, then the table's own columns.
        Assert.Equal("Two", lkp.ReturnID("2", "Code"))
        Assert.Equal(New String() {"RowNo", "Code", "Description"}, lstColumns.ToArray())
        Assert.Equal("Two", lkp.Text)
        Assert.Equal("2", lkp.Text("Code"))
    End Sub

    <Fact>
    Public Sub LookUp_TypedTextTakesItsRow_OrIsClearedWhenNoRowHasIt()
        Dim lkp As New LookUp With {.LookupDataBinding = Rows(), .ReturnValue = "Description"}
        lkp.Text = "one"
        ' On leave, typed text finds its row regardless of case ("one" finds "One"); text that no
        ' row has clears both the shown text and the code.
        lkp.Leave()
        Assert.Equal("One", lkp.Text)
        Assert.Equal("1", lkp.Text("Code"))
        lkp.Text = "Three"
        lkp.Leave()
        Assert.Equal("", lkp.Text)
        Assert.Equal("", lkp.Text("Code"))
    End Sub
End Class
