' A Windows Forms screen where the user picks a listing report from a combo box and runs it. The
' form builds no report logic itself: setup, tab changes, report selection and processing all go
' to one clsSelectListingReport instance, which is given the form's tab control, combo box and
' panels. On load the combo box is filled and a selection change is forced so the first report's
' selection controls appear. On show the form closes if gf_ValidateAllowViewForm returns False for
' the current user group. The process button checks the lookups in the selection panel before
' calling pf_ProcessReport.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports MelbeTor
Imports DrateTix


Public Class Rpt_ListingReport

    ''' <summary>
    ''' One helper instance lives as long as the form, so values set on it in one event, such as
    ''' pnlReportSelect, are still there in later events.
    ''' </summary>
    Dim pclsSelectListingReport As New clsSelectListingReport

    ''' <summary>
    ''' form load event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Rpt_ListingReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With pclsSelectListingReport
            .gf_IntializeForm(TabControl)
            .gf_IntializeComboBox(TabControl, cboReport)
        End With

        cboReport.Focus()
        Try
            ' Setting index 1 and then 0 makes SelectedIndexChanged fire even if index 0 was
            ' already selected, so the first report's controls get built. If the list has fewer
            ' than two items, setting 1 throws, the empty Catch swallows it, and index 0 is never
            ' set.
            cboReport.SelectedIndex = 1
            cboReport.SelectedIndex = 0
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' shown event of the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Rpt_ListingReport_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' This runs on Shown, after Load has already filled the form, so a user without permission
        ' sees the form open and then close.
        If gf_ValidateAllowViewForm("ListingReport", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' tab index changed event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.SelectedIndexChanged

        With pclsSelectListingReport
            ' The combo box is filled again for the newly selected tab, and focus returns to it.
            .gf_IntializeComboBox(TabControl, cboReport)
        End With

        cboReport.Focus()

    End Sub

    ''' <summary>
    ''' selected index changed event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboReport_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReport.SelectedIndexChanged

        ' The panel is handed to the helper before SelectReport runs, so the helper has the
        ' current panel.
        pclsSelectListingReport.pnlReportSelect = pnlSelection

        ' While the combo box is still being bound, SelectedValue can be the bound DataRowView
        ' itself instead of the value member. Its ToString gives the type name, so those early
        ' events are skipped.
        If Not cboReport.SelectedValue.ToString = "System.Data.DataRowView" Then
            pclsSelectListingReport.SelectReport(cboReport.SelectedValue, pnlMain, pnlSelection, cboReport)
            pclsSelectListingReport.gs_ShowNoteLabel(cboReport, lblNote)
        End If


    End Sub

    '''<summary>
    ''' Click process button event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim i As Integer

        ' Each control in the selection panel is checked, but only FMerge_LookUp controls are
        ' tested.
        For i = 0 To pnlSelection.Controls.Count - 1

            If True = TypeOf pnlSelection.Controls.Item(i) Is FMerge_LookUp Then
                Dim lookUp As FMerge_LookUp = pnlSelection.Controls.Item(i)

                ' Reports named here skip the blank-lookup check. The match is on display text and
                ' must be exact, character for character, including case and spaces. And, not
                ' AndAlso, is used, so every comparison is evaluated.
                If Not cboReport.Text = "Journal Transaction Listing" And _
                Not cboReport.Text = "Pre TB Import Journal" And _
                Not cboReport.Text = "Other Comprehensive Income Listing" And _
                Not cboReport.Text = "Other Comprehensive Income Transaction Listing" And _
                Not cboReport.Text = "Other Comprehensive Income Detail Listing" And _
                Not cboReport.Text = "Advance Interco Elimination Tax Rate Listing" And _
                Not cboReport.Text = "Advance Interco Elimination Setup Listing" And _
                Not cboReport.Text = "Advance Interco Elimination Edit Adj Listing" And _
                Not cboReport.Text = "Advance Interco Elimination Amortise schedule Listing" And _
                Not cboReport.Text = "Advance Interco Inventory Setup (Default Account Code Only) Listing" And _
                Not cboReport.Text = "Advance Interco Inventory Setup Listing" And _
                Not cboReport.Text = "Cash Flow Sub Category Listing" And _
                Not cboReport.Text = "Budget Journal Transaction Listing" And _
                Not cboReport.Text = "Cash Flow Transaction Header Listing" And _
                Not cboReport.Text = "Chart of Account - Level 2 Listing" And _
                Not cboReport.Text = "Chart of Account - Level 3 Listing" And _
                Not cboReport.Text = "Chart of Account - Level 4  Listing" And _
                Not cboReport.Text = "Other Comprehensive Income Detailed Listing" And _
                Not cboReport.Text = "Assets Location Listing" And _
                Not cboReport.Text = "Customer Location Listing" And _
                Not cboReport.Text = "Industry Listing" And _
                Not cboReport.Text = "Industry Main Group Listing" And _
                Not cboReport.Text = "Industry Sub Group Listing " And _
                Not cboReport.Text = "Main Assets Location Listing" And _
                Not cboReport.Text = "Main Customer Location Listing" And _
                Not cboReport.Text = "Financial Year Listing" And _
                Not cboReport.Text = "Exchange Rate Schedule Listing" And _
                Not cboReport.Text = "OCI Main Transaction" And _
                Not cboReport.Text = "OCI Sub Transaction" And _
                Not cboReport.Text = "Segment Disclosure Item Data Entry" And _
                Not cboReport.Text = "Segment Reclassification Adjustment" And _
                Not cboReport.Text = "Group Structure Listing" And _
                Not cboReport.Text = "SOCIE Main Category Listing" And _
                Not cboReport.Text = "SOCIE Sub Category Listing" And _
                Not cboReport.Text = "SOCIE Main Transaction Listing" And _
                Not cboReport.Text = "SOCIE Sub Transaction Listing" And _
                Not cboReport.Text = "NTFS Category Type Listing" And _
                Not cboReport.Text = "NTFS Main Category Listing" And _
                Not cboReport.Text = "NTFS Sub Category Listing" And _
                Not cboReport.Text = "NTFS Section Listing" And _
                Not cboReport.Text = "NTFS Main Transaction Listing" And _
                Not cboReport.Text = "NTFS Sub Transaction Listing" And _
                Not cboReport.Text = "NTFS Template Setup Listing V2" And _
                Not cboReport.Text = "NTFS Template Pack Listing V2" And _
                Not cboReport.Text = "NTFS Journal Transaction Listing V2" And _
                Not cboReport.Text = "NTFS Variance Posting Setup Listing V2" And _
                Not cboReport.Text = "Cash Flow Template Listing" And _
                Not cboReport.Text = "NTFS Variance Posting Transaction Listing V2" And _
                Not cboReport.Text = "CF Template - Non Cash or Fin or Inv Item Listing" Then

                    ' An empty lookup stops processing only when it is enabled, so a disabled
                    ' blank lookup passes. The first failure shows the error and exits, so no
                    ' report is produced.
                    If lookUp.Text = "" Then
                        If lookUp.Enabled = True Then
                            gclsError.gf_ErrorHandler("InvalidListingReport", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            Exit Sub
                        End If
                    End If
                End If

            End If


        Next

        ' This is reached only when no enabled lookup was blank, or the report was exempt. A new
        ' Rpt_Container is created for each run and passed along with mdiMain.
        pclsSelectListingReport.pf_ProcessReport(cboReport.SelectedValue, pnlSelection, mdiMain, New Rpt_Container())

    End Sub

    ''' <summary>
    ''' Click close button event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' Closing the form discards the helper instance and any selection state it holds.
        Me.Close()

    End Sub

End Class
