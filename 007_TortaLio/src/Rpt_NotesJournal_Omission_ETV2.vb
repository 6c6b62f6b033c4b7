' Reuses the inherited notes journal report form and overrides its load and closing handlers. On
' load it sets up the period, group and entity controls, replays the option check, restores saved
' settings under this form's name and closes if the user group may not view it. On closing it
' saves the choices when the save box is checked.
Imports DrateTix
Imports FMergeBusiness.clsRptFormSetting
Imports FMergeControl
Imports FMergeBusiness.clsData
Public Class Rpt_NotesJournal_Omission_ETV2
    Inherits Rpt_NotesJournal_ErrorTrackV2

    Private pclsNotesJournalErrorTrackV2 As New clsNotesJournalErrorTrackV2
    Public Overrides Sub Rpt_NotesJournal_ErrorTrackV2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            If chkSaveUponClose.Checked = True Then
                gs_Save_Rpt_NotesJournal_Omission_ETV2(Me.Name, _
                                             rdYearToPeriod, rdYearToQuarter, rdYearToDate, cboGroup, cboEntity, chkAllGroupNEntity, chkAllEntity)
                gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub Rpt_NotesJournal_ErrorTrackV2_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        pclsNotesJournalErrorTrackV2.gf_IntializeForm(lblPeriod, cboPeriod, cboGroup, cboEntity)
        ' The check handler runs for whichever option is already checked, with that button as
        ' sender.
        If rdYearToDate.Checked = True Then
            rdCheck_Others(rdYearToDate, Nothing)
        End If
        If rdYearToPeriod.Checked = True Then
            rdCheck_Others(rdYearToPeriod, Nothing)
        End If

        ' The name is set before settings are restored and saved, because both use it as their
        ' key.
        Me.Name = "Rpt_NotesJournal_Omission_ETV2"
        gf_initializeCheckBox(chkSaveUponClose)
        FormLoad_PreviousFormSetting(Me, Me.Name, False)

        ' This runs after the settings are restored.
        If gf_ValidateAllowViewForm("NTFSRpt", UserGroupId, True) = False Then
            Me.Close()
        End If

    End Sub

End Class
