' Keeps the import-location controls of the trial balance wizard in step with whichever mode radio
' button is checked. ps_ImportMethodHandles loads the saved default folder into sConsoleDefaultDir
' for the Excel and sub-group modes, and btnSetDefaultDir_Click validates the typed location and
' saves it back. Both methods leave the file dialog starting from sConsoleDefaultDir.
Imports System.Data.SqlClient
Imports System.IO
Imports FMergeBusiness


Partial Public Class W_ProcessTB
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

#Region "Methodes"

    Private Sub ps_ImportMethodHandles()
        Try
            ' Only the Excel and sub-group modes reload the stored default; raw-data mode keeps
            ' whatever sConsoleDefaultDir already holds.
            If rbtnExcelFile.Checked Or rbtnSubGroup.Checked Then
                Me.lblSelectLocation.Text = "Trial Balance Location"
                Me.lblLocation.Text = "Import Location"
                Dim CurrentName As String = Me.Name
                clsData.gf_LoadLocalSaveFormDefaultDir(CurrentName, sConsoleDefaultDir, currentAssemblyFullName)
                Me.Name = CurrentName
                Me.OpenFileDialog.InitialDirectory = sConsoleDefaultDir
            End If
            If rbtnTBRawData.Checked Then
                Me.lblSelectLocation.Text = "Error Log Export Location"
                Me.lblLocation.Text = "Error Log Export Location"
            End If
            ' Runs in every mode, so in raw-data mode the default folder also appears as the error
            ' log location.
            Me.txtLocation.Text = sConsoleDefaultDir
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Event"

    ''' <summary>
    ''' Stores the selected location as the default directory.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSetDefaultDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        Dim blnIsFile As Boolean
        ' The flag passed to gf_Validate is true only when raw-data mode is checked.
        blnIsFile = rbtnTBRawData.Checked
        If pclsWProcessTB.gf_Validate(Me.ErrorProvider, Me.txtLocation, blnIsFile) Then
            If Not blnIsFile Then
                ' A path like C:\TB\trial.xlsx that is not a folder is cut to its folder, C:\TB.
                Dim info As System.IO.FileInfo = New System.IO.FileInfo(txtLocation.Text)
                ' A folder, as Load fills the box, is stored as it is.
                Dim sDir As String = If(System.IO.Directory.Exists(txtLocation.Text), txtLocation.Text, info.DirectoryName)
                Dim CurrentName As String = Me.Name
                clsData.gf_SetDefaultDir(sDir, CurrentName, currentAssemblyFullName)
                Me.Name = CurrentName
                sConsoleDefaultDir = sDir
            Else
                Dim CurrentName As String = Me.Name
                Dim tempLocation As String = txtLocation.Text
                clsData.gf_SetDefaultDir(tempLocation, CurrentName, currentAssemblyFullName)
                Me.Name = CurrentName
                Me.txtLocation.Text = tempLocation
                sConsoleDefaultDir = txtLocation.Text
            End If
        End If
        ' Runs even when validation fails, pointing the dialog back at the default already held.
        Me.OpenFileDialog.InitialDirectory = sConsoleDefaultDir
    End Sub

#End Region

#Region "Selected Directory Button"
#End Region

End Class
