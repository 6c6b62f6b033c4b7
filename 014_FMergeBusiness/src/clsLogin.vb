' Handles sign-in against the M_User table, license-file loading and a count of concurrent network
' seats kept in M_SystemNetwork. gf_RetrieveRecord is the sign-in entry point. It reads the AD
' settings and chooses either a directory bind or a password query. It then loads the user row
' into lDataset and copies its ids into globals. gf_NetworkCount loads the license through
' gf_LoadSecurity and sets gActivationKey to the license ProductID. It also inserts the seat row
' keyed by that value, and the sign-in UPDATE and gf_LogoutExitDeleteKey later find that row by
' the same key. lDataset and ComparePwd are the state shared between CheckPassword, the
' gf_IntializeForm overload and gf_RetrieveRecord.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports DrateTix
Imports FMergeSecurity
Imports System.IO
Imports System.Xml
Imports System.DirectoryServices
Public Class clsLogin
    Inherits clsData
    ''' <summary>
    ''' Result of the most recent user query, filled by CheckPassword and by the private
    ''' gf_IntializeForm overload. gf_RetrieveRecord reads its first table, so one of those must
    ''' have run first. The overload sets it to Nothing before rethrowing a failure.
    ''' </summary>
    Private lDataset As DataSet
    ''' <summary>
    ''' Stored password copied from the first matching row in CheckPassword; it is assigned only
    ''' when that query returns a row.
    ''' </summary>
    Private ComparePwd As String
    ''' <summary>
    ''' Its EntityAllow value is compared with M_SystemSetting.EntityAllow during sign-in and is
    ''' written into the license file by gs_LoadAndSaveSecurity.
    ''' </summary>
    Dim pclsSecurity As New FMergeSecurity.clsSecurity
    ''' <summary>
    ''' Filled by gf_LoadSecurity; when the license table has several rows, each row overwrites the
    ''' previous one, so the last row's values remain.
    ''' </summary>
    Public myLicenseStructure As LicenseStructure = New LicenseStructure
    ''' <summary>
    ''' Only IsNetwork is read in this class, by gf_NetworkVersion, which skips the version check
    ''' when it is True.
    ''' </summary>
    Public myServerStandAlone As ServerStandAlone = New ServerStandAlone
    ''' <summary>
    ''' Version text taken from the last M_Version row of the license file by gf_LoadSecurity, later
    ''' compared with M_SystemSetting.Fin_Version.
    ''' </summary>
    Public FinVersion As String
    ''' <summary>
    ''' Field names match the columns read from the license file's security table in
    ''' gf_LoadSecurity; TrialVersion is parsed from text there.
    ''' </summary>
    Structure LicenseStructure
        Dim CompanyName As String
        Dim CompanyRegister As String
        Dim RegisterUser As String
        Dim RegisterEmail As String
        Dim RegisterUnique As String
        Dim RegisterKey As String
        Dim ProductID As String
        Dim TrialVersion As Boolean
        Dim ActivationKey As String
    End Structure
    Public Structure ServerStandAlone
        Dim IsNetwork As Boolean
        Dim ServerName As String
        Dim UserId As String
        Dim UserPassword As String
    End Structure
    ''' <summary>
    ''' The base-class overrides have empty bodies, so the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing; the working logic is in the overloads further down.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        
    End Function

    Public Overrides Function gf_Validate() As Boolean
        
    End Function
	
	''' <summary>
	''' Signs the user in and returns True only when a user row is found. gServer_Standalone = 1
	''' enables the Active Directory lookup. gServer_ActiveDirectory is set to True only on the
	''' directory path and is never reset here. After a user is found, it syncs EntityAllow between
	''' the database and the license file.
	''' </summary>
	Public Overloads Function gf_RetrieveRecord(ByRef txtUserId As DrateTix.FMerge_TextBox, ByRef txtPassword As DrateTix.FMerge_TextBox, ByRef gServer_Standalone As Integer, ByRef gServer_ActiveDirectory As Boolean) As Boolean

        Dim sSQL As String
        Dim dsCompute As DataSet
        Dim iEntityAllow As Integer
        Dim sADServer, sADDomain, ActivationKey As String

        Try
            ' Preset to False so every GoTo to the exit label reports failure without assigning
            ' again.
            gf_RetrieveRecord = False

            dsCompute = New DataSet
            iEntityAllow = 0
            'Retrieve Server Setting
            If gServer_Standalone = 1 Then 'Check is Server Stand Alone

                sADServer = ""
                sADDomain = ""

                ' Only the first settings row is read; with no rows both values stay empty and the
                ' database-password path is taken.
                sSQL = "SELECT ADServer, ADDomain FROM M_SystemSetting WITH (NOLOCK)"

                With Me
                    Dim ds As DataSet
                    Dim dt As DataTable
                    ds = clsConnection.gf_ExecuteDataset(sSQL)
                    With ds
                        If .Tables.Count > 0 Then
                            dt = .Tables(0)
                            If dt.Rows.Count > 0 Then
                                sADServer = clsExtended.IsDBStrNull(dt.Rows(0)("ADServer"))
                                sADDomain = clsExtended.IsDBStrNull(dt.Rows(0)("ADDomain"))
                            End If
                            dt = Nothing
                        End If
                    End With
                    ds = Nothing
                End With

                ' Both settings must be non-empty to use the directory. For example, ADServer
                ' "dc01" with an empty ADDomain falls back to the M_User password check.
                If sADServer <> "" And sADDomain <> "" Then

                    gServer_ActiveDirectory = True

                    ' A failed bind has already shown its own message inside
                    ' gf_ValidateActiveDirectory, so the code only jumps to the exit here.
                    If gf_ValidateActiveDirectory(txtUserId, txtPassword, sADServer, sADDomain) = False Then
                        GoTo gf_RetrieveRecord_ErrHandler

                    End If

                    ' True drops the password condition from the user query, because the directory
                    ' has already checked the password.
                    Call gf_IntializeForm(txtUserId, txtPassword, True)
                Else

                    ' gf_Validate shows InvalidLogin itself on a mismatch, so no extra message is
                    ' needed here.
                    If gf_Validate(txtUserId, txtPassword) = False Then
                        GoTo gf_RetrieveRecord_ErrHandler
                    End If

                    Call gf_IntializeForm(txtUserId, txtPassword, False)

                End If
            Else

                If gf_Validate(txtUserId, txtPassword) = False Then
                    GoTo gf_RetrieveRecord_ErrHandler
                End If

                Call gf_IntializeForm(txtUserId, txtPassword, False)
            End If

            ' If gf_IntializeForm threw, lDataset is Nothing and control has already moved to the
            ' Catch, so this line only runs after a successful query.
            With lDataset.Tables(0)
                If .Rows.Count > 0 Then

                    gLoginId = .Rows(0).Item("LoginId")
                    gGroupName = .Rows(0).Item("UserLogin")
                    globalModule.gLoginName = .Rows(0).Item("UserName")

                    intLoginId = CInt(gLoginId)

                    ActivationKey = gActivationKey
                    ActivationKey = ActivationKey.Replace("'", "''")
                    ' Stamps the seat row whose LogInKey equals gActivationKey with this user's
                    ' LoginId. gf_NetworkCount later joins on that LoginId to name the users
                    ' holding seats.
                    sSQL = "UPDATE M_SystemNetwork SET LoginId = '" & gLoginId & "' WHERE LogInKey='" & ActivationKey & "'"
                    clsConnection.gf_ExecuteDataset(sSQL)

                    gf_RetrieveRecord = True
                Else

                    ' When no user row exists, only a Cancel answer leaves early; any other answer
                    ' continues to the settings steps below with the result still False.
                    Select Case gclsError.gf_ErrorHandler("InvalidLogin", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case DialogResult.Cancel
                            GoTo gf_RetrieveRecord_ErrHandler
                    End Select
                End If
            End With

            ' The network flag follows the same stand-alone switch that enabled the AD lookup.
            If gServer_Standalone = 1 Then
                bIsNetwork = True
            Else
                bIsNetwork = False
            End If

            clsRptFormSetting.gf_initializeDataSet()

            sSQL = "SELECT * FROM M_SystemSetting WITH (NOLOCK)"
            dsCompute = clsConnection.gf_ExecuteDataset(sSQL)

            With dsCompute
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' IsDBNumberNull is applied to the first row only; a missing row
                            ' leaves iEntityAllow at 0.
                            iEntityAllow = clsExtended.IsDBNumberNull(.Rows(0)("EntityAllow"))

                        End If
                    End With
                End If
            End With

            ' A stored 0 means the database has no value yet, so it is seeded from pclsSecurity.
            ' Otherwise the database wins: stored 5 with pclsSecurity 3 sets pclsSecurity to 5 and
            ' rewrites the license file.
            If iEntityAllow = 0 Then
                sSQL = "UPDATE M_SystemSetting SET EntityAllow = " & pclsSecurity.EntityAllow
                clsConnection.gf_ExecuteDataset(sSQL)
            Else
                If iEntityAllow <> pclsSecurity.EntityAllow Then
                    pclsSecurity.EntityAllow = iEntityAllow
                    Call gs_LoadAndSaveSecurity()
                End If
            End If

        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
' Shared exit label reached by every GoTo and by normal completion; the function returns whatever
' value was last assigned.
gf_RetrieveRecord_ErrHandler:

    End Function

    ''' <summary>
    ''' Returns True unless the password stored for this login differs from the typed text, in which
    ''' case it shows InvalidLogin and returns False. Exceptions are reported and also give False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef txtUserId As DrateTix.FMerge_TextBox, ByRef txtPassword As DrateTix.FMerge_TextBox) As Boolean

        Dim dr As DialogResult

        Try
            gf_Validate = True

            ' Called for its side effects: it fills lDataset and ComparePwd, and its return value
            ' is not used.
            CheckPassword(txtUserId.Text, txtPassword.Text)

            If ComparePwd <> txtPassword.Text Then
                dr = gclsError.gf_ErrorHandler("InvalidLogin", MessageBoxButtons.OK, MessageBoxIcon.Error)
                gf_Validate = False
                GoTo gf_Validate_ErrHandler
            End If


        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
