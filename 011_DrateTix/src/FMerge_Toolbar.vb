' Holds thirteen buttons in a single-row FlowLayoutPanel and turns their Click events, and those
' of the three Recurring menu items, into parameterless events that the owning screen handles; the
' Recurring button itself only opens its menu. Each Show… property goes through ps_Show and
' pf_IsShown, which keep the chosen visibility in lstHidden. Each Enabled… property reads and
' writes the button's Enabled directly. The constructor styles and names the buttons, fills the
' menu, and adds the panel as the toolbar's only child, which is why Controls(0) reaches the
' buttons.
Imports System.ComponentModel

''' <summary>
''' The toolbar at the top of every screen: a row of buttons (Save & New, Save & Close, Delete, Copy,
''' Up, Down, Process, Generate, Import, Export, Print, Recurring, Close). Each button raises its
''' ToolBarbtn…_Click event, which the screen handles; the Recurring button opens a menu whose items
''' raise UseRecurringMenuItem_Click, SaveRecurringMenuItem_Click and EditRecurringMenuItem_Click.
''' Show…Button and Enabled…Button show or enable one button. The buttons sit in Controls(0) under
''' the names btn…, so a screen may retitle one (Controls(0).Controls("btnGenerate").Text = "Chart").
''' </summary>
Public Class FMerge_Toolbar
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The events carry no arguments, so a handler can tell which button was pressed only from the
    ''' event it is attached to. A RaiseEvent with no handler attached does nothing.
    ''' </summary>
    Public Event ToolBarbtnSaveNNew_Click()
    Public Event ToolBarbtnSaveNClose_Click()
    Public Event ToolBarbtnDelete_Click()
    Public Event ToolBarbtnCopy_Click()
    Public Event ToolBarbtnUp_Click()
    Public Event ToolBarbtnDown_Click()
    Public Event ToolBarbtnProcess_Click()
    Public Event ToolBarbtnGenerate_Click()
    Public Event ToolBarbtnImport_Click()
    Public Event ToolBarbtnExport_Click()
    Public Event ToolBarbtnPrint_Click()
    Public Event ToolBarbtnClose_Click()
    ''' <summary>
    ''' These three come from the Recurring menu's items, not from a button; the Recurring button
    ''' has no event of its own.
    ''' </summary>
    Public Event UseRecurringMenuItem_Click()
    Public Event SaveRecurringMenuItem_Click()
    Public Event EditRecurringMenuItem_Click()

    ''' <summary>
    ''' Shows the buttons left to right in Controls order. A hidden button takes no space, so the
    ''' buttons after it close up.
    ''' </summary>
    Private pnlButtons As New FlowLayoutPanel
    Private WithEvents btnSaveNNew As New Button
    Private WithEvents btnSaveNClose As New Button
    Private WithEvents btnDelete As New Button
    Private WithEvents btnCopy As New Button
    Private WithEvents btnUp As New Button
    Private WithEvents btnDown As New Button
    Private WithEvents btnProcess As New Button
    Private WithEvents btnGenerate As New Button
    Private WithEvents btnImport As New Button
    Private WithEvents btnExport As New Button
    Private WithEvents btnPrint As New Button
    Private WithEvents btnRecurring As New Button
    Private WithEvents btnClose As New Button
    ''' <summary>
    ''' The menu is not added to Controls; btnRecurring_Click shows it only when needed.
    ''' </summary>
    Private mnuRecurring As New ContextMenuStrip
    Private WithEvents mnuUseRecurring As New ToolStripMenuItem("Use Recurring")
    Private WithEvents mnuSaveRecurring As New ToolStripMenuItem("Save Recurring")
    Private WithEvents mnuEditRecurring As New ToolStripMenuItem("Edit Recurring")
    ' A child's Visible reads False while the toolbar itself is hidden, so the Show… settings are
    ' kept here.
    Private lstHidden As New List(Of Button)

    Public Sub New()
        MyBase.New()
        ' Layout is held until every button and the panel are in place, and ResumeLayout(False)
        ' does not force an immediate layout pass.
        SuspendLayout()
        pnlButtons.Name = "pnlButtons"
        pnlButtons.Dock = DockStyle.Fill
        ' With wrapping off the buttons stay on one row; any that do not fit the width are cut off
        ' instead of moving to a second row.
        pnlButtons.WrapContents = False
        pnlButtons.BackColor = Color.Transparent
        pnlButtons.Margin = New Padding(0)
        pnlButtons.Padding = New Padding(0)
        ' The order of this array is the left-to-right order of the buttons, since each one is
        ' added to pnlButtons in turn.
        For Each btnItem As Button In New Button() {btnSaveNNew, btnSaveNClose, btnDelete, btnCopy, btnUp, btnDown, _
                                                     btnProcess, btnGenerate, btnImport, btnExport, btnPrint, _
                                                     btnRecurring, btnClose}
            ' AutoSize widens each button to fit its text. The height of 23 plus the top and
            ' bottom margins of 1 gives 25, the toolbar height set at the end of the constructor.
            btnItem.AutoSize = True
            btnItem.Height = 23
            btnItem.Margin = New Padding(1, 1, 0, 1)
            btnItem.FlatStyle = FlatStyle.Flat
            ' Flat style with no border, a transparent BackColor and UseVisualStyleBackColor off
            ' make the buttons show the toolbar's own background.
            btnItem.FlatAppearance.BorderSize = 0
            btnItem.BackColor = Color.Transparent
            btnItem.UseVisualStyleBackColor = False
            pnlButtons.Controls.Add(btnItem)
        Next
        ' These names are what a lookup such as Controls(0).Controls("btnGenerate") matches, so a
        ' changed name no longer matches such a lookup.
        btnSaveNNew.Name = "btnSaveNNew"
        ' A single & would make the next letter a hidden mnemonic; && shows one ampersand, so the
        ' button reads "Save & New".
        btnSaveNNew.Text = "Save && New"
        btnSaveNClose.Name = "btnSaveNClose"
        btnSaveNClose.Text = "Save && Close"
        btnDelete.Name = "btnDelete"
        btnDelete.Text = "Delete"
        btnCopy.Name = "btnCopy"
        btnCopy.Text = "Copy"
        btnUp.Name = "btnUp"
        btnUp.Text = "Up"
        btnDown.Name = "btnDown"
        btnDown.Text = "Down"
        btnProcess.Name = "btnProcess"
        btnProcess.Text = "Process"
        btnGenerate.Name = "btnGenerate"
        btnGenerate.Text = "Generate"
        btnImport.Name = "btnImport"
        btnImport.Text = "Import"
        btnExport.Name = "btnExport"
        btnExport.Text = "Export"
        btnPrint.Name = "btnPrint"
        btnPrint.Text = "Print"
        btnRecurring.Name = "btnRecurring"
        btnRecurring.Text = "Recurring"
        btnClose.Name = "btnClose"
        btnClose.Text = "Close"
        mnuRecurring.Items.AddRange(New ToolStripItem() {mnuUseRecurring, mnuSaveRecurring, mnuEditRecurring})
        ' pnlButtons is the only control added to the toolbar, so it is Controls(0).
        Controls.Add(pnlButtons)
        BackColor = Color.Transparent
        ' The width of 600 is only a starting size; the docked panel fills whatever width the
        ' toolbar is given.
        Size = New Size(600, 25)
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Each button handler only raises the matching event, so all the work for a button is in the
    ''' screen's handler.
    ''' </summary>
    Private Sub btnSaveNNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveNNew.Click
        RaiseEvent ToolBarbtnSaveNNew_Click()
    End Sub

    Private Sub btnSaveNClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveNClose.Click
        RaiseEvent ToolBarbtnSaveNClose_Click()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        RaiseEvent ToolBarbtnDelete_Click()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        RaiseEvent ToolBarbtnCopy_Click()
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        RaiseEvent ToolBarbtnUp_Click()
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        RaiseEvent ToolBarbtnDown_Click()
    End Sub

    Private Sub btnProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProcess.Click
        RaiseEvent ToolBarbtnProcess_Click()
    End Sub

    Private Sub btnGenerate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        RaiseEvent ToolBarbtnGenerate_Click()
    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click
        RaiseEvent ToolBarbtnImport_Click()
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        RaiseEvent ToolBarbtnExport_Click()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        RaiseEvent ToolBarbtnPrint_Click()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent ToolBarbtnClose_Click()
    End Sub

    ''' <summary>
    ''' The Recurring button drops its menu below itself.
    ''' </summary>
    Private Sub btnRecurring_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecurring.Click
        ' The point is in the button's own coordinates, so (0, Height) is its bottom-left corner
        ' and the menu opens just under it.
        mnuRecurring.Show(btnRecurring, New Point(0, btnRecurring.Height))
    End Sub

    ''' <summary>
    ''' A ContextMenuStrip closes itself after an item is clicked, so these handlers only raise
    ''' their events.
    ''' </summary>
    Private Sub mnuUseRecurring_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUseRecurring.Click
        RaiseEvent UseRecurringMenuItem_Click()
    End Sub

    Private Sub mnuSaveRecurring_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveRecurring.Click
        RaiseEvent SaveRecurringMenuItem_Click()
    End Sub

    Private Sub mnuEditRecurring_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditRecurring.Click
        RaiseEvent EditRecurringMenuItem_Click()
    End Sub

    ''' <summary>
    ''' A button counts as shown unless it is in lstHidden, so every button starts out shown,
    ''' matching DefaultValue(True).
    ''' </summary>
    Private Function pf_IsShown(ByVal btnItem As Button) As Boolean
        Return Not lstHidden.Contains(btnItem)
    End Function

    Private Sub ps_Show(ByVal btnItem As Button, ByVal blnShow As Boolean)
        ' Removing first and adding only when hiding keeps each button in the list at most once.
        ' Hiding twice adds no duplicate, and Remove on a button that is not in the list changes
        ' nothing.
        lstHidden.Remove(btnItem)
        If Not blnShow Then lstHidden.Add(btnItem)
        ' The list is updated as well as Visible, so the getter answers from the list even while
        ' the toolbar, and so every button, reports Visible as False.
        btnItem.Visible = blnShow
    End Sub

    ''' <summary>
    ''' All thirteen Show… properties follow this pattern through ps_Show and pf_IsShown. The getter
    ''' returns the last value set, not the button's current Visible.
    ''' </summary>
    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowSaveNNewButton() As Boolean
        Get
            Return pf_IsShown(btnSaveNNew)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnSaveNNew, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowSaveNCloseButton() As Boolean
        Get
            Return pf_IsShown(btnSaveNClose)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnSaveNClose, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowDeleteButton() As Boolean
        Get
            Return pf_IsShown(btnDelete)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnDelete, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowCopyButton() As Boolean
        Get
            Return pf_IsShown(btnCopy)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnCopy, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowUpButton() As Boolean
        Get
            Return pf_IsShown(btnUp)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnUp, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowDownButton() As Boolean
        Get
            Return pf_IsShown(btnDown)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnDown, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowProcessButton() As Boolean
        Get
            Return pf_IsShown(btnProcess)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnProcess, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowGenerateButton() As Boolean
        Get
            Return pf_IsShown(btnGenerate)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnGenerate, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowImportButton() As Boolean
        Get
            Return pf_IsShown(btnImport)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnImport, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowExportButton() As Boolean
        Get
            Return pf_IsShown(btnExport)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnExport, Value)
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowPrintButton() As Boolean
        Get
            Return pf_IsShown(btnPrint)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnPrint, Value)
        End Set
    End Property

    ''' <summary>
    ''' Hiding the Recurring button also leaves no way on the toolbar to open its menu, so the three
    ''' Recurring events cannot then be raised from it.
    ''' </summary>
    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowRecurringMenu() As Boolean
        Get
            Return pf_IsShown(btnRecurring)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnRecurring, Value)
        End Set
    End Property

    ''' <summary>
    ''' Hiding Close removes the only source of ToolBarbtnClose_Click on the toolbar.
    ''' </summary>
    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property ShowCloseButton() As Boolean
        Get
            Return pf_IsShown(btnClose)
        End Get
        Set(ByVal Value As Boolean)
            ps_Show(btnClose, Value)
        End Set
    End Property

    ''' <summary>
    ''' The Enabled… properties set the button directly, with no list. A control's Enabled reads
    ''' False whenever its parent is disabled, so while the toolbar is disabled these getters return
    ''' False whatever was last set.
    ''' </summary>
    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledSaveNNewButton() As Boolean
        Get
            Return btnSaveNNew.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnSaveNNew.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledSaveNCloseButton() As Boolean
        Get
            Return btnSaveNClose.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnSaveNClose.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledDeleteButton() As Boolean
        Get
            Return btnDelete.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnDelete.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledCopyButton() As Boolean
        Get
            Return btnCopy.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnCopy.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledUpButton() As Boolean
        Get
            Return btnUp.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnUp.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledDownButton() As Boolean
        Get
            Return btnDown.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnDown.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledProcessButton() As Boolean
        Get
            Return btnProcess.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnProcess.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledGenerateButton() As Boolean
        Get
            Return btnGenerate.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnGenerate.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledImportButton() As Boolean
        Get
            Return btnImport.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnImport.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledExportButton() As Boolean
        Get
            Return btnExport.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnExport.Enabled = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledPrintButton() As Boolean
        Get
            Return btnPrint.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnPrint.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' While the Recurring button is disabled, a click cannot open its menu, so the three menu
    ''' events are not raised from the toolbar.
    ''' </summary>
    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledRecurringButton() As Boolean
        Get
            Return btnRecurring.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnRecurring.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' A disabled Close button raises no Click, so ToolBarbtnClose_Click is not raised from it.
    ''' </summary>
    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property EnabledCloseButton() As Boolean
        Get
            Return btnClose.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnClose.Enabled = Value
        End Set
    End Property
End Class
