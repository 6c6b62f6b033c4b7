' A form for choosing which local SQL Server instance the application uses. When it is shown, it
' gathers the instance names listed under the registry's Instance Names\SQL key into an in-memory
' table, then fills the text box with the name saved in an XML file next to the executable, or
' SQLEXPRESS if that file's table has no rows. Check compares the typed name with the gathered
' names, showing OK and hiding Check on a match and doing the reverse on a mismatch. OK rewrites
' the XML file with the typed name and restarts the application.
Imports System.IO
Imports Microsoft.Win32
Public Class M_InstanceReg

    ''' <summary>
    ''' Registry instance names, filled once on Shown and searched by gf_CheckInstanceName; a name
    ''' found in both registry views is stored twice, which does not affect the lookup.
    ''' </summary>
    Private dtblRegistryInstant As New DataTable("FMerge_Instance")
    ''' <summary>
    ''' Read on load and overwritten on save, so both steps share one file.
    ''' </summary>
    Private sReadFilePath As String = Application.StartupPath & "\" & "FMerge_Instance.xml"
    Private sShowInstanceName As String

    Private Sub M_InstanceReg_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' The Boolean result is ignored; if loading fails, sShowInstanceName stays unset, but any
        ' registry rows added before the failure remain usable for Check.
        Call gf_LoadLocalSQLInstant()
        txtInstanceName.Text = sShowInstanceName

    End Sub

    Private Function gf_LoadLocalSQLInstant() As Boolean
        Try
            Dim dsetFm8 As New DataSet
            Dim fs As FileStream
            Dim dtblInstant As New DataTable

            gf_LoadLocalSQLInstant = True
            dtblRegistryInstant.Columns.Add("InstanceName", GetType(String))

            Dim sKey = ""

            ' A 64-bit process reads both the WOW6432Node branch, which lists 32-bit installs, and
            ' the native branch, so instances of either bitness appear; a 32-bit process reads
            ' only the one path below.
            If IntPtr.Size = 8 Then
                Dim mySubKeyNames As String()
                Dim mySubKeyName As String

                Dim parentKey As RegistryKey
                Dim subKey As RegistryKey

                Dim dewow As Boolean = False
                sKey = "WOW6432Node"
                parentKey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, Environment.MachineName)
                subKey = parentKey.OpenSubKey("SOFTWARE\" & sKey & "\Microsoft\Microsoft SQL Server\Instance Names\SQL")
                If subKey IsNot Nothing Then
                    ' Instance names are the value names of this key, not subkeys.
                    mySubKeyNames = subKey.GetValueNames()
                    For Each mySubKeyName In mySubKeyNames
                        Dim newRow As DataRow
                        newRow = dtblRegistryInstant.NewRow
                        newRow("InstanceName") = mySubKeyName
                        dtblRegistryInstant.Rows.Add(newRow)
                    Next
                End If
                If subKey IsNot Nothing Then
                    subKey.Close()
                End If
                parentKey.Close()

                sKey = ""
                Dim registryKey2 As RegistryKey
                registryKey2 = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, Environment.MachineName)
                Dim subKey2 As RegistryKey
                subKey2 = registryKey2.OpenSubKey("SOFTWARE\" & sKey & "\Microsoft\Microsoft SQL Server\Instance Names\SQL")
                If subKey2 IsNot Nothing Then
                    For Each mySubKeyName In subKey2.GetValueNames()
                        Dim newRow2 As DataRow
                        newRow2 = dtblRegistryInstant.NewRow
                        newRow2("InstanceName") = mySubKeyName
                        dtblRegistryInstant.Rows.Add(newRow2)
                    Next
                End If

                If subKey2 IsNot Nothing Then
                    subKey2.Close()
                End If

                registryKey2.Close()
            ElseIf IntPtr.Size = 4 Then

                Dim parentKey As RegistryKey
                Dim subKey As RegistryKey

                sKey = ""
                parentKey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, Environment.MachineName)
                subKey = parentKey.OpenSubKey("SOFTWARE\" & sKey & "\Microsoft\Microsoft SQL Server\Instance Names\SQL")

                If subKey IsNot Nothing Then
                    For Each mySubKeyName In subKey.GetValueNames()
                        Dim newRow As DataRow
                        newRow = dtblRegistryInstant.NewRow
                        newRow("InstanceName") = mySubKeyName
                        dtblRegistryInstant.Rows.Add(newRow)
                    Next

                    subKey.Close()
                End If
                parentKey.Close()

            End If

            ' FileMode.Open throws if the file does not exist yet; the Catch then reports the
            ' error and the function returns False.
            fs = New FileStream(sReadFilePath, FileMode.Open)
            Using fs
                dsetFm8.ReadXml(fs)
            End Using
            ' IndexOf returns -1 when the file has no FMerge_Instance table, so the indexer throws
            ' and the Catch handles it.
            dtblInstant = dsetFm8.Tables(dsetFm8.Tables.IndexOf("FMerge_Instance"))

            With dtblInstant
                ' Example: if the saved file holds the row "MSSQL01", the box shows MSSQL01; if
                ' the table is empty, it shows SQLEXPRESS.
                If .Rows.Count = 0 Then
                    sShowInstanceName = "SQLEXPRESS"
                Else
                    sShowInstanceName = CStr(.Rows(0).Item("InstanceName"))
                End If
            End With

        Catch ex As Exception
            gf_LoadLocalSQLInstant = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function


    Private Function gf_FormValidate() As Boolean
        Try
            gf_FormValidate = True
            ' Only an empty string fails here; a name made only of spaces passes and is left for
            ' the registry lookup to reject.
            If txtInstanceName.Text = "" Then
                mdiMain.ErrorProvider.SetError(txtInstanceName, FMergeBusiness.clsError.resourcesError.GetString("InstanceBlank"))
                gf_FormValidate = False
                Exit Function
            End If
        Catch ex As Exception
            gf_FormValidate = False
        End Try
    End Function

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        If gf_FormValidate() = True Then
            If gf_CheckInstanceName() = False Then
                ' Cancel closes the form, while OK leaves it open so the user can edit the name
                ' and check again.
                Select Case gclsError.gf_ErrorHandler("InvalidInstance", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk, False)
                    Case Windows.Forms.DialogResult.Cancel
                        Me.Close()
                    Case Windows.Forms.DialogResult.OK

                End Select
                btnCheck.Visible = True
                btnOk.Visible = False
            Else
                mdiMain.ErrorProvider.Clear()
                btnCheck.Visible = False
                btnOk.Visible = True
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Function gf_CheckInstanceName() As Boolean
        Try
            gf_CheckInstanceName = True
            Dim sInstance As String = FMergeBusiness.clsExtended.IsDBStrNull(txtInstanceName.Text)
            ' Doubling single quotes keeps a name that contains ' from ending the filter's string
            ' literal early. DataTable comparisons ignore case by default, so "sqlexpress" matches
            ' "SQLEXPRESS".
            sInstance = sInstance.Replace("'", "''")
            Dim drData() As DataRow = dtblRegistryInstant.Select("InstanceName = '" & sInstance & "'")
            If drData.Length = 0 Then
                gf_CheckInstanceName = False
            End If
        Catch ex As Exception
            gf_CheckInstanceName = False
        End Try
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If gf_FormValidate() = False Then
            Exit Sub
        End If

        ' The save closes the form, and Restart then relaunches the application whether or not the
        ' write succeeded.
        Call pf_SaveInstanceFile()

        Application.Restart()

    End Sub

    Private Sub pf_SaveInstanceFile()

        Try
            Dim dtblInstant As New DataTable("FMerge_Instance")
            Dim drwInstant As DataRow

            dtblInstant.Columns.Add("InstanceName", GetType(String))

            drwInstant = dtblInstant.NewRow()

            drwInstant("InstanceName") = txtInstanceName.Text
            dtblInstant.Rows.Add(drwInstant)

            ' Writing the schema lets ReadXml on the next load rebuild the FMerge_Instance table
            ' and its InstanceName column, which the load code looks up by name.
            dtblInstant.WriteXml(sReadFilePath, XmlWriteMode.WriteSchema)
            Me.Close()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
    Private Sub txttxtInstanceName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInstanceName.TextChanged
        ' Clears a stale "blank instance" or invalid-name indicator as soon as the user edits the
        ' name.
        mdiMain.ErrorProvider.Clear()
    End Sub

End Class