gf_Validate_ErrHandler:

    End Function

    ''' <summary>
    ''' Runs a query that matches login and password together and copies the stored password of the
    ''' first match into ComparePwd. It returns ComparePwd, or "" after reporting an exception.
    ''' </summary>
    Public Function CheckPassword(ByVal UserID As String, ByVal sPassword As String) As String
        Dim sSQL As String

        Try
            ' Single quotes are doubled so they stay inside the SQL literals; for example, O'Neil
            ' becomes O''Neil.
            sSQL = "SELECT UserPassword FROM M_User WITH (NOLOCK) WHERE UserLogin ='" & Replace(UserID, "'", "''") & "' AND UserPassword='" & Replace(sPassword, "'", "''") & "'"

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ComparePwd = .Rows(0).Item("UserPassword")

                        End If
                    End With
                End If

            End With

            CheckPassword = ComparePwd

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            CheckPassword = ""
        End Try
    End Function

    ''' <summary>
    ''' Loads LoginId, UserLogin and UserName for the typed login into lDataset. The password
    ''' condition is added only when bIsActiveDirectory is False. Errors are rethrown to the caller
    ''' after lDataset is cleared.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef txtUserId As DrateTix.FMerge_TextBox, ByRef txtPassword As DrateTix.FMerge_TextBox, ByRef bIsActiveDirectory As Boolean) As Boolean
        Dim sSQL As String

        Try
            sSQL = "SELECT LoginId, UserLogin, UserName, " & _
                "UserPassword FROM M_User WITH (NOLOCK) WHERE UserLogin ='" & txtUserId.Text.Replace("'", "''") & "' "

            If Not bIsActiveDirectory Then
                sSQL = sSQL & "AND UserPassword='" & txtPassword.Text.Replace("'", "''") & "'"
            End If

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            lDataset = Nothing
            Throw
        End Try
    End Function

    Private Function gf_ValidateActiveDirectory(ByRef txtUserId As DrateTix.FMerge_TextBox, ByRef txtPassword As DrateTix.FMerge_TextBox, ByRef sADServer As String, ByRef sADDomain As String) As Boolean

        Dim sSQL As String
        Dim sADConCheck As String
        Dim sDomainName As String
        Dim sUserName As String
        Dim sPassword As String
        Dim arrADDomain As String()
        Dim dtADDomain As DataTable
        Dim strConnection As String
        Dim objADConnection As System.DirectoryServices.DirectoryEntry
        Dim objDirADEntry As System.DirectoryServices.DirectoryEntry
        Dim dsCheck As DataSet

        Try
            gf_ValidateActiveDirectory = True

            ' The user must already exist in the application's table; directory credentials alone
            ' are not enough.
            sSQL = "SELECT * FROM M_User WITH (NOLOCK) WHERE UserLogin ='" & txtUserId.Text.Replace("'", "''") & "'"

            dsCheck = clsConnection.gf_ExecuteDataset(sSQL)

            With dsCheck

                If .Tables.Count > 0 Then
                    dtADDomain = .Tables(0)

                    If dtADDomain.Rows.Count = 0 Then

                        Call gf_InvalidLogin()

                        gf_ValidateActiveDirectory = False

                        GoTo gf_ValidateActiveDirectory_ErrHandler
                    End If

                    dtADDomain = Nothing

                Else
                    Call gf_InvalidLogin()

                    gf_ValidateActiveDirectory = False

                    GoTo gf_ValidateActiveDirectory_ErrHandler
                End If
            End With

            sADConCheck = sADServer
            sDomainName = sADDomain
            ' Credentials take the down-level form, for example CORP\jsmith when ADDomain is CORP.
            sUserName = sDomainName & "\" & txtUserId.Text
            sPassword = txtPassword.Text
            ' An empty password is refused here before any directory connection is attempted.
            If sPassword = "" Then
                Call gf_InvalidLogin()
                gf_ValidateActiveDirectory = False
                GoTo gf_ValidateActiveDirectory_ErrHandler
            End If

            'Active Directory Here
            arrADDomain = sDomainName.Split("."c)

            strConnection = String.Empty

            For Each strName As String In arrADDomain

                If arrADDomain(arrADDomain.Length - 1).Equals(strName) Then
                    strConnection = strConnection & "DC=" & strName
                Else
                    strConnection = strConnection & "DC=" & strName & ","
                End If
            Next

            ' ADsPath of the domain 
            objADConnection = New System.DirectoryServices.DirectoryEntry("LDAP://" & sADConCheck & "/CN=Users," & strConnection, sUserName, sPassword)

            '--- Check user can access mapped server or not---------'

            Dim DirEntrypath As String = objADConnection.Path

            ' A second entry on the same path asks for Secure authentication with the same
            ' credentials; this entry is the one searched.
            objDirADEntry = New System.DirectoryServices.DirectoryEntry(DirEntrypath, sUserName, sPassword, System.DirectoryServices.AuthenticationTypes.Secure)

            Try
                ' DirectoryEntry binds only when first used, so FindOne forces the credential
                ' check; any exception here counts as a failed sign-in.
                Using objDirSearch As New System.DirectoryServices.DirectorySearcher(objDirADEntry)
                    objDirSearch.FindOne()
                End Using
            Catch
                Call gf_InvalidLogin()
                gf_ValidateActiveDirectory = False
                GoTo gf_ValidateActiveDirectory_ErrHandler
            End Try

        Catch ex As Exception
            gf_ValidateActiveDirectory = False
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Both entries are disposed whichever way the method ends; ones that were never
            ' created are still Nothing and are skipped.
            If objDirADEntry IsNot Nothing Then objDirADEntry.Dispose()
            If objADConnection IsNot Nothing Then objADConnection.Dispose()
        End Try
