' A setup form that decides whether the application runs standalone or against a network SQL
' Server, and records that choice. When the form is shown, it reads license fields from an XML
' file beside the executable into a shared structure. A fixed slice of the activation key then
' selects the local-only or network layout. In network mode, Check must open a test connection
' before OK appears. OK appends the server settings to a second XML file and restarts the
' application.
Imports DrateTix.FMerge_Shape
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports DrateTix.ResizeForm.cmn
Imports DrateTix.ResizeForm.DockForm
Imports System.Data.SqlClient

Public Class M_SeverReg
    ''' <summary>
    ''' Supplies the Initial Catalog in the test connection string; it has no declared type, so it
    ''' holds the string as an Object.
    ''' </summary>
    Public strDbFilename = "Console"
    ''' <summary>
    ''' Shared, so the string built by the last CheckConnectionString call stays readable after the
    ''' form closes; it is assigned even when the connection then fails.
    ''' </summary>
    Public Shared strConnection As String
#Region "Sub Routine"
    ''' <summary>
    ''' Its field names match the columns that gf_LoadSecurity reads from each license row.
    ''' </summary>
    Public Structure LicenseStructure
        Public CompanyName As String
        Public CompanyRegister As String
        Public RegisterUser As String
        Public RegisterEmail As String
        Public RegisterUnique As String
        Public RegisterKey As String
        Public ProductID As String
        Public TrialVersion As Boolean
        Public ActivationKey As String
    End Structure
    ''' <summary>
    ''' Only one copy exists for all instances; CheckProductCode reads ActivationKey from it, so
    ''' gf_LoadSecurity must fill it first.
    ''' </summary>
    Public Shared myLicenseStructure As LicenseStructure
#End Region
#Region "Form's method"
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The order matters, because the key test in CheckProductCode sees empty fields unless the
    ''' license file has been loaded.
    ''' </summary>
    Private Sub M_SeverReg_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        gf_LoadSecurity()
        CheckProductCode()
    End Sub
#End Region
#Region "Form event"
    ''' <summary>
    ''' Both radio buttons share this handler. The two blocks agree when exactly one button is
    ''' checked; if neither is checked, both disable the server fields.
    ''' </summary>
    Private Sub rbtnLocal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnLocal.CheckedChanged, rbtnNetwork.CheckedChanged
        If rbtnLocal.Checked = True Then
            txtServerName.Enabled = False
            txtServerUserId.Enabled = False
            txtServerPassword.Enabled = False
        Else
            txtServerName.Enabled = True
            txtServerUserId.Enabled = True
            txtServerPassword.Enabled = True
        End If

        If rbtnNetwork.Checked = True Then
            txtServerName.Enabled = True
            txtServerUserId.Enabled = True
            txtServerPassword.Enabled = True
        Else
            txtServerName.Enabled = False
            txtServerUserId.Enabled = False
            txtServerPassword.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' The file is opened before Try, so a missing file throws to the caller rather than reaching
    ''' the error handler.
    ''' </summary>
    Public Sub CreateNewServer()
        Dim dt As New DataTable
        Dim dr As DataRow

        Dim strFile = System.Windows.Forms.Application.StartupPath & "\FMerge_Info.lic"
        Dim fsInfo As New FileStream(strFile, FileMode.Open)
        Dim dsInfo As New DataSet
        Try
            dsInfo.ReadXml(fsInfo)
            ' The stream must be closed before WriteXml reopens the same path; Finally closes it a
            ' second time.
            fsInfo.Close()
            ' IndexOf gives -1 for an absent table, so the indexer throws and control passes to
            ' gf_ErrorHandler.
            dt = dsInfo.Tables(dsInfo.Tables.IndexOf("M_MimetiaServer"))

            '//New Row
            dr = dt.DataSet.Tables("M_MimetiaServer").NewRow()
            With dr
                If rbtnNetwork.Checked = True Then
                    .Item("IsNetwork") = True
                Else
                    .Item("IsNetwork") = False
                End If
                .Item("ServerName") = txtServerName.Text
                .Item("UserId") = txtServerUserId.Text
                .Item("UserPassword") = txtServerPassword.Text
            End With
            dt.DataSet.Tables("M_MimetiaServer").Rows.Add(dr)
            ' The whole dataset is rewritten with its schema, so the existing rows stay and the
            ' new row is added after them.
            dsInfo.WriteXml(strFile, XmlWriteMode.WriteSchema)
            Me.Close()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            fsInfo.Close()
        End Try

    End Sub

    ''' <summary>
    ''' A server name is required only in network mode; the user id and password may be blank, and
    ''' local mode always passes.
    ''' </summary>
    Private Function FormValidate() As Boolean
        Dim blnCheck As Boolean = True

        If rbtnNetwork.Checked = True Then
            If txtServerName.Text = "" Then
                mdiMain.ErrorProvider.SetError(Me.txtServerName, FMergeBusiness.clsError.resourcesError.GetString("ServerBlank"))
                blnCheck = False
            End If
        End If

        Return blnCheck
    End Function
    ''' <summary>
    ''' Errors inside CreateNewServer are handled there, so the restart runs whether or not the
    ''' write succeeded.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If FormValidate() = True Then
            CreateNewServer()

            Application.Restart()
        End If
    End Sub

    ''' <summary>
    ''' OK only becomes visible after a connection opens here. In the error dialog, OK keeps the
    ''' form open for another try and Cancel closes it.
    ''' </summary>
    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        If FormValidate() = True Then
            If CheckConnectionString() = False Then
                Select Case gclsError.gf_ErrorHandler("ErrorConn2", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                    Case Windows.Forms.DialogResult.OK

                    Case Windows.Forms.DialogResult.Cancel
                        Me.Close()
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

    ''' <summary>
    ''' Every row of the first table overwrites the same structure, so the last row wins; an empty
    ''' table leaves the fields unchanged. On an exception the function shows the message and
    ''' returns the default False.
    ''' </summary>
    Public Function gf_LoadSecurity() As Boolean
        Try

            Dim dtView As Object = New DataTable
            Dim drView As DataRow
            Dim strFile = System.Windows.Forms.Application.StartupPath & "\FMerge_Security.lic"
            Dim fsInfo As New FileStream(strFile, FileMode.Open)
            Dim dsInfo As New DataSet
            Try
                ' A failed read is only reported, and the code carries on; the table lookups below
                ' then throw into the outer Catch.
                dsInfo.ReadXml(fsInfo)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            fsInfo.Close()
            fsInfo.Dispose()
            ' dtView is typed Object, so .DataSet and .Rows are resolved by late binding at run
            ' time.
            dtView = dsInfo.Tables(dsInfo.Tables.IndexOf("M_SecurityInformation"))
            Dim i As Integer
            For i = 0 To dsInfo.Tables(0).Rows.Count - 1
                drView = dtView.DataSet.Tables(0).Rows(i)
                With drView
                    myLicenseStructure.CompanyName = .Item("CompanyName")
                    myLicenseStructure.CompanyRegister = .Item("CompanyRegister")
                    myLicenseStructure.RegisterUser = .Item("RegisterUser")
                    myLicenseStructure.RegisterEmail = .Item("RegisterEmail")
                    myLicenseStructure.RegisterUnique = .Item("RegisterUnique")
                    myLicenseStructure.RegisterKey = .Item("RegisterKey")
                    myLicenseStructure.ProductID = .Item("ProductID")
                    myLicenseStructure.ActivationKey = .Item("ActivationKey")
                    ' The string form is converted implicitly to Boolean, so a stored "True" gives
                    ' True, and text that is not a boolean throws into the Catch.
                    myLicenseStructure.TrialVersion = CStr(.Item("TrialVersion"))
                End With
            Next i
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Mid is 1-based, so the test compares characters 6 to 8 of the key. For a key "ABCDE264X",
    ''' Mid gives "264". For a key shorter than 6 characters, Mid returns "" and the standalone
    ''' branch runs.
    ''' </summary>
    Private Sub CheckProductCode()

        If Mid(myLicenseStructure.ActivationKey, 6, 3) = "264" Then
            Label16.Text = "Please specify server database location for " & vbCrLf & "ObreRix Client version"
            Label20.Visible = True
            Label20.Text = "If you want to upgrade the current system to server control," & vbCrLf & "Please goto Start -> All Programs ->  " & vbCrLf & "Mimetia -> ObreRix Upgrade Server."
            rbtnLocal.Checked = False
            rbtnLocal.Enabled = False
            rbtnNetwork.Enabled = True
            rbtnNetwork.Checked = True
            txtServerName.Enabled = True
            txtServerUserId.Enabled = True
            txtServerPassword.Enabled = True
            btnCheck.Visible = True
            btnOk.Visible = False

            Label19.Visible = True
            Label18.Visible = True
            Label17.Visible = True
            lblservername.Visible = True
            txtServerName.Visible = True
            lblUserId.Visible = True
            txtServerUserId.Visible = True
            lblPassword.Visible = True
            txtServerPassword.Visible = True
        Else
            ' Standalone layout: the server fields are hidden and locked, Local is forced on, and
            ' OK is offered at once without a connection check.
            Label16.Text = "ObreRix Standalone version."
            Label20.Visible = True
            Label20.Text = "Please press ok to complete the ObreRix configuration."

            Label19.Visible = False
            Label18.Visible = False
            Label17.Visible = False
            lblservername.Visible = False
            txtServerName.Visible = False
            lblUserId.Visible = False
            txtServerUserId.Visible = False
            lblPassword.Visible = False
            txtServerPassword.Visible = False

            btnCheck.Visible = False
            btnOk.Visible = True
            rbtnLocal.Checked = True
            rbtnLocal.Enabled = True
            rbtnNetwork.Enabled = False
            rbtnNetwork.Checked = False
            txtServerName.Enabled = False
            txtServerName.BackColor = Color.White
            txtServerUserId.Enabled = False
            txtServerUserId.BackColor = Color.White
            txtServerPassword.Enabled = False
            txtServerPassword.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Opening the connection is the whole test of server reachability and credentials; the result
    ''' is returned by assigning to the function name, and a failed attempt disposes the connection.
    ''' </summary>
    Private Function CheckConnectionString() As Boolean
        Dim cnnSQL As SqlConnection = Nothing
        Try
            ' With server "SRV1", user "sa" and password "x", the result is "Data
            ' Source=SRV1;Initial Catalog=Console;User ID=sa;Password=x".
            strConnection = "Data Source=" & txtServerName.Text & ";Initial Catalog=" & strDbFilename & ";User ID=" & txtServerUserId.Text & ";Password=" & txtServerPassword.Text
            cnnSQL = New SqlConnection(strConnection)
            cnnSQL.Open()
            CheckConnectionString = True
            cnnSQL.Close()

        Catch ex As Exception
            CheckConnectionString = False
            If Not (cnnSQL Is Nothing) Then
                cnnSQL.Dispose()
            End If
        End Try
    End Function
 

    ''' <summary>
    ''' Typing into the server name clears the blank-name error set by FormValidate.
    ''' </summary>
    Private Sub txtServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.TextChanged
        mdiMain.ErrorProvider.Clear()
    End Sub
#End Region
End Class
