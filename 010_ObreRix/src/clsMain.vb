' Builds the application's navigation from the rows of the M_Menu table: a menu strip on the MDI
' main form, and a navigation bar of tree views on an M_Menu form. CreateMenu and CreateTaskPane
' each query the table and overwrite lMenuDataSet, and the recursive builders (AddNode,
' pf_LoadModuleTree and the workflow step builders) then read that shared dataset by Parent code.
' So a create method must have run before any of those helpers or click handlers use it. A click
' on a menu item, tree node or workflow button ends in ShowForm, which either reactivates an open
' MDI child or creates a form by type name, from the main assembly or from a DLL beside the
' executable. A tree node that is not a form either expands or fills the M_Menu form's background
' panel with a workflow of image buttons for its children. The nested TreeNode type carries each
' node's assembly, layout and icon name.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Resources
Imports System.Drawing.Drawing2D
Imports NavigationPane
Imports FMergeBusiness

Public Class clsMain
    Private NewToolStrip1 As New ToolStrip
    ''' <summary>
    ''' Public counter that no member shown here reads or writes.
    ''' </summary>
    Public iCounter As Integer
    ''' <summary>
    ''' The M_Menu form handed to CreateTaskPane, kept so that later tree clicks in
    ''' pf_LoadTreeSelection can clear and refill its pnlBackground panel.
    ''' </summary>
    Private CopyInForm As M_Menu
    ''' <summary>
    ''' Used only by gf_DirectForm, which passes the newly opened form to FindFormControl once it is
    ''' shown.
    ''' </summary>
    Private pclsChangeLog As New FMergeBusiness.clsChangeLog
    ''' <summary>
    ''' Used by Smn_Click, which calls gf_LogoutExitDeleteKey on both Logout and Exit.
    ''' </summary>
    Private pclsLogin As New FMergeBusiness.clsLogin
    Private Tag As String
    Private MasterName As String
    Private objWorkFlow As Panel
    Private oCallback As System.Threading.TimerCallback
    ''' <summary>
    ''' OnTimedEvent sets this back to Nothing once its callback has run.
    ''' </summary>
    Private oTimer As System.Threading.Timer
    ''' <summary>
    ''' Menu rows shared by every builder in this class: table 0 holds Code, Description, Parent,
    ''' Form, SortSeq, Layout, IconName, AssemblyName and LayoutExtra. It is replaced, not merged,
    ''' each time CreateMenu or CreateTaskPane runs, so both always see the latest query with its
    ''' edition and directory filters.
    ''' </summary>
    Private lMenuDataSet As New DataSet
    ''' <summary>
    ''' The node under the mouse at the last MouseDown in any navigation tree; pf_LoadTreeSelection
    ''' reads it to decide whether to open a form, expand the node or draw a workflow.
    ''' </summary>
    Private objSelectedNode As TreeNode

#Region "Menu - Section"
    ''' <summary>
    ''' Create Menu
    ''' </summary>
    ''' <param name="inForm">inForm</param>
    Public Function CreateMenu(ByRef inForm As mdiMain) As Boolean

        ' Builds the main form's menu strip in three parts: one item for each top-level M_Menu
        ' row, each with its children attached recursively by AddNode, then a Windows item and a
        ' File item. File gets three fixed entries that Smn_Click tells apart by their Tag text.
        Dim SelectedfileName As String
        Dim pbyIdx As Integer
        Dim mnName As ToolStripMenuItem
        Dim smnName As ToolStripMenuItem
        Dim strFile As String
        Dim strLogout As String
        Dim strExit As String

        Dim strSql As String
        Dim objRows() As DataRow
        Dim intIdx As Integer

        Try
            ' pbyIdx ends up as the index of the last top-level item. The File menu is later found
            ' at pbyIdx + 2, just past that item and the Windows item.
            pbyIdx = 0

            ' "WHERE 1 = 1" lets the optional filters below be appended, each starting with AND,
            ' without tracking whether a WHERE clause already exists. CreateTaskPane builds the
            ' same query text, so a change to the column list or filters must be made in both
            ' places.
            strSql = "SELECT Code, Description, Parent, Form, SortSeq, Layout, IconName, LReport, SysLog, AssemblyName, " & _
                     "       ISNULL(LayoutExtra,'') AS LayoutExtra, ExtraDescription " & _
                     "FROM M_Menu WITH (NOLOCK) " & _
                     "WHERE 1 = 1"

            ' For this activation edition value, three menu codes are removed from the query, so
            ' they appear neither in the menu strip nor in the task pane.
            If clsData.ActivationProdEdition = "1000" Then
                ''--- Remove NTA Menu--- ''
                strSql &= " AND Code NOT IN ('AnalysisBudget', 'NTFSV2', 'RptNTA')"
            End If

            ' With the server's Active Directory flag set, the M_User menu entry is left out of
            ' the query.
            If gServer_ActiveDirectory = True Then
                strSql &= " AND Code NOT IN ('M_User')"
            End If

            ' Overwrites the shared dataset. AddNode, called in the loop below, reads its child
            ' rows from this table, so the assignment must come first.
            lMenuDataSet = clsConnection.gf_ExecuteDataset(strSql)

            With lMenuDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Top-level rows are those whose Parent is the literal 'Top'. The sort
                            ' on LayoutExtra then SortSeq sets the order of the items left to
                            ' right.
                            objRows = .Select("[Parent] = 'Top'", "LayoutExtra, SortSeq")

                            If objRows.Length > 0 Then ' Insert into menu
                                ' The strip is cleared only when top-level rows exist. That is
                                ' what keeps intIdx equal to each new item's position in Items,
                                ' and it keeps the pbyIdx + 2 lookup for File valid.
                                inForm.MenuStrip.Items.Clear()
                                pbyIdx = objRows.Length - 1
                                For intIdx = 0 To objRows.Length - 1
                                    ' Items.Add with a string creates a ToolStripMenuItem with
                                    ' that text. The cast on the next line depends on this, and on
                                    ' the new item sitting at index intIdx because the strip was
                                    ' just cleared.
                                    inForm.MenuStrip.Items.Add(objRows(intIdx)("Code"))
                                    mnName = CType(inForm.MenuStrip.Items(intIdx), ToolStripMenuItem)
                                    mnName.Tag = objRows(intIdx)("Code")

                                    ' Name is set to the Description, not the Code. mn_Click
                                    ' compares this Name with the names of open MDI children
                                    ' before it opens anything.
                                    mnName.Text = objRows(intIdx)("Description")
                                    mnName.Name = objRows(intIdx)("Description")
                                    ' AssemblyName is carried in AccessibleDescription, and
                                    ' mn_Click passes it to ShowForm as the DLL to load. An empty
                                    ' value makes ShowForm look in the main assembly.
                                    mnName.AccessibleDescription = clsExtended.IsDBStrNull(objRows(intIdx)("AssemblyName"))

                                    SelectIconMenuStrip(objRows(intIdx)("IconName"), mnName)

                                    'add sub-level into main menu level
                                    AddNode(mnName.Tag, mnName)

                                    ' The Form column is used directly as a Boolean through late
                                    ' conversion. Only rows marked as forms get a click handler;
                                    ' the other top items just hold their dropdown of children.
                                    If objRows(intIdx)("Form") Then
                                        AddHandler mnName.Click, AddressOf mn_Click  'link to th form/events
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With

            'Windows Menu
            Dim windowMenu As New ToolStripMenuItem
            With windowMenu
                .Name = "WindowsMenu"
                .Text = "&Windows"
            End With
            ' The Windows item is appended right after the top-level items, at index pbyIdx + 1,
            ' and the string "File" becomes a new item at pbyIdx + 2. For example, with five top
            ' rows pbyIdx is 4, Windows lands at 5 and File at 6. This relies on the strip having
            ' been cleared above; with no top rows pbyIdx stays 0 and index 2 points at whatever
            ' item already sits there.
            inForm.MenuStrip.Items.Add(windowMenu)
            strFile = "File"
            inForm.MenuStrip.Items.Add(strFile)
            'Finish Windows Menu

            smnName = CType(inForm.MenuStrip.Items(pbyIdx + 2), ToolStripMenuItem)
            ' The three File entries are added one after another and then fetched by position 0, 1
            ' and 2, so their order here must match those indexes. Their Tag values
            ' "SelectCompany", "Logout" and "Exit" are the strings Smn_Click switches on.
            SelectedfileName = "Select Group File"
            smnName.DropDownItems.Add(SelectedfileName)
            Dim mn As ToolStripMenuItem = CType(smnName.DropDownItems(0), ToolStripMenuItem)
            mn.Tag = "SelectCompany"
            AddHandler mn.Click, AddressOf Smn_Click

            strLogout = "Log out"
            smnName.DropDownItems.Add(strLogout)
            Dim Smn As ToolStripMenuItem = CType(smnName.DropDownItems(1), ToolStripMenuItem)
            Smn.Tag = "Logout"
            AddHandler Smn.Click, AddressOf Smn_Click

            strExit = "Exit"
            smnName.DropDownItems.Add(strExit)
            Dim ThisMnu As ToolStripMenuItem = CType(smnName.DropDownItems(2), ToolStripMenuItem)
            ThisMnu.Tag = "Exit"
            AddHandler ThisMnu.Click, AddressOf Smn_Click

            With inForm.MenuStrip
                ' Setting MdiWindowListItem makes WinForms list the open MDI child windows under
                ' the Windows menu and keep that list up to date.
                .MdiWindowListItem = windowMenu
            End With

        Catch ex As Exception
            ' Any failure, from the query or from a cast on a menu row, is passed to the shared
            ' error handler, and the menu is left as far as it had been built.
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Addnode in menu 
    ''' </summary>
    ''' <param name="sCode"></param>
    ''' <param name="mnName"></param>
    Public Sub AddNode(ByVal sCode As String, ByVal mnName As ToolStripMenuItem)
        ' Recursive: it selects the rows whose Parent equals sCode, adds each as a dropdown item
        ' under mnName, and calls itself with that row's Code to attach the next level. The
        ' recursion ends at rows with no children, so the Parent links in M_Menu must form a tree;
        ' a chain of rows that loops back to itself would recurse without end.
        Dim objDs As DataRow()
        Dim intIdx As Integer
        Dim objItems As ToolStripMenuItem

        With lMenuDataSet
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' The child order matches the top level, LayoutExtra then SortSeq, so
                        ' siblings at every depth sort the same way.
                        objDs = .Select("[Parent] = '" & sCode & "'", "LayoutExtra, SortSeq")
                        If objDs.Length > 0 Then
                            For intIdx = 0 To objDs.Length - 1
                                objItems = New ToolStripMenuItem
                                objItems.Name = objDs(intIdx)("Description")
                                objItems.Text = objDs(intIdx)("Description")
                                objItems.Tag = objDs(intIdx)("Code")
                                ' As at the top level, AssemblyName goes into
                                ' AccessibleDescription, Description into Name and Text, and Code
                                ' into Tag, which are the fields mn_Click reads.
                                objItems.AccessibleDescription = clsExtended.IsDBStrNull(objDs(intIdx)("AssemblyName"))

                                mnName.DropDownItems.Add(objItems)

                                SelectIconMenuStrip(objDs(intIdx)("IconName"), objItems)

                                'link to the sub recuson function to check for other sub
                                AddNode(objItems.Tag, objItems)

                                'link to the form/events
                                If objDs(intIdx)("Form") Then
                                    ' Only rows whose Form flag is true open something when
                                    ' clicked. A non-form item still gets its own child items from
                                    ' the recursive call above.
                                    AddHandler objItems.Click, AddressOf mn_Click
                                End If
                            Next
                        End If
                    End If
                End With
            End If
        End With

    End Sub

    ''' <summary>
    ''' Raise the windows form in menu
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub mn_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens the form behind a menu item. It first looks for an open MDI child whose Name
        ' equals the item's Name, which holds the Description. If one is found it activates it and
        ' stops; otherwise it calls ShowForm with the Code, the assembly name and the caption.
        Dim objItem As ToolStripMenuItem
        objItem = CType(sender, ToolStripMenuItem)

        Dim strFormName As String
        strFormName = objItem.Name

        Dim intIdx As Integer
        ' This check matches child windows against the Description. ShowForm then makes its own
        ' check against the Code, so a form whose Name equals its Code is still found there even
        ' when this loop misses it.
        For intIdx = 0 To mdiMain.MdiChildren.Length - 1
            If mdiMain.MdiChildren(intIdx).Name = strFormName Then
                mdiMain.MdiChildren(intIdx).Activate()
                Exit Sub
            End If
        Next

        ShowForm(objItem.Tag, objItem.AccessibleDescription, objItem.Text)
    End Sub

    ''' <summary>
    ''' event for relative buttons of menu bar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub Smn_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Handles the three fixed File entries by their Tag text. Any exception inside is caught
        ' and dropped without a message.
        Dim strFormName As String
        Dim chdFrm As Form

        Try
            ' sender is an Object, so reading .tag is a late-bound call that Option Strict Off
            ' permits.
            strFormName = CStr(sender.tag)

            ' Before switching company or logging out, every MDI child is hidden (not closed).
            ' Errors during this loop are swallowed so that the switch still goes ahead.
            If strFormName = "SelectCompany" Or strFormName = "Logout" Then
                Try
                    For Each chdFrm In mdiMain.MdiChildren
                        ' M_Menu children are cast and hidden through their own type; the general
                        ' Hide that follows applies to every child, including these.
                        If chdFrm.Name = "M_Menu" Then
                            Dim SelectForm As M_Menu = CType(chdFrm, M_Menu)
                            SelectForm.Hide()
                        End If
                        chdFrm.Hide()
                    Next
                Catch ex As Exception
                End Try
            End If

            ' Any Tag other than the three cases below does nothing beyond the hiding done above.
            Select Case strFormName
                Case "SelectCompany"
                    'Stop to disable the image in menu bar 
                    mdiMain.MenuStrip.Enabled = False

                    'update the group code into null for empty the company code
                    Dim SqlStr As String
                    Dim strLogInKey As String

                    ' Single quotes in the activation key are doubled before the key is placed
                    ' inside the SQL string literal, so a quote in the key cannot end the literal
                    ' early.
                    strLogInKey = gActivationKey
                    strLogInKey = strLogInKey.Replace("'", "''")
                    ' Resets GroupCode to '0' on the M_SystemNetwork row for this login key, which
                    ' clears the current company before the selection form is shown.
                    SqlStr = "UPDATE M_SystemNetwork " & _
                             "SET GroupCode = '0' " & _
                             "WHERE LogInKey='" & strLogInKey & "'"
                    clsConnection.gf_ExecuteDataset(SqlStr)

                    ' The company selection form is opened as an MDI child, centred, while the
                    ' menu strip stays disabled.
                    Dim cmp As New M_CompanySelection
                    cmp.MdiParent = mdiMain
                    cmp.StartPosition = FormStartPosition.CenterScreen
                    cmp.Show()
                Case "Logout"

                    ' Logout runs the same key-removal call as Exit, then shows a fresh login form
                    ' as an MDI child instead of ending the program.
                    Call pclsLogin.gf_LogoutExitDeleteKey()

                    Dim log As New M_Login
                    log.MdiParent = mdiMain
                    log.StartPosition = FormStartPosition.CenterScreen
                    log.Show()
                Case "Exit"
                    ' After the key is removed, End stops the process at once, so form closing
                    ' events and Finally blocks elsewhere do not run.
                    Call pclsLogin.gf_LogoutExitDeleteKey()

                    End
            End Select

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Add Icon in Menu Bar level 1
    ''' </summary>
    ''' <param name="IconName">IconName</param>
    ''' <param name="objMenu">objMenu</param>
    Private Sub SelectIconMenuStrip(ByVal IconName As String, ByVal objMenu As ToolStripMenuItem)

        ' Looks up IconName in the executing assembly's "ObreRix.Resources" resources. A missing
        ' name gives Nothing and a non-image resource makes the cast throw; in both cases the
        ' "NoImage" resource is used instead. A new ResourceManager is created on every call.
        Dim objResManager As New ResourceManager("ObreRix.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Dim objImage As Image = Nothing

        Try
            objImage = CType(objResManager.GetObject(IconName), Image)
        Catch ex As Exception
        End Try

        If objImage Is Nothing Then
            objImage = CType(objResManager.GetObject("NoImage"), Image)
        End If

        objMenu.Image = objImage
    End Sub
#End Region

#Region "Taskpan"
    ''' <summary>
    ''' Create Task Pane
    ''' </summary>
    ''' <param name="inForm"></param>
    Public Function CreateTaskPane(ByRef inForm As M_Menu) As Boolean
        ' Builds the side navigation bar on the given M_Menu form: one NavigateBarButton for each
        ' top-level row except Help, each with its own TreeView filled by pf_LoadModuleTree. A
        ' vertical splitter is docked beside it. The form is also kept in CopyInForm for the tree
        ' click handlers.
        Dim pobjNavButton As NavigationPane.NavigateBarButton
        Dim pobjImageList As ImageList
        Dim strSql As String
        Dim pobjNavBar As NavigationPane.NavigateBar
        Dim pobjSplitter As Object
        Dim objData() As DataRow
        Dim objTreeview As TreeView
        Dim pbyIdx As Integer

        Try
            ' Must be set before any tree can be clicked, because pf_LoadTreeSelection disposes
            ' and adds controls on CopyInForm.pnlBackground.
            CopyInForm = inForm
            pobjNavBar = New NavigationPane.NavigateBar
            ' The splitter is held in an Object variable, so the property settings further down
            ' are late-bound calls that Option Strict Off allows.
            pobjSplitter = New MTSplitter
            ' Each button gets a new TreeView inside the loop, so the two settings that follow
            ' apply only to this first instance and not to the trees shown in the bar.
            objTreeview = New System.Windows.Forms.TreeView
            pobjImageList = New ImageList

            objTreeview.HideSelection = False
            objTreeview.HotTracking = False

            ' One 32x32, 32-bit image list is shared by all the trees. SelectIconTreeNode adds
            ' each node's icon to it under the icon name, and nodes refer to images by that key.
            pobjImageList.ImageSize = New Size(32, 32)
            pobjImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit

            ' Same query and filters as CreateMenu. Running it again replaces lMenuDataSet, which
            ' pf_LoadModuleTree and the workflow builders then read.
            strSql = "SELECT Code, Description, Parent, Form, SortSeq, Layout, IconName, LReport, SysLog, AssemblyName, " & _
                     "       ISNULL(LayoutExtra,'') AS LayoutExtra, ExtraDescription " & _
                     "FROM M_Menu WITH (NOLOCK) " & _
                     "WHERE 1 = 1"

            If clsData.ActivationProdEdition = "1000" Then
                ''--- Remove NTA Menu--- ''
                strSql &= " AND Code NOT IN ('AnalysisBudget', 'NTFSV2', 'RptNTA')"
            End If

            If gServer_ActiveDirectory = True Then
                strSql &= " AND Code NOT IN ('M_User')"
            End If

            lMenuDataSet = clsConnection.gf_ExecuteDataset(strSql)

            With lMenuDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Same top-level rows as the menu strip, but the row with Code 'Help'
                            ' gets no navigation button.
                            objData = .Select("[Parent] = 'Top' AND Code<>'Help'", "LayoutExtra, SortSeq")
                            If objData.Length > 0 Then
                                For pbyIdx = 0 To objData.Length - 1
                                    pobjNavButton = New NavigationPane.NavigateBarButton
                                    objTreeview = New TreeView
                                    pobjNavButton.RelatedControl = objTreeview
                                    objTreeview.ImageList = pobjImageList
                                    ' Each tree is named "Trw_" followed by the top-level Code,
                                    ' for example "Trw_Sales" for the code Sales.
                                    objTreeview.Name = "Trw_" & objData(pbyIdx)("Code")
                                    objTreeview.HideSelection = True

                                    pobjNavButton.Caption = objData(pbyIdx)("Description")
                                    pobjNavButton.CaptionDescription = objData(pbyIdx)("Description")

                                    ' The button image goes through ResizeImage, which scales it
                                    ' to fit a 32x32 box.
                                    SelectIconToopStrip(objData(pbyIdx)("IconName"), pobjNavButton)

                                    pobjNavButton.Enabled = True

                                    ' Key and Name both hold the top-level Code.
                                    pobjNavButton.Key = objData(pbyIdx)("Code")
                                    pobjNavButton.IsShowCaptionImage = False
                                    pobjNavButton.Name = objData(pbyIdx)("Code")
                                    pobjNavButton.IsShowCollapseScreenCaption = True
                                    ' IsShowCaptionImage is set twice for each button; this later
                                    ' True value is the one that applies.
                                    pobjNavButton.IsShowCaptionImage = True

                                    ' Every tree shares the same four handlers; each handler finds
                                    ' its own tree through the sender argument.
                                    AddHandler objTreeview.AfterSelect, AddressOf objTreeview_AfterSelect
                                    AddHandler objTreeview.MouseDown, AddressOf objTreeview_MouseDown
                                    AddHandler objTreeview.MouseHover, AddressOf objTreeview_MouseHover
                                    AddHandler objTreeview.MouseLeave, AddressOf objTreeview_MouseLeave

                                    AddHandler pobjNavButton.OnNavigateBarButtonSelected, AddressOf objButton_OnNavigateBarButtonSelected
                                    pobjNavBar.NavigateBarButtons.Add(pobjNavButton)

                                    ' Fills the tree with the children of this top-level Code.
                                    ' Passing Nothing as the parent node makes the first level go
                                    ' straight into the tree's root Nodes.
                                    pf_LoadModuleTree(objTreeview, Nothing, objData(pbyIdx)("Code"))
                                    pobjNavBar.Refresh()
                                Next
                            End If
                        End If
                    End With
                End If
            End With

            With pobjSplitter
                ' The splitter is 7 pixels wide. Both it and the bar dock Left; WinForms docks
                ' controls in reverse z-order, so the bar, added last, takes the outer left edge
                ' and the splitter sits to its right.
                .Size = New Size(7, 100)
                .SplitterPointCount = 10
                .SplitterPaintAngle = 360.0F
                .Dock = DockStyle.Left
            End With
            inForm.Controls.Add(pobjSplitter)

            With pobjNavBar
                .NavigateBarColorTable = NavigateBarColorTable.SystemColor
                .IsCollapseScreenShowOnButtonSelect = True
                .Dock = DockStyle.Left
                ' The expanded bar is 320 pixels wide with 40-pixel buttons, and its collapsed
                ' screen opens 500 pixels wide.
                .Width = 320
                .NavigateBarButtonHeight = 40
                .AlwaysUseSystemColors = False
                .OverFlowPanelHeight = 30
                .IsShowCollapsibleScreen = True
                .CollapsedScreenWidth = 500
                inForm.Controls.Add(pobjNavBar)
            End With

        Catch ex As Exception
            ' A failure part way through leaves the buttons already made in the bar, but the bar
            ' is only added to the form as the last step, so it may never appear.
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' riase the update folder tree
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub objButton_OnNavigateBarButtonSelected(ByVal e As NavigationPane.NavigateBarButtonEventArgs)
        Dim objButton As NavigateBarButton
        objButton = CType(e.NavigateBarButton, NavigateBarButton)
    End Sub

    ''' <summary>
    ''' load the parent folder
    ''' </summary>
    ''' <param name="objTreeview">objTreeview</param>
    ''' <param name="objNode">objNode</param>
    ''' <param name="strParent">strParent</param>
    Private Sub pf_LoadModuleTree(ByRef objTreeview As TreeView, ByRef objNode As TreeNode, ByRef strParent As String)
        ' Recursive tree builder: each child row of strParent becomes a custom TreeNode holding
        ' Code in Name, Description in Text and the Form flag in Tag. Nodes go under objNode, or
        ' at the tree root when objNode is Nothing. The catch at the end is empty, so an error on
        ' any row silently stops that level, and the nodes added before it stay in the tree.
        Dim objData() As DataRow
        Dim pbyIdx As Integer
        Dim objItem As TreeNode
        Dim strLayout As String
        Dim pbyIndex As Integer

        Try
            With lMenuDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            objData = .Select("[Parent] = '" & strParent & "'", "LayoutExtra, SortSeq")
                            If objData.Length > 0 Then
                                For pbyIdx = 0 To objData.Length - 1
                                    objItem = New TreeNode
                                    objItem.Name = CType(objData(pbyIdx).Item("Code"), String)
                                    objItem.Text = CType(objData(pbyIdx).Item("Description"), String)
                                    ' Tag holds the raw Form flag. pf_LoadTreeSelection compares
                                    ' it with True to decide between opening a form and expanding
                                    ' the node or drawing a workflow.
                                    objItem.Tag = objData(pbyIdx).Item("Form")
                                    objItem.Assembly = CType(clsExtended.IsDBStrNull(objData(pbyIdx)("AssemblyName")), String)
                                    objItem.Layout = CType(clsExtended.IsDBStrNull(objData(pbyIdx)("Layout")), String)
                                    objItem.IconName = CType(clsExtended.IsDBStrNull(objData(pbyIdx)("IconName")), String)

                                    ' The integer 1 converts to True, so this call sets the node's
                                    ' normal ImageKey.
                                    SelectIconTreeNode(objItem.IconName, objTreeview, objItem, 1)

                                    ' When the icon name has an underscore, the part before the
                                    ' first underscore plus "_open" becomes the selected image.
                                    ' For example, "Sales_folder" gives "Sales_open", which is
                                    ' then loaded and set as SelectedImageKey through the False
                                    ' argument.
                                    If InStr(objItem.IconName, "_") > 0 Then
                                        Dim strModule As String
                                        strModule = Mid(objItem.IconName, 1, InStr(objItem.IconName, "_") - 1)

                                        objItem.SelectedImageKey = clsExtended.IsDBStrNull(strModule) & "_open"

                                        SelectIconTreeNode(objItem.SelectedImageKey, objTreeview, objItem, False)
                                    Else
                                        SelectIconTreeNode(objItem.IconName, objTreeview, objItem, 1)
                                    End If

                                    strLayout = objItem.Layout

                                    ' "Vertical" and "Flow" nodes are leaves in the tree: their
                                    ' child rows are shown as workflow buttons by CreateWorkFlow
                                    ' instead. Every other layout recurses, so for example a "Top"
                                    ' node gets its children as sub-nodes.
                                    Select Case strLayout
                                        Case "Vertical", "Flow"
                                            pbyIndex = 1
                                        Case Else
                                            pbyIndex = 0
                                    End Select

                                    ' The If branch is empty on purpose, so only layouts other
                                    ' than Vertical and Flow reach the recursive call.
                                    If pbyIndex <> 0 Then
                                    Else
                                        pf_LoadModuleTree(objTreeview, objItem, objData(pbyIdx).Item("Code"))
                                    End If

                                    ' The node is attached after its own children were built, so
                                    ' the whole subtree enters the TreeView in a single add.
                                    If objNode Is Nothing Then
                                        objTreeview.Nodes.Add(objItem)
                                    Else
                                        objNode.Nodes.Add(objItem)
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Select the tree node
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub objTreeview_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        ' Scrolls the tree so that the newly selected node is in view.
        Dim objTreeview As TreeView
        objTreeview = CType(sender, TreeView)
        objTreeview.SelectedNode.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Select the tree node mouse down event occur
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub objTreeview_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Acts on mouse down instead of a click event. It finds the node under the cursor, makes
        ' it the selection, stores it in objSelectedNode and runs pf_LoadTreeSelection. A press on
        ' empty space does nothing.
        Dim objTreeview As TreeView
        Dim myPoint As Point
        Dim objTreeNode As TreeNode

        objTreeview = CType(sender, TreeView)

        myPoint = objTreeview.PointToClient(Control.MousePosition)
        ' The cast to the nested TreeNode type holds because pf_LoadModuleTree adds only that type
        ' to these trees.
        objTreeNode = CType(objTreeview.GetNodeAt(myPoint), TreeNode)

        If Not (objTreeNode Is Nothing) Then
            objSelectedNode = objTreeNode
            objTreeview.SelectedNode = objTreeNode
            Call pf_LoadTreeSelection()
        End If

    End Sub

    ''' <summary>
    ''' change the cursor selection to default
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub objTreeview_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Restores the default cursor on leave, undoing the hand cursor that MouseHover sets.
        Dim objTreeview As TreeView
        objTreeview = CType(sender, TreeView)
        objTreeview.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' change the cursor selection 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub objTreeview_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        Dim objTreeview As TreeView
        objTreeview = CType(sender, TreeView)
        objTreeview.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' select load the selected form 
    ''' </summary>
    Private Sub pf_LoadTreeSelection()
        ' Acts on the last clicked node. It first disposes every control on the background panel,
        ' then either opens the node's form, expands it when its Layout is "-" or "Top", or draws
        ' a workflow for any other layout.
        Dim intIdx As Integer

        Try
            ' Walks backwards because Dispose removes each control from the collection; going
            ' forwards would shift the indexes and skip controls. Each dispose error is ignored so
            ' that the rest are still cleared.
            For intIdx = CopyInForm.pnlBackground.Controls.Count - 1 To 0 Step -1
                Try
                    CopyInForm.pnlBackground.Controls(intIdx).Dispose()
                Catch ex As Exception
                End Try
            Next

            If Not (objSelectedNode Is Nothing) Then
                ' Tag holds the Form flag set in pf_LoadModuleTree. Form nodes go to ShowForm with
                ' their Code and assembly name but no title, so the form keeps its own caption.
                If objSelectedNode.Tag = True Then
                    ShowForm(objSelectedNode.Name, objSelectedNode.Assembly)
                Else
                    If objSelectedNode.Layout = "-" Or objSelectedNode.Layout = "Top" Then
                        objSelectedNode.Expand()
                    Else
                        CreateWorkFlow(CopyInForm, objSelectedNode)
                    End If
                End If
            End If

        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            gclsError.gf_ErrorHandler(ex, False)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' add the icon for tree node
    ''' </summary>
    ''' <param name="IconName">IconName</param>
    ''' <param name="objTreeview">objTreeview</param>
    ''' <param name="objNode">objNode</param>
    ''' <param name="blnState">blnState</param>
    Private Sub SelectIconTreeNode(ByVal IconName As String, ByRef objTreeview As TreeView, ByRef objNode As TreeNode, ByVal blnState As Boolean)

        ' Resolves the icon the same way as SelectIconMenuStrip, falling back to "NoImage", then
        ' stores it in the tree's shared image list under IconName. blnState chooses whether the
        ' node's ImageKey (True) or its SelectedImageKey (False) points at that key.
        Dim objResManager As New ResourceManager("ObreRix.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Dim objImage As Image = Nothing

        Try
            objImage = CType(objResManager.GetObject(IconName), Image)
        Catch ex As Exception
        End Try

        If objImage Is Nothing Then
            objImage = CType(objResManager.GetObject("NoImage"), Image)
        End If

        objTreeview.ImageList.Images.Add(IconName, objImage)

        If blnState = True Then
            objNode.ImageKey = IconName
        Else
            objNode.SelectedImageKey = IconName
        End If

    End Sub
    ''' <summary>
    ''' add the icon for the vertical or flow work flow
    ''' </summary>
    ''' <param name="IconName">IconName</param>
    ''' <param name="objButton">objButton</param>
    Private Sub SelectIconToopStrip(ByVal IconName As String, ByVal objButton As NavigationPane.NavigateBarButton)

        ' Same lookup with the "NoImage" fallback, then the image is scaled through ResizeImage to
        ' fit 32x32 before it is set on the navigation button.
        Dim objResManager As New ResourceManager("ObreRix.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Dim objImage As Image = Nothing

        Try
            objImage = CType(objResManager.GetObject(IconName), Image)
        Catch ex As Exception
        End Try

        If objImage Is Nothing Then
            objImage = CType(objResManager.GetObject("NoImage"), Image)
        End If

        objImage = ResizeImage(objImage, 32, 32)
        objButton.Image = objImage
    End Sub
#End Region

#Region "Work Flow"
    ''' <summary>
    ''' create the work flow
    ''' </summary>
    ''' <param name="inForm">inForm</param>
    ''' <param name="objTreeNode">objTreeNode</param>
    Public Function CreateWorkFlow(ByRef inForm As M_Menu, ByRef objTreeNode As TreeNode) As Boolean
        ' Fills inForm.pnlBackground for a workflow node. The trimmed, upper-cased Layout picks a
        ' left-to-right flow ("FLOW") or a top-down list ("VERTICAL"), and both are wrapped in a
        ' transparent filling panel with the node's text as a heading. Any other layout adds
        ' nothing, but the background image is still reset below.
        Try
            Dim objPanel As New Panel
            Dim objLabel As New Label

            ' The background image is dropped while the controls are built and restored at the end
            ' of the method.
            inForm.pnlBackground.BackgroundImage = Nothing

            Select Case UCase(Trim(objTreeNode.Layout))
                Case "FLOW"
                    objPanel.Name = "FLOW"
                    objLabel.Text = objTreeNode.Text
                    objLabel.ForeColor = Color.Black
                    objLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 13, FontStyle.Bold, GraphicsUnit.Point, CType(134, Byte))
                    objLabel.TextAlign = ContentAlignment.BottomLeft
                    objLabel.Dock = DockStyle.Top
                    objPanel.BackColor = Color.Transparent
                    objPanel.Dock = DockStyle.Fill
                    ' The step controls are added to the panel before the heading label, and the
                    ' label is docked to the top.
                    Call pf_CreateWorkFlowStep(objPanel, objTreeNode)
                    objPanel.Controls.Add(objLabel)
                    inForm.pnlBackground.Controls.Add(objPanel)
                Case "VERTICAL"
                    objPanel.Name = "FLOW"
                    objLabel.Text = objTreeNode.Text
                    objLabel.ForeColor = Color.Black
                    objLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 13, FontStyle.Bold, GraphicsUnit.Point, CType(134, Byte))
                    objLabel.TextAlign = ContentAlignment.BottomLeft
                    objLabel.Dock = DockStyle.Top
                    objPanel.BackColor = Color.Transparent
                    objPanel.Dock = DockStyle.Fill
                    ' Same frame as the FLOW case; only the step builder differs, laying items out
                    ' top to bottom with wide buttons.
                    Call pf_CreateVerticalFlowStep(objPanel, objTreeNode)
                    objPanel.Controls.Add(objLabel)
                    inForm.pnlBackground.Controls.Add(objPanel)
            End Select

            inForm.pnlBackground.BackColor = Color.Transparent
            ' Puts the logo back as a stretched background behind the transparent workflow panel.
            inForm.pnlBackground.BackgroundImage = My.Resources.ActivateLogo800
            inForm.pnlBackground.BackgroundImageLayout = ImageLayout.Stretch

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' create the work flow step
    ''' </summary>
    ''' <param name="objPanel">objPanel</param>
    ''' <param name="objTreeNode">objTreeNode</param>
    Private Sub pf_CreateWorkFlowStep(ByRef objPanel As Panel, ByRef objTreeNode As TreeNode)
        ' Builds a horizontal workflow from the child rows of the node. Rows with an empty
        ' LayoutExtra go into the main flow, with a disabled arrow before each one after the
        ' first. Rows with a LayoutExtra go into a second flow docked at the bottom, under a
        ' heading taken from a LayoutExtra value.
        Dim objPanel2 As Panel
        Dim objArrowBtn As DrateTix.FMerge_ArrowButton

        Try
            Dim objFlowLayout As New FlowLayoutPanel
            Dim objFlowLayout1 As New FlowLayoutPanel
            Dim objLabel As New Label

            With lMenuDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intIdx As Integer
                            Dim objItem As VbPowerPack.ImageButton
                            Dim objData() As DataRow

                            ' Sorting by LayoutExtra first puts all rows with an empty LayoutExtra
                            ' at the start, because the query turns NULL into ''. So the main-flow
                            ' rows come first and the first of them has intIdx 0. For example,
                            ' children A and B with empty LayoutExtra and C with "Reports" come
                            ' out as A, B, C: an arrow goes before B only, and C goes to the
                            ' bottom flow.
                            objData = .Select("[Parent] = '" & objTreeNode.Name & "'", "LayoutExtra, SortSeq")

                            If objData.Length > 0 Then
                                For intIdx = 0 To objData.Length - 1
                                    objItem = New VbPowerPack.ImageButton
                                    If clsExtended.IsDBStrNull(objData(intIdx)("LayOutExtra").ToString) = "" Then
                                        If intIdx > 0 Then
                                            ' The arrow is placed in its own 80x110 panel so it
                                            ' matches the size of an image button. It is disabled
                                            ' and rotated 90 degrees, so it acts only as a
                                            ' separator between steps.
                                            objArrowBtn = New DrateTix.FMerge_ArrowButton
                                            objPanel2 = New Panel
                                            objArrowBtn.Refresh()
                                            objPanel2.Size = New Size(80, 110)
                                            objPanel2.Padding = New Padding(10, 0, 0, 10)
                                            objFlowLayout.Controls.Add(objPanel2)
                                            objPanel2.Controls.Add(objArrowBtn)
                                            objPanel2.BackColor = Color.Transparent
                                            objArrowBtn.BackColor = Color.Transparent
                                            objArrowBtn.NormalStartColor = Color.Snow
                                            objArrowBtn.Dock = DockStyle.Fill
                                            objArrowBtn.Size = New Size(80, 110)
                                            objArrowBtn.Enabled = False
                                            objArrowBtn.ResumeLayout()
                                            objArrowBtn.Rotation = 90
                                        End If
                                    End If

                                    ' Name holds Code, Tag holds AssemblyName and Text holds
                                    ' Description. AccessibleDescription holds the Form flag as
                                    ' text, "True" or "False", which objPicture_Click converts
                                    ' back to a Boolean.
                                    objItem.Name = objData(intIdx)("Code").ToString
                                    objItem.Tag = objData(intIdx)("AssemblyName").ToString
                                    objItem.Text = objData(intIdx)("Description").ToString
                                    objItem.AccessibleDescription = CType(objData(intIdx)("Form"), String)
                                    Call SelectIconImageButton(objData(intIdx)("IconName").ToString, objItem)

                                    AddHandler objItem.Click, AddressOf objPicture_Click

                                    ' The same LayoutExtra test as above sends the button to the
                                    ' main flow or to the bottom flow.
                                    If clsExtended.IsDBStrNull(objData(intIdx)("LayOutExtra").ToString) = "" Then
                                        objFlowLayout.Controls.Add(objItem)
                                    Else
                                        objFlowLayout1.Controls.Add(objItem)
                                    End If
                                Next

                                objFlowLayout.BackColor = Color.Transparent
                                objFlowLayout.Dock = DockStyle.Fill
                                ' The main flow fills the panel with 80 pixels of bottom padding;
                                ' the secondary flow docks at the bottom.
                                objFlowLayout.Padding = New Padding(20, 20, 0, 80)
                                objFlowLayout.Refresh()
                                objFlowLayout1.BackColor = Color.Transparent
                                objFlowLayout1.Dock = DockStyle.Bottom
                                objFlowLayout1.Padding = New Padding(10, 1, 0, 80)
                                objFlowLayout1.Refresh()

                                ' The bottom heading is shown only when at least one child has a
                                ' LayoutExtra. Its text comes from the first such row the unsorted
                                ' Select returns, so every bottom item shares one heading.
                                If objFlowLayout1.Controls.Count > 0 Then
                                    objLabel.Dock = DockStyle.Bottom
                                    objData = .Select("[Parent] = '" & objTreeNode.Name & "' AND LayOutExtra <> ''")
                                    If objData.Length > 0 Then
                                        objLabel.Text = clsExtended.IsDBStrNull(objData(0)("LayOutExtra"))
                                    End If
                                    objLabel.ForeColor = Color.Black
                                    objLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 13, FontStyle.Bold, GraphicsUnit.Point, CType(134, Byte))
                                    objLabel.TextAlign = ContentAlignment.BottomLeft
                                    objPanel.Controls.Add(objLabel)
                                    objPanel.Controls.Add(objFlowLayout1)
                                End If

                                ' The main flow is added to the panel after the bottom heading and
                                ' flow.
                                objPanel.Controls.Add(objFlowLayout)
                                objPanel.Controls.Add(objFlowLayout)
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' create the work flow step
    ''' </summary>
    ''' <param name="objPanel">objPanel</param>
    ''' <param name="objTreeNode">objTreeNode</param>
    Private Sub pf_CreateVerticalFlowStep(ByRef objPanel As Panel, ByRef objTreeNode As TreeNode)
        ' Vertical version of the step builder. Both flows run top to bottom and no arrows are
        ' added. Main-flow buttons get the 190x50 vertical size with right-aligned text;
        ' LayoutExtra buttons get the 80x110 size used by the horizontal flow.
        Try
            Dim objFlowLayout As New FlowLayoutPanel
            Dim objFlowLayout1 As New FlowLayoutPanel
            Dim objLabel As New Label

            objFlowLayout.FlowDirection = FlowDirection.TopDown
            objFlowLayout1.FlowDirection = FlowDirection.TopDown

            With lMenuDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intIdx As Integer
                            Dim objItem As VbPowerPack.ImageButton
                            Dim objData As DataRow()

                            ' Same child selection and sort as the horizontal builder, so the
                            ' main-flow rows again come before the LayoutExtra rows.
                            objData = .Select("[Parent] = '" & objTreeNode.Name & "'", "LayoutExtra, SortSeq")

                            If objData.Length > 0 Then
                                For intIdx = 0 To objData.Length - 1
                                    objItem = New VbPowerPack.ImageButton

                                    objItem.Name = objData(intIdx)("Code").ToString
                                    objItem.Tag = objData(intIdx)("AssemblyName").ToString
                                    objItem.Text = objData(intIdx)("Description").ToString
                                    ' As in the horizontal builder, the Form flag is stored as
                                    ' text for objPicture_Click to read back.
                                    objItem.AccessibleDescription = CType(objData(intIdx)("Form"), String)

                                    AddHandler objItem.Click, AddressOf objPicture_Click

                                    If clsExtended.IsDBStrNull(objData(intIdx)("LayOutExtra").ToString) = "" Then
                                        objItem.TextAlign = ContentAlignment.MiddleRight
                                        Call SelectIconVerticalImageButton(objData(intIdx)("IconName").ToString, objItem)
                                        objFlowLayout.Controls.Add(objItem)
                                    Else
                                        Call SelectIconImageButton(objData(intIdx)("IconName").ToString, objItem)
                                        objFlowLayout1.Controls.Add(objItem)
                                    End If
                                Next

                                objFlowLayout.BackColor = Color.Transparent
                                objFlowLayout.Dock = DockStyle.Fill
                                objFlowLayout.Padding = New Padding(20, 20, 0, 80)
                                objFlowLayout.Refresh()
                                objFlowLayout1.BackColor = Color.Transparent
                                objFlowLayout1.Dock = DockStyle.Bottom
                                objFlowLayout1.Padding = New Padding(10, 1, 0, 80)
                                objFlowLayout1.Refresh()

                                If objFlowLayout1.Controls.Count > 0 Then
                                    objLabel.Dock = DockStyle.Bottom
                                    ' The heading text again comes from the first child with a
                                    ' non-empty LayoutExtra.
                                    objData = .Select("[Parent] = '" & objTreeNode.Name & "' AND LayOutExtra <> ''")
                                    If objData.Length > 0 Then
                                        objLabel.Text = clsExtended.IsDBStrNull(objData(0)("LayOutExtra").ToString)
                                    End If
                                    objLabel.ForeColor = Color.Black
                                    objLabel.BackColor = Color.Transparent
                                    objLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 13, FontStyle.Bold, GraphicsUnit.Point, CType(134, Byte))
                                    objLabel.TextAlign = ContentAlignment.BottomLeft
                                    objPanel.Controls.Add(objLabel)
                                    objPanel.Controls.Add(objFlowLayout1)
                                End If

                                objPanel.Controls.Add(objFlowLayout)
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' trigger event for image buttons which is to raise the window function
    ''' </summary>
    ''' <param name="sender">sender</param>
    Public Sub objPicture_Click(ByVal sender As Object)
        ' Opens the form for a workflow button. It does so only when the stored flag text converts
        ' to True, passing the Code, the assembly name and the Description as the window title.
        ' Buttons for non-form rows do nothing when clicked.
        Dim objPicture As VbPowerPack.ImageButton

        objPicture = CType(sender, VbPowerPack.ImageButton)

        If (CType(objPicture.AccessibleDescription, Boolean)) Then

            'Raise the window with the name & Assembly
            ShowForm(objPicture.Name, objPicture.Tag, objPicture.Text)

        End If

    End Sub

    ''' <summary>
    ''' Add the icon for the work flow
    ''' </summary>
    ''' <param name="IconName">IconName</param>
    ''' <param name="objButton">objButton</param>
    Private Sub SelectIconImageButton(ByVal IconName As String, ByVal objButton As VbPowerPack.ImageButton)

        ' Same resource lookup with the "NoImage" fallback; the image is stretched over a fixed
        ' 80x110 button.
        Dim objResManager As New ResourceManager("ObreRix.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Dim objImage As Image = Nothing

        Try
            objImage = CType(objResManager.GetObject(IconName), Image)
        Catch ex As Exception
        End Try

        If objImage Is Nothing Then
            objImage = CType(objResManager.GetObject("NoImage"), Image)
        End If

        objButton.NormalImage = objImage
        objButton.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        objButton.Size = New Size(80, 110)
    End Sub

    ''' <summary>
    ''' add the icon for image buttons 
    ''' </summary>
    ''' <param name="IconName">IconName</param>
    ''' <param name="objButton">objButton</param>
    Private Sub SelectIconVerticalImageButton(ByVal IconName As String, ByVal objButton As VbPowerPack.ImageButton)

        ' Same lookup, but the image is stretched over a wide 190x50 button, the size used for
        ' main-flow steps in the vertical layout.
        Dim objResManager As New ResourceManager("ObreRix.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Dim objImage As Image = Nothing

        Try
            objImage = CType(objResManager.GetObject(IconName), Image)
        Catch ex As Exception

        End Try

        If objImage Is Nothing Then
            objImage = CType(objResManager.GetObject("NoImage"), Image)
        End If

        objButton.NormalImage = objImage
        objButton.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        objButton.Size = New Size(190, 50)
    End Sub
#End Region

#Region "Form Loading"
    ''' <summary>
    ''' Retrieve new object instance of custom class.
    ''' </summary>
    Public Sub gf_DirectForm(ByRef strFormName As String, ByVal StrDesc As String, ByRef strNo As String, Optional ByRef objAssembly As Object = Nothing, Optional ByRef objOriForm As Object = Nothing)
        ' Creates a form in the main application's assembly from its class name, shows it, then
        ' hands it to the change log's FindFormControl. When objAssembly is given, the form is not
        ' made an MDI child, and objOriForm and the new form are both brought to the front
        ' afterwards.
        Dim frmReturnValue As Form 'project form
        Dim frmActiveForm As Form 'reference active form.


        ' W_ProcessCOA is never opened through this method; the call returns before anything is
        ' created.
        If strFormName = "W_ProcessCOA" Then
            Exit Sub
        Else

            'Get the desired form type
            frmReturnValue = CType(System.AppDomain.CurrentDomain.CreateInstanceAndUnwrap(mdiMain.GetType.Assembly.GetName.Name, mdiMain.GetType.Assembly.GetName.Name & "." & strFormName), Form)

            frmActiveForm = frmReturnValue

            With frmActiveForm
                .Cursor = Cursors.WaitCursor

                If objAssembly Is Nothing Then
                    .Tag = mdiMain
                    .MdiParent = mdiMain
                End If

                ' Set the Start Position of the form.
                .StartPosition = FormStartPosition.CenterScreen
                ' Setting the minimum and maximum size to the form's current size fixes the window
                ' at its designed size.
                .MaximumSize = New Size(.Width, .Height)
                .MinimumSize = New Size(.Width, .Height)
                .MaximizeBox = False


                ' Show the Form.
                .Show()
                .BringToFront()
            End With

            ' Only this alias is cleared; frmReturnValue still refers to the form for the calls
            ' below.
            frmActiveForm = Nothing

            ' These two forms return here, before the change-log call and before the cursor reset
            ' at the end of the method, so they keep the wait cursor set above.
            If strFormName = "M_GroupProfile" Or _
               strFormName = "Trx_CashFlow_Main" Then
                Exit Sub
            End If

            If objAssembly Is Nothing Then
                Call pclsChangeLog.FindFormControl(strFormName, StrDesc, strNo, frmReturnValue)
            Else
                ' objOriForm must be supplied whenever objAssembly is, because it is brought to
                ' the front here without a check.
                Call pclsChangeLog.FindFormControl(strFormName, StrDesc, strNo, frmReturnValue, objAssembly)
                objOriForm.BringToFront()
                frmReturnValue.BringToFront()
            End If

            frmReturnValue.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Send Login message for client appDomain.
    ''' </summary>
    ''' <param name="inForm"></param>
    Public Function gf_Login(ByRef inForm As Form, ByVal strText As String) As Boolean
        ' The assignment cannot throw, so this always returns True, and every access check in
        ' ShowForm passes.
        Try
            gf_Login = True
        Catch ex As Exception
            gf_Login = False
        End Try
    End Function

    ''' <summary>
    ''' Show form from menu.
    ''' </summary>
    ''' <param name="strName">strName</param>
    ''' <param name="strAssembly">strAssembly</param>
    Public Sub ShowForm(ByVal strName As String, Optional ByVal strAssembly As String = "", Optional ByVal strTitle As String = "")
        ' Opens a form by name. If an MDI child with that Name is already open, it is activated
        ' and brought to the front. Otherwise a background thread is started, and the form is
        ' created either from strAssembly.dll in the startup folder or from the main assembly. The
        ' title is replaced only when strTitle is non-empty. The Finally block always resets the
        ' cursor, including on the early exit for an open form.
        Dim box As Form
        Dim assem As System.Reflection.AssemblyName
        Dim Assemb As System.Reflection.Assembly
        Dim boxType As System.Type
        Dim objThread As System.Threading.Thread = Nothing

        ' The thread is created on every call, but it is started only when the form is not already
        ' open.
        objThread = New Threading.Thread(AddressOf BackgroundProcessBar)

        Try

            'Check form is opened
            Dim i As Integer
            For i = 0 To mdiMain.MdiChildren.Length - 1
                If mdiMain.MdiChildren(i).Name = strName Then
                    mdiMain.MdiChildren(i).Activate()
                    mdiMain.MdiChildren(i).Show()
                    mdiMain.MdiChildren(i).BringToFront()
                    mdiMain.Cursor = Cursors.Default
                    Exit Sub
                End If
            Next

            mdiMain.Cursor = Cursors.WaitCursor

            ' Apartment state can only be set before Start, so it is set here. IsBackground means
            ' the thread cannot keep the process alive after the main forms close.
            objThread.Priority = System.Threading.ThreadPriority.Highest
            objThread.TrySetApartmentState(Threading.ApartmentState.STA)
            objThread.IsBackground = True
            objThread.Start()

            ' VB compares strings, and treats Nothing as "", so an empty or Nothing assembly name
            ' takes the main-assembly branch.
            If strAssembly > "" Then
                assem = New System.Reflection.AssemblyName
                ' The DLL is expected in the executable's folder with the same name as the
                ' assembly, and the type inside it as Assembly.Name. For example, strAssembly
                ' "Sales" and strName "Trx_Order" load Sales.dll and look up "Sales.Trx_Order",
                ' ignoring case. A missing type throws, and the outer Catch handles it.
                assem.CodeBase = System.Windows.Forms.Application.StartupPath & "\" & strAssembly & ".dll"
                Assemb = System.Reflection.Assembly.Load(assem)
                box = Nothing

                ' Load the form by calling the Sub New that accepts 1 user parameter. 
                boxType = Assemb.GetType(strAssembly & "." & strName, True, True)

                If Not (boxType Is Nothing) Then
                    box = CType(Activator.CreateInstance(boxType), Form)

                    ''Check the control is in the control table, if yes User hav rights to access the menu else pls wordup your admin
                    If gf_Login(box, box.Name) Then

                        ' Forms from a DLL are not given an MdiParent, so they open as separate
                        ' top-level windows centred on the screen, with the main form's icon.
                        With box
                            mdiMain.Cursor = Cursors.Default

                            '... Assign form's constructor values to the New instance.
                            .Tag = mdiMain

                            ' Set the Start Position of the form.
                            .StartPosition = FormStartPosition.CenterScreen
                            .MaximizeBox = False
                            .BringToFront()
                            .Cursor = Cursors.Default
                            .Icon = mdiMain.Icon
                            .Show()
                            .BringToFront()
                            .Cursor = Cursors.Default
                            .Icon = mdiMain.Icon

                            If strTitle > "" Then
                                .Text = strTitle
                            End If
                        End With
                    End If
                End If
            Else
                ' Retrieve new object instance of custom class.
                Dim frmReturnValue As Form 'project form
                ' Main-assembly branch: the form is created from mdiMain's assembly by the name
                ' "AssemblyName.strName", opened as an MDI child with its maximize and minimize
                ' boxes turned off.
                Dim frmActiveForm As Form 'reference active form.

                'Get the desired form type
                frmReturnValue = CType(System.AppDomain.CurrentDomain.CreateInstanceAndUnwrap(mdiMain.GetType.Assembly.GetName.Name, mdiMain.GetType.Assembly.GetName.Name & "." & strName), Form)

                ''Check the control is in the control table, if yes User hav rights to access the menu else pls wordup your admin
                If gf_Login(frmReturnValue, frmReturnValue.Name) Then

                    frmActiveForm = frmReturnValue

                    ' Configure form's properties to Main Form
                    '... Assign form's constructor values to the New instance.
                    With frmActiveForm
                        .Tag = mdiMain
                        .MdiParent = mdiMain
                        ' Set the Start Position of the form.
                        .StartPosition = FormStartPosition.CenterScreen
                        .MaximizeBox = False
                        .MinimizeBox = False

                        ' Show the Form.
                        .Show()
                        .BringToFront()
                        .Cursor = Cursors.Default
                        .Icon = mdiMain.Icon

                        If strTitle > "" Then
                            .Text = strTitle
                        End If
                    End With

                    frmActiveForm = Nothing
                End If

            End If

        Catch ex As Exception
            ' Any load failure, such as a missing DLL, a missing type or a failing constructor,
            ' resets the cursor and goes to the shared error handler.
            mdiMain.Cursor = Cursors.Default
            gclsError.gf_ErrorHandler(ex, False)
        Finally
            Try
                ' Runs on every path out of the method. DoEvents processes pending messages so the
                ' cursor change takes effect before the loading indicator is stopped.
                mdiMain.Cursor = Cursors.Default
                Application.DoEvents()

                Try
                    ' Only a ThreadAbortException from this call is shown in a message box; any
                    ' other exception falls to the empty outer Catch.
                    SplashFrom.LoadingCircle1.Active = False
                Catch ex As Threading.ThreadAbortException
                    MsgBox(ex.Message)
                End Try

                Application.DoEvents()

            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Resize Image Size
    ''' </summary>
    ''' <param name="mg">Image</param>
    ''' <param name="width">Width</param>
    ''' <param name="height">Height</param>
    Private Function ResizeImage(ByVal mg As Bitmap, ByVal width As Integer, ByVal height As Integer) As Bitmap
        ' Scales mg to fit inside width x height while keeping its aspect ratio, based on the side
        ' that overflows more. The result bitmap takes the scaled size, not the full box. For
        ' example, a 64x32 image in a 32x32 box has ratio 2 and comes out 32x16; a 48x96 image has
        ' ratio 3 and comes out 16x32. Smaller images are scaled up, so a 16x16 image becomes
        ' 32x32.
        Dim result As Bitmap
        Dim grph As Graphics
        Dim sz As Size = New Size(width, height)
        Dim ratio As Double = 0
        Dim percentHeight As Double = 0
        Dim percentWidth As Double = 0
        Dim aWidth As Integer = 0
        Dim aHeight As Integer = 0
        Dim bWidth As Boolean = False
        Dim bHeight As Boolean = False

        result = New Bitmap(sz.Width, sz.Height)

        ' Whichever side has the larger source-to-target quotient decides the scale factor. A tie
        ' takes the height branch.
        If (mg.Width / Convert.ToDouble(sz.Width) > mg.Height / Convert.ToDouble(sz.Height)) Then
            ratio = Convert.ToDouble(mg.Width) / Convert.ToDouble(sz.Width)
            bWidth = True
        Else
            ratio = Convert.ToDouble(mg.Height) / Convert.ToDouble(sz.Height)
            bHeight = True
        End If

        ' Ceiling rounds each scaled side up, so a side never ends up a pixel short of the box.
        ' The doubles are converted to integers for the Size, which Option Strict Off allows.
        percentHeight = Math.Ceiling(mg.Height / ratio)
        percentWidth = Math.Ceiling(mg.Width / ratio)

        Dim iSize As Size = New Size(percentWidth, percentHeight)

        If bWidth = True Then
            result = New Bitmap(sz.Width, iSize.Height)
            bWidth = False
        End If

        If bHeight = True Then
            result = New Bitmap(iSize.Width, sz.Height)
            bHeight = False
        End If

        aWidth = sz.Width - iSize.Width
        aHeight = sz.Height - iSize.Height

        grph = Graphics.FromImage(result)
        grph.SmoothingMode = SmoothingMode.HighQuality
        grph.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        grph.PixelOffsetMode = PixelOffsetMode.HighQuality

        Dim rect As Rectangle = New Rectangle(0, 0, iSize.Width, iSize.Height)

        ' The whole source image is drawn into the top-left rectangle of the scaled size, using
        ' high-quality bicubic interpolation.
        grph.DrawImage(mg, rect, 0, 0, mg.Width, mg.Height, GraphicsUnit.Pixel)
        grph.Dispose()
        Return result
    End Function
#End Region

#Region "Treeview Node Properties"
    ''' <summary>
    ''' Nested type that hides System.Windows.Forms.TreeNode inside clsMain. Every unqualified
    ''' TreeNode in this class, including objSelectedNode and the parameters of the workflow
    ''' builders, means this type, which is why Assembly, Layout and IconName can be read from them.
    ''' It also implements IDictionaryEnumerator: Key, Value and Entry come from the single stored
    ''' entry, while MoveNext, Current and Reset are passed through to an enumerator over the node's
    ''' child Nodes.
    ''' </summary>
    Public Class TreeNode : Inherits System.Windows.Forms.TreeNode : Implements System.Collections.IDictionaryEnumerator

        Private nodeEntry As DictionaryEntry
        Private enumerator As System.Collections.IEnumerator

        Public Sub New()
            ' The enumerator is taken from the child collection when the node is constructed,
            ' before any children have been added.
            enumerator = Me.Nodes.GetEnumerator()
        End Sub

        Public Property NodeKey() As String
            Get
                ' nodeEntry.Key is Nothing until NodeKey is assigned, so reading NodeKey before
                ' that throws a NullReferenceException.
                Return nodeEntry.Key.ToString()
            End Get
            Set(ByVal Value As String)
                nodeEntry.Key = Value
            End Set
        End Property

        Public Property NodeValue() As Object
            Get
                Return nodeEntry.Value
            End Get
            Set(ByVal Value As Object)
                nodeEntry.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Entry, Key and Value return the stored entry whatever the enumerator's position, so
        ''' moving with MoveNext does not change them.
        ''' </summary>
        Public Overridable ReadOnly Property Entry() As _
            System.Collections.DictionaryEntry _
            Implements System.Collections.IDictionaryEnumerator.Entry
            Get
                Return nodeEntry
            End Get
        End Property

        Public Overridable Function MoveNext() As Boolean _
            Implements System.Collections.IDictionaryEnumerator.MoveNext
            Dim Temp As Boolean
            Temp = enumerator.MoveNext()
            Return Temp
        End Function

        Public Overridable ReadOnly Property Current() As Object _
            Implements System.Collections.IDictionaryEnumerator.Current
            Get
                Return enumerator.Current
            End Get
        End Property

        Public Overridable ReadOnly Property Key() As Object _
            Implements System.Collections.IDictionaryEnumerator.Key
            Get
                Return nodeEntry.Key
            End Get
        End Property

        Public Overridable ReadOnly Property Value() As Object _
            Implements System.Collections.IDictionaryEnumerator.Value
            Get
                Return nodeEntry.Value
            End Get
        End Property

        Public Overridable Sub Reset() _
            Implements System.Collections.IDictionaryEnumerator.Reset
            enumerator.Reset()
        End Sub

        ''' <summary>
        ''' Holds the AssemblyName column after IsDBStrNull, set by pf_LoadModuleTree and passed to
        ''' ShowForm as the DLL name for form nodes.
        ''' </summary>
        Public Property Assembly() As String
            Get
                Return strAssembly
            End Get
            Set(ByVal Value As String)
                strAssembly = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds the Layout column. pf_LoadModuleTree uses it to skip building children for
        ''' "Vertical" and "Flow" nodes, pf_LoadTreeSelection to choose between expanding the node
        ''' and drawing a workflow, and CreateWorkFlow after trimming and upper-casing it.
        ''' </summary>
        Public Property Layout() As String
            Get
                Return strLayout
            End Get
            Set(ByVal Value As String)
                strLayout = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds the IconName column. Its text before the first underscore is used to build the
        ''' "_open" selected-image key.
        ''' </summary>
        Public Property IconName() As String
            Get
                Return strIconName
            End Get
            Set(ByVal Value As String)
                strIconName = Value
            End Set
        End Property

        Private strAssembly As String
        Private strLayout As String
        Private strIconName As String

    End Class
#End Region

#Region "Background Color"
    ''' <summary>
    ''' Signature matches a System.Threading.TimerCallback. When called, it takes mdiMain out of
    ''' always-on-top mode and clears the oTimer field.
    ''' </summary>
    Private Sub OnTimedEvent(ByVal state As System.Object)
        mdiMain.TopMost = False
        oTimer = Nothing
    End Sub
#End Region


End Class