gf_ValidateActiveDirectory_ErrHandler:

    End Function

    ''' <summary>
    ''' Shows the InvalidLogin message; the button pressed is not used.
    ''' </summary>
    Private Sub gf_InvalidLogin()

        Dim dr As DialogResult

        dr = gclsError.gf_ErrorHandler("InvalidLogin", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Reads FMerge_Security.lic as XML from the given folder, or from the startup folder when none
    ''' is given. It fills myLicenseStructure and FinVersion. It returns True on success; on any
    ''' exception it shows the error and returns False.
    ''' </summary>
    Public Function gf_LoadSecurity(Optional ByRef strApplicationPath As String = "") As Boolean

        Dim myRow As DataRow
        Dim dtSecurityInformation As Object = New DataTable
        Dim dtVersion As Object = New DataTable
        Dim dsSecurity As New DataSet
        Dim strSecurityPath As String
        Dim fs As FileStream

        Try

            strSecurityPath = Application.StartupPath() & "\FMerge_Security.lic"

            ' The comparison is True for any non-empty path, which then replaces the startup
            ' folder.
            If strApplicationPath > "" Then
                strSecurityPath = strApplicationPath & "\FMerge_Security.lic"
            End If

            fs = New FileStream(strSecurityPath, FileMode.Open)

            Try
                ' DTDs are prohibited and no resolver is set, so the reader fetches no external
                ' entities. A parse error is only displayed, and the method carries on with
                ' whatever tables were loaded.
                dsSecurity.ReadXml(XmlReader.Create(fs, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            fs.Close()
            fs.Dispose()

            ' IndexOf returns -1 when the table is missing, which makes Tables(-1) throw into the
            ' outer Catch.
            dtSecurityInformation = dsSecurity.Tables(dsSecurity.Tables.IndexOf("M_SecurityInformation"))

            ' Rows are counted and read from table index 0 of the data set, not looked up by the
            ' name found above.
            For intCtr As Integer = 0 To dsSecurity.Tables(0).Rows.Count - 1

                myRow = dtSecurityInformation.DataSet.Tables(0).Rows(intCtr)

                With myRow
                    myLicenseStructure.CompanyName = .Item("CompanyName")
                    myLicenseStructure.CompanyRegister = .Item("CompanyRegister")
                    myLicenseStructure.RegisterUser = .Item("RegisterUser")
                    myLicenseStructure.RegisterEmail = .Item("RegisterEmail")
                    myLicenseStructure.RegisterUnique = .Item("RegisterUnique")
                    myLicenseStructure.RegisterKey = .Item("RegisterKey")
                    myLicenseStructure.ProductID = .Item("ProductID")
                    myLicenseStructure.ActivationKey = .Item("ActivationKey")

                    ' The cell is converted to text and then parsed, so "True" or "False" works
                    ' and any other text throws.
                    myLicenseStructure.TrialVersion = CBool(CStr(.Item("TrialVersion")))

                End With

            Next

            ' Each M_Version row overwrites FinVersion, so the last row wins.
            dtVersion = dsSecurity.Tables(dsSecurity.Tables.IndexOf("M_Version"))

            Dim iLoop As Integer

            For iLoop = 0 To dtVersion.Rows.Count - 1

                myRow = dtVersion.DataSet.Tables("M_Version").Rows(iLoop)

                With myRow
                    FinVersion = .Item("Version")
                End With

            Next

            gf_LoadSecurity = True

        Catch myException As Exception
            MsgBox(myException.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Reserves a concurrent seat for this license. The license is loaded and the ProductID is
    ''' published through gActivationKey and the ByRef parameter. Any old row for the key is
    ''' removed, and the key is inserted again if the seat limit allows. It returns False when the
    ''' limit is reached or an error occurs.
    ''' </summary>
    Public Function gf_NetworkCount(ByRef ActivationKey As String) As Boolean

        Dim sCheckInKey As String

        Dim sSQL As String
        Dim ds As DataSet
        Dim dsCheck As DataSet

        Dim dr As DialogResult

        Dim ErrorMsg As String

        Dim intLoop As Integer
        Dim dr_Wk As DataRow

        Dim strSeq As String

        Try
            gf_LoadSecurity()

            ' The ByRef ActivationKey receives the ProductID; the license ActivationKey goes into
            ' the separate 13-digit variables.
            gActivationKey = myLicenseStructure.ProductID
            ActivationKey = gActivationKey
            gActivationKey13Digit = myLicenseStructure.ActivationKey
            ActivationKey13Digit = myLicenseStructure.ActivationKey

            ' A license with a blank ActivationKey bypasses the seat table entirely and succeeds.
            If myLicenseStructure.ActivationKey = "" Then
                gf_NetworkCount = True
                GoTo gf_NetworkCount_ErrHandler
            End If

            sCheckInKey = myLicenseStructure.ProductID

            sCheckInKey = sCheckInKey.Replace("'", "''")

            sSQL = "SELECT * FROM M_SystemNetwork WITH (NOLOCK) WHERE LogInKey='" & sCheckInKey & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Deleting this key first means a repeated sign-in from the same
                            ' license does not count against itself.
                            sSQL = "DELETE FROM M_SystemNetwork WHERE LogInKey='" & sCheckInKey & "'"
                            clsConnection.gf_ExecuteDataset(sSQL)
                        End If
                    End With
                End If
            End With

            ' ISNULL makes COUNT include every row. AllowLogIn defaults to 1 when the setting is
            ' null or M_SystemSetting has no row.
            sSQL = "SELECT COUNT(ISNULL(LogInKey,0)) AS LogIn," & _
                "ISNULL((SELECT Fin_Network FROM M_SystemSetting WITH (NOLOCK)),1) AS AllowLogIn " & _
                "FROM M_SystemNetwork WITH (NOLOCK)"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            If Not ds Is Nothing Then

                With ds
                    If .Tables(0).Rows.Count > 0 Then

                        With .Tables(0)
                            ' The new seat is added to the current count before comparing. For
                            ' example, 2 rows with limit 3 gives 3 > 3, which is False, so the key
                            ' is inserted; 3 rows gives 4 > 3, so it is blocked.
                            If clsExtended.IsDBNumberNull(.Rows(0).Item("LogIn").ToString()) + 1 > clsExtended.IsDBNumberNull(.Rows(0).Item("AllowLogIn").ToString()) Then
                                ' When the limit is 0 or less, neither this branch nor the insert
                                ' runs, and the method still returns True.
                                If clsExtended.IsDBNumberNull(.Rows(0).Item("AllowLogIn").ToString()) > 0 Then

                                    dsCheck = New DataSet

                                    ErrorMsg = ""

                                    ' The LEFT JOIN lists every seat row; a seat without a
                                    ' matching user appears as '-'.
                                    sSQL = "SELECT ISNULL(B.UserLogin,'-') AS UserLogin, " & _
                                        "ISNULL(B.UserName,'-') AS UserName " & _
                                        "FROM M_SystemNetwork A WITH (NOLOCK) " & _
                                        "LEFT JOIN M_User B WITH (NOLOCK) " & _
                                        "ON ISNULL(A.LoginId, 0) = B.LoginId"

                                    dsCheck = clsConnection.gf_ExecuteDataset(sSQL)

                                    With dsCheck
                                        If .Tables.Count > 0 Then
                                            With .Tables(0)
                                                If .Rows.Count > 0 Then
                                                    ' The message lists the seat holders as numbered
                                                    ' lines such as "01: Name", following the
                                                    ' InvalidNetwork resource text.
                                                    ErrorMsg = clsError.resourcesError.GetString("InvalidNetwork") & vbNewLine & "Login User" & vbNewLine

                                                    For intLoop = 0 To .Rows.Count - 1
                                                        dr_Wk = .Rows(intLoop)
                                                        If intLoop = 0 Then
                                                            ErrorMsg = ErrorMsg & "0" & CStr(intLoop + 1) & ": " & dr_Wk.Item("UserName")
                                                        Else

                                                            strSeq = CStr(intLoop + 1)
                                                            ' Numbers are padded to two digits, so 9 becomes 09
                                                            ' and 10 stays 10.
                                                            If strSeq.Length = 1 Then strSeq = "0" & strSeq

                                                            ErrorMsg = ErrorMsg & vbNewLine & strSeq & ": " & dr_Wk.Item("UserName")

                                                        End If
                                                    Next
                                                End If
                                            End With
                                        End If
                                    End With

                                    dr = gclsError.gf_ErrorHandler(ErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                                    gf_NetworkCount = False
                                    GoTo gf_NetworkCount_ErrHandler
                                End If
                            Else
                                sSQL = "INSERT INTO M_SystemNetwork (LogInKey) " & _
                                    "VALUES ('" & sCheckInKey & "')"

                                clsConnection.gf_ExecuteDataset(sSQL)
                            End If
                        End With
                    End If

                End With
            Else

                ' When the query returns no data set at all, the key is inserted without checking
                ' the limit.
                sSQL = "INSERT INTO M_SystemNetwork (LogInKey) " & _
                    "VALUES ('" & sCheckInKey & "')"

                clsConnection.gf_ExecuteDataset(sSQL)
            End If
            gf_NetworkCount = True
        Catch myException As Exception
            MsgBox(myException.ToString)
            ' Leaving here skips the True assignment, so an exception returns False after the
            ' message.
            Exit Function
        End Try
gf_NetworkCount_ErrHandler:
    End Function

    ''' <summary>
    ''' When IsNetwork is False, blocks the user if the license version in FinVersion is older than
    ''' M_SystemSetting.Fin_Version. It relies on gf_LoadSecurity having set FinVersion. Exceptions
    ''' return False without a message.
    ''' </summary>
    Public Function gf_NetworkVersion() As Boolean

        Dim ds As DataSet
        Dim sSQL As String
        Dim dr As DialogResult

        Try
            If Not myServerStandAlone.IsNetwork Then
                sSQL = "SELECT Fin_Version FROM M_SystemSetting WITH (NOLOCK)"

                ds = clsConnection.gf_ExecuteDataset(sSQL)

                If Not ds Is Nothing Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' The comparison is numeric per segment: license "2.3" against database
                        ' "2.10" compares 3 with 10, which is negative, so InvalidVersion is
                        ' shown.
                        If CompareVersion(FinVersion, clsExtended.IsDBStrNull(ds.Tables(0).Rows(0).Item("Fin_Version"))) < 0 Then
                            dr = gclsError.gf_ErrorHandler("InvalidVersion", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            gf_NetworkVersion = False
                            GoTo gf_NetworkVersion_ErrorHandler
                        End If
                    End If
                Else
                    gf_NetworkVersion = True
                    GoTo gf_NetworkVersion_ErrorHandler
                End If

            End If

            gf_NetworkVersion = True

        Catch ex As Exception
            gf_NetworkVersion = False
        End Try

gf_NetworkVersion_ErrorHandler:
    End Function

    ''' <summary>
    ''' Compares dotted versions segment by segment and returns 0 for equal, or a negative or
    ''' positive value for older or newer. Missing segments count as "0", so "1.2" equals "1.2.0".
    ''' Nothing is treated as an empty string.
    ''' </summary>
    Public Shared Function CompareVersion(ByVal sLeft As String, ByVal sRight As String) As Integer
        Dim arrLeft As String() = If(sLeft, "").Split("."c)
        Dim arrRight As String() = If(sRight, "").Split("."c)
        Dim iLeft, iRight As Long
        For i As Integer = 0 To Math.Max(arrLeft.Length, arrRight.Length) - 1
            ' Padding the shorter list with "0" lets versions of different lengths compare as
            ' equal when the extra segments are zero.
            Dim sL As String = If(i < arrLeft.Length, arrLeft(i), "0")
            Dim sR As String = If(i < arrRight.Length, arrRight(i), "0")
            ' When both segments are numeric they compare by value, so 10 is greater than 9;
            ' otherwise differing text falls back to ordinal string order.
            If Long.TryParse(sL, iLeft) AndAlso Long.TryParse(sR, iRight) Then
                If iLeft <> iRight Then Return iLeft.CompareTo(iRight)
            ElseIf sL <> sR Then
                Return String.CompareOrdinal(sL, sR)
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Reloads the license and deletes this ProductID's seat row from M_SystemNetwork, freeing the
    ''' seat that gf_NetworkCount reserved. Any exception is ignored.
    ''' </summary>
    Public Function gf_LogoutExitDeleteKey() As Boolean

        Dim sSQL As String
        Dim ds As DataSet

        Dim sCheckInKey As String

        Try
            gf_LoadSecurity()

            ' With no ProductID there is no key to look up, so nothing is deleted.
            If myLicenseStructure.ProductID <> "" Then

                sCheckInKey = myLicenseStructure.ProductID

                sCheckInKey = sCheckInKey.Replace("'", "''")

                sSQL = "SELECT * FROM M_SystemNetwork WITH (NOLOCK) WHERE LogInKey='" & sCheckInKey & "'"


                ds = clsConnection.gf_ExecuteDataset(sSQL)

                With ds
                    If .Tables.Count > 0 Then

                        With .Tables(0)
                            If .Rows.Count > 0 Then

                                sSQL = "DELETE FROM M_SystemNetwork WHERE LogInKey='" & sCheckInKey & "'"
                                clsConnection.gf_ExecuteDataset(sSQL)
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception

        End Try


    End Function


    ''' <summary>
    ''' Rewrites the license file after setting EntityAllow to pclsSecurity.EntityAllow on every
    ''' security row whose ProductID equals gActivationKey. Errors are shown in a message box, and
    ''' in that case the file is not written.
    ''' </summary>
    Private Sub gs_LoadAndSaveSecurity(Optional ByRef strApplicationPath As String = "")

        Dim arrRowSecurityInfo As DataRow()
        Dim dtSecurityInformation As New DataTable

        Dim strSecurityPath As String
        Dim fs As FileStream
        Dim dsSecurity As New DataSet

        Dim strSecurityInformation As String 'Linked to the SecurityInformation table

        Try

            strSecurityPath = Application.StartupPath() & "\FMerge_Security.lic"

            If strApplicationPath > "" Then
                strSecurityPath = strApplicationPath & "\FMerge_Security.lic"
            End If

            fs = New FileStream(strSecurityPath, FileMode.Open)

            Try
                dsSecurity.ReadXml(XmlReader.Create(fs, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            fs.Close()
            fs.Dispose()

            dtSecurityInformation = dsSecurity.Tables(dsSecurity.Tables.IndexOf("M_SecurityInformation"))

            strSecurityInformation = gActivationKey
            strSecurityInformation = strSecurityInformation.Replace("'", "''")
            ' Quotes are doubled because DataTable.Select filter strings escape single quotes that
            ' way.
            arrRowSecurityInfo = dtSecurityInformation.Select("ProductID = '" & strSecurityInformation & "'")

            If arrRowSecurityInfo.Length > 0 Then

                For intCtr As Integer = 0 To arrRowSecurityInfo.Length - 1
                    ' This throws if the license table has no EntityAllow column; the outer Catch
                    ' then reports it and the write below is skipped.
                    arrRowSecurityInfo(intCtr).Item("EntityAllow") = pclsSecurity.EntityAllow
                Next

            End If

            ' The file is rewritten even when no row matched. WriteSchema embeds the schema, so
            ' the next ReadXml restores the column definitions.
            dsSecurity.WriteXml(strSecurityPath, XmlWriteMode.WriteSchema)

        Catch myException As Exception
            MsgBox(myException.ToString)
        End Try

    End Sub


End Class
