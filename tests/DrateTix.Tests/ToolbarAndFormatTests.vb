' Covers the toolbar's named buttons, the number formatting helper in clsExtend and the drop-down
' panel. The culture-dependent tests switch to en-US inside Try and put the thread's culture back
' in Finally, so separators are fixed and later tests are not affected.
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports DrateTix

Public Class ToolbarAndFormatTests

    ''' <summary>
    ''' Raises a control's click by invoking Button's protected OnClick through reflection.
    ''' </summary>
    Private Shared Sub Click(ByVal btn As Control)
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(btn, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Toolbar_ButtonFoundByName_RaisesItsOwnEventOnly()
        Dim tlb As New FMerge_Toolbar
        Dim log As New List(Of String)
        AddHandler tlb.ToolBarbtnSaveNClose_Click, Sub() log.Add("SaveNClose")
        AddHandler tlb.ToolBarbtnClose_Click, Sub() log.Add("Close")
        AddHandler tlb.ToolBarbtnGenerate_Click, Sub() log.Add("Generate")

        ' The buttons sit inside the toolbar's first child control and are found by name; each
        ' click must raise only its own event, so Save and Close stays silent.
        Click(tlb.Controls(0).Controls("btnGenerate"))
        Click(tlb.Controls(0).Controls("btnClose"))

        Assert.Equal(New String() {"Generate", "Close"}, log.ToArray())
    End Sub

    <Fact>
    Public Sub NumBoxFormatNumber_DropsZerosPastTheSecondPlace_AndReadsBracketsAsNegative()
        Dim culSaved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            ' Zeros past the second place are dropped (4.25), but significant places are kept;
            ' bracketed text reads as negative, and non-numeric text comes back unchanged.
            Assert.Equal("4.25", clsExtend.gf_NumBoxFormatNumber("4.2500000000000"))
            Assert.Equal("1,234.50", clsExtend.gf_NumBoxFormatNumber(1234.5))
            Assert.Equal("0.1234567890123", clsExtend.gf_NumBoxFormatNumber("0.1234567890123"))
            Assert.Equal("-1,234.50", clsExtend.gf_NumBoxFormatNumber("(1,234.5)"))
            Assert.Equal("n/a", clsExtend.gf_NumBoxFormatNumber("n/a"))
        Finally
            Thread.CurrentThread.CurrentCulture = culSaved
        End Try
    End Sub

    <Fact>
    Public Sub NumBoxFormatNumber_OnABox_RoundsToItsPlaces_AndTrimsOnlyWhenAsked()
        Dim culSaved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Dim txt As New TextBox
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            txt.Text = "4.25"
            ' With 13 places and no trim, 4.25 is padded to 13 places; with trim set,
            ' 1234.123456789012345 is cut to 13 places and then to 2, giving 1,234.12.
            clsExtend.gf_NumBoxFormatNumber(txt, 13)
            Assert.Equal("4.2500000000000", txt.Text)
            txt.Text = "1234.123456789012345"
            clsExtend.gf_NumBoxFormatNumber(txt, 13, True)
            Assert.Equal("1,234.1234567890123", txt.Text)
            clsExtend.gf_NumBoxFormatNumber(txt, 2, True)
            Assert.Equal("1,234.12", txt.Text)
        Finally
            Thread.CurrentThread.CurrentCulture = culSaved
        End Try
    End Sub

    <Fact>
    Public Sub DropDownPanel_FoldsToItsHeader_AndReopensToPanelSize_RaisingDropDown()
        Dim pnl As New Fmerge_DropDownPanel
        Dim log As New List(Of Boolean)
        pnl.HeaderWidth = 211
        pnl.PanelSize = New Size(230, 125)
        AddHandler pnl.DropDown, Sub(sender As Object, IsOpen As Boolean) log.Add(IsOpen)

        ' Closing folds the panel to HeaderWidth by a 21-pixel header; opening restores PanelSize
        ' plus that header, 125 + 21 = 146, and each change raises DropDown with the new state.
        pnl.CloseDropDown()
        Assert.False(pnl.IsOpen)
        Assert.Equal(New Size(211, 21), pnl.Size)
        pnl.OpenDropDown()
        Assert.Equal(New Size(230, 146), pnl.Size)

        Assert.Equal(New Boolean() {False, True}, log.ToArray())
    End Sub
End Class
