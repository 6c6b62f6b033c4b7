' Lets the user enter a server name, user ID and password, test a connection to that server, and
' then save those settings. Check validates the form and tries a connection string built from the
' fields; only a successful test swaps Check for the Ok button. Ok validates again, replaces the
' server row in an XML licence file beside the executable, and closes the form if the write
' succeeded. Errors appear on the main window's shared error provider, which is cleared on success
' or when the server name changes.
Imports FMergeBusiness

Public Class M_ConnServer

#Region "Form Event"


    Private Sub M_ConnServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Ok stays hidden until a connection test succeeds, so settings cannot be saved untested.
        btnCheck.Visible = True
        btnOk.Visible = False
     
    End Sub

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        Dim strConnect As String
        If FormValidate() = True Then
            ' The database name comes from clsConnection.strDbFilename; only the server and
            ' credentials come from this form.
            strConnect = "Data Source=" & txtServerName.Text & ";Initial Catalog=" & clsConnection.strDbFilename & ";User ID=" & txtServerUserId.Text & ";Password=" & txtServerPassword.Text

            If clsConnection.CheckConnectionString(strConnect) = False Then
                gclsError.gf_ErrorHandler("TestConnectionFailed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                btnCheck.Visible = True
                btnOk.Visible = False
            Else
                gclsError.gf_ErrorHandler("TestConnectionSucess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                mdiMain.ErrorProvider.Clear()
                btnCheck.Visible = False
                btnOk.Visible = True
            End If
        End If
    End Sub
    Private Function FormValidate() As Boolean
        ' The result stays True unless the server name is blank; an empty user ID or password
        ' still passes.
        FormValidate = True

        If txtServerName.Text = "" Then
            mdiMain.ErrorProvider.SetError(txtServerName, clsError.resourcesError.GetString("ServerBlank"))
            FormValidate = False
        Else
        End If
    End Function
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If FormValidate() = True Then
            If CreateNewServer() Then
                gclsError.gf_ErrorHandler("NewServerRegisterSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Me.Close()
            End If
        End If

    End Sub
    Private Function CreateNewServer() As Boolean
        Dim doDataTable As New DataTable
        Dim DoDataRow As DataRow
        Dim DataSet1 As New DataSet

        Dim Strxmllicpath As String = Windows.Forms.Application.StartupPath & "\FMerge_Info.lic"

        Dim mystream As New System.IO.FileStream(Strxmllicpath, IO.FileMode.Open)

        Try

            'Load data to dataset from xml file that user specfic Server and Database connection
            DataSet1.ReadXml(mystream)
            mystream.Close()

            doDataTable = DataSet1.Tables(DataSet1.Tables.IndexOf("M_FinmergeServer"))

            With doDataTable
                DoDataRow = doDataTable.DataSet.Tables("M_FinmergeServer").NewRow

                ' Put user control data to row
                With DoDataRow
                    ' Settings saved from this form are always marked as non-network.
                    .Item("IsNetwork") = False
                    .Item("ServerName") = txtServerName.Text
                    .Item("UserId") = txtServerUserId.Text
                    .Item("UserPassword") = txtServerPassword.Text
                End With

                ' Clear the datarow/table
                .DataSet.Tables("M_FinmergeServer").Rows.Clear()
                .DataSet.Tables("M_FinmergeServer").Rows.Add(DoDataRow)
            End With
            ''put it back into xml file but overrite first that client setting connection Database
            DataSet1.WriteXml(Strxmllicpath, XmlWriteMode.WriteSchema)
            ' Reached only after the write; on any exception the function keeps its default False,
            ' so btnOk_Click leaves the form open.
            CreateNewServer = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            mystream.Close()
        End Try
    End Function
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


#End Region

    Private Sub txtServerName_TextChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs) _
            Handles txtServerName.TextChanged

        ' Clears every error on the shared provider, not just the server-name one, as soon as the
        ' name is edited.
        mdiMain.ErrorProvider.Clear()

    End Sub
End Class
