Imports System.Windows.Forms
Imports FMergeBusiness

Public Class M_Segmentation

#Region "Constants, variables, and types - M_Segmentation"

	Private pclsSegmentation As New clsSegmentation
	Private mblnDirty As clsData.Modified

#End Region 'Variables, Constants, and Types

#Region "Form Events - M_Segmentation"
	''' <summary>
	''' Handles the Load event of the M_Segmentation control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
	Private Sub M_Segmentation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		With pclsSegmentation
			.gf_SetMaxlength(Me, "M_Segmentation", Nothing)
			' This runs before the dirty flag is reset below, so any CellValueChanged raised while
			' the grid is filled is cleared and not counted as an edit.
			.gf_IntializeForm(dgvSegmentation)
		End With 'pclsSegmentation
		'Defaul Dirty Flag
		mblnDirty = clsData.Modified.No
	End Sub

	''' <summary>
	''' Handles the Shown event of the M_Segmentation control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
	Private Sub M_Segmentation_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		Dim blnValidate As Boolean
		blnValidate = clsData.gf_ValidateAllowViewForm("SegmentSetting", clsData.UserGroupId, False)
		If blnValidate = False Then
			' A group that may not view this screen loses it at once, before any edit can be made.
			Me.Close()
		End If
	End Sub
#End Region 'Form Events

#Region "DataGridView Events"
	''' <summary>
	''' Handles the CellValueChanged event of the dgvSegmentation control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.Windows.Forms.DataGridViewCellEventArgs" /> instance containing the event data.</param>
	Private Sub dgvSegmentation_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSegmentation.CellValueChanged
		' Any cell change counts, even one set back to its first value.
		mblnDirty = clsData.Modified.Yes
	End Sub
#End Region 'DataGridView Events

#Region "Toolbar Events - M_Segmentation"
	''' <summary>
	''' Handles the ToolBarbtnSaveNClose_Click event of the tlbBsForm control.
	''' </summary>
	Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
		With pclsSegmentation
			If .gf_ValidateUserSecurities Then
				'Save data
				If .gf_SaveRecord(dgvSegmentation, Me.Name) Then Me.Close()
			End If
		End With 'pclsSegmentation
	End Sub

	''' <summary>
	''' Handles the ToolBarbtnClose_Click event of the tlbBsForm control.
	''' </summary>
	Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
		' Any answer other than Yes closes without saving. After Yes, the form closes only if the
		' security check and the save both succeed, so a failed save leaves the form open with its
		' edits.
		If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
			tlbBsForm_ToolBarbtnSaveNClose_Click()
		Else
			Me.Close()
		End If
	End Sub
#End Region 'Toolbar Events

End Class
