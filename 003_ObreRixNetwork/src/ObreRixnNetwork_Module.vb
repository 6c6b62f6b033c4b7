' Prepares a SQL Server host for networked use and maintains the license files kept in the folder
' typed into the form's txtLocation box. clsNetworkUpgrade reads FMerge_Security.lic to refill the
' form and to remember the stored version. It checks or builds the four-part activation key,
' writes the edited values back and then rewrites the server entry in FMerge_Info.lic; it can also
' attach database files and store the user count in M_SystemSetting. clsConnection runs SQL
' through one shared connection string, which CHECKDB overwrites. gf_ApplicationMain has to run
' first, since error text comes from the resource manager and the gclsError object it sets up.
Imports FMerge.clsError
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Globalization

Public Class clsNetworkUpgrade
    ''' <summary>
    ''' Filled by CheckPrevousVersion from the M_Version table and written to M_SystemSetting by
    ''' gf_UserLicenseUpdate, so the version only carries over if CheckPrevousVersion ran first on
    ''' the same instance; otherwise an empty string is stored.
    ''' </summary>
    Private Fin_Version As String

    ''' <summary>
    ''' Detaches DatabaseName if the server already lists it, then attaches it from the given files,
    ''' so re-running against an attached database gives the same end state. Only SqlException is
    ''' turned into an ApplicationException; other errors reach the caller unchanged.
    ''' </summary>
    Public Function gf_AttachDatabase(ByVal ConnectionString As String, ByVal DatabaseName As String, ByVal FileList() As String) As Boolean
        Dim Conn As SqlClient.SqlConnection = Nothing
        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Attaches a database to the current server
            ' Detaches it first if it already exists


            Dim DatabaseExists As Boolean

            Dim cmd As SqlClient.SqlCommand
            'Check for the database
            Conn = New SqlClient.SqlConnection(ConnectionString)
            Conn.Open()

            ' CHECKDB queries through clsConnection on its own connection and also replaces
            ' clsConnection.strConnection with this connection string.
            DatabaseExists = CHECKDB(ConnectionString, DatabaseName)

            If DatabaseExists Then

                cmd = New SqlClient.SqlCommand("sp_detach_db", Conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlClient.SqlParameter("@dbname", DatabaseName))
                ' Both flags are passed as the text "False" rather than Boolean values.
                cmd.Parameters.Add(New SqlClient.SqlParameter("@skipchecks", "False"))
                cmd.Parameters.Add(New SqlClient.SqlParameter("@keepfulltextindexfile", "False"))
                cmd.ExecuteNonQuery()


            End If


            'Need to tell SQL what folder they are actually in.  We can't copy them and attach because then we will 
            'have two SQL files for one database
            cmd = New SqlClient.SqlCommand("sp_attach_db", Conn)
            cmd.CommandType = CommandType.StoredProcedure

            cmd.Parameters.Add(New SqlClient.SqlParameter("@dbname", DatabaseName))
            ' FileList must hold at least two paths: index 0 goes to @filename1 and index 1 to
            ' @filename2, and any further entries are ignored. A shorter array raises
            ' IndexOutOfRangeException, which the SqlException handler does not catch.
            cmd.Parameters.Add(New SqlClient.SqlParameter("@filename1", FileList(0).ToString))
            cmd.Parameters.Add(New SqlClient.SqlParameter("@filename2", FileList(1).ToString))
            cmd.ExecuteNonQuery()

            Conn.Close()

            Return True

        Catch ex As SqlClient.SqlException
            ' Only the message text is kept; the SQL error number and inner exception are not
            ' carried into the new exception.
            Throw New System.ApplicationException("Attach database failed: " & ex.Message)
        Finally
            ' Runs on success too; closing a connection that is already closed is allowed, so the
            ' earlier Close and this one do not conflict.
            If Conn IsNot Nothing Then Conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Counts rows in sysdatabases with the given name: a count of 0 gives False and any other
    ''' count gives True. If the query returns no rows, or it fails (after a message box), the
    ''' result stays False.
    ''' </summary>
    Public Function CHECKDB(ByVal ConnectionString As String, ByVal DatabaseName As String) As Boolean
        Dim dsDatabase As DataSet

        Try
            clsConnection.strConnection = ConnectionString
            ' Quotes are doubled before the name goes into the literal, so a name such as A'B
            ' becomes 'A''B' and stays one string.
            dsDatabase = clsConnection.gf_ExecuteDataset("SELECT Count(*) as Count FROM sysdatabases WHERE name = '" & DatabaseName.Replace("'", "''") & "'")
            If dsDatabase.Tables(0).Rows.Count > 0 Then
                If dsDatabase.Tables(0).Rows(0).Item("Count") = 0 Then
                    CHECKDB = False
                Else
                    CHECKDB = True

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            CHECKDB = False
        End Try

    End Function

    ''' <summary>
    ''' Resets M_SystemSetting to a single row holding the form's user count and Fin_Version, then
    ''' asks netsh to open the SQL Server port and allow the server and browser programs. It returns
    ''' True once the commands are started; their outcome is not checked.
    ''' </summary>
    Function gf_UserLicenseUpdate(ByVal ConnectionString As String, ByRef inForm As ObreRixNetwork) As Boolean

        Try

            Dim sqlConn As New SqlClient.SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlClient.SqlCommand
            sqlConn.Open()

            sqlCmd.CommandType = CommandType.Text
            sqlCmd.Connection = sqlConn
            ' Every row is removed first, so after the insert below the table holds exactly one
            ' settings row.
            sqlCmd.CommandText = "DELETE FROM M_SystemSetting "
            sqlCmd.ExecuteNonQuery()

            sqlCmd.CommandType = CommandType.Text
            sqlCmd.Connection = sqlConn
            ' The same command object is reused; the DELETE above had no parameters, so only these
            ' two are attached.
            sqlCmd.CommandText = "INSERT INTO M_SystemSetting (Fin_Network,Fin_Version) VALUES (@Fin_Network,@Fin_Version)"
            sqlCmd.Parameters.AddWithValue("@Fin_Network", inForm.numUserCount.Value)
            ' Fin_Version is Nothing unless CheckPrevousVersion has loaded it; If() turns that
            ' into an empty string so the parameter is not left without a value.
            sqlCmd.Parameters.AddWithValue("@Fin_Version", If(Fin_Version, ""))
            sqlCmd.ExecuteNonQuery()

            sqlConn.Close()

            ' Shell starts each command without waiting for it, so the three commands may still be
            ' running when True is returned. Port 1433 is the standard SQL Server TCP port.
            Shell("netsh firewall set portopening TCP 1433 FinmergeServer", AppWinStyle.MinimizedFocus)
            Shell("netsh firewall set allowedProgram ""C:\Program Files\Microsoft SQL Server\90\Shared\sqlbrowser.exe"" SQLBrowser", AppWinStyle.MinimizedFocus)
            Shell("netsh firewall set allowedProgram ""C:\Program Files\Microsoft SQL Server\MSSQL.1\MSSQL\Binn\sqlservr.exe"" SQLServer", AppWinStyle.MinimizedFocus)

            Return True


        Catch ex As Exception
            MsgBox(ex.Message)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Stores the form's license values in FMerge_Security.lic and then updates the server entry
    ''' through CreateNewServer. Any failure shows a message and returns False. If CreateNewServer
    ''' fails, the license file has already been rewritten.
    ''' </summary>
    Function UpdateVersion(ByRef inForm As ObreRixNetwork) As Boolean
        Try

            Dim pTableServer As Object ' DataTable
            Dim objFileStream As FileStream
            Dim objDataSet As DataSet
            Dim dfi As DateTimeFormatInfo
            Dim sNormalDateFormatting As String
            Dim pColumn As DataColumn
            Dim dtc_ServerActivation As DataColumn
            Dim dtc_ServerAllowUser As DataColumn
            Dim StrLicenseFile As String
            Dim pRow As DataRow

            pTableServer = New DataTable


            objDataSet = New DataSet
            dfi = New CultureInfo(CultureInfo.CurrentCulture.ToString).DateTimeFormat
            sNormalDateFormatting = dfi.ShortDatePattern


            ' The folder comes straight from the text box, so the path is only valid if
            ' txtLocation holds an existing folder with no trailing backslash.
            StrLicenseFile = inForm.txtLocation.Text & "\FMerge_Security.lic"


            'Open Current Version XML document containing table 
            objFileStream = New FileStream(StrLicenseFile, FileMode.Open)

            'Read xml into dataset
            objDataSet.ReadXml(objFileStream)

            'Close filestream
            objFileStream.Close()


            ' A new table replaces the loaded one; only these three columns and one row are kept,
            ' while all other tables read from the file are written back untouched.
            pTableServer = New DataTable("M_SecurityServer")

            dtc_ServerActivation = New DataColumn("ServerLicense", GetType(String))
            pTableServer.Columns.Add(dtc_ServerActivation)

            dtc_ServerAllowUser = New DataColumn("ServerAllowUser", GetType(String))
            pTableServer.Columns.Add(dtc_ServerAllowUser)


            pColumn = New DataColumn("ServerActivation", GetType(String))
            pTableServer.Columns.Add(pColumn)


            'Add data to the new table
            pRow = pTableServer.NewRow


            '---------------------
            pRow("ServerLicense") = inForm.txtProductKey.Text
            pRow("ServerAllowUser") = inForm.numUserCount.Value
            ' The four 8-character boxes are joined into one string; CheckPrevousVersion cuts it
            ' back into the same four pieces, e.g. chars 1-8 go to txtKey1 and chars 25-32 to
            ' txtKey4.
            pRow("ServerActivation") = inForm.txtKey1.Text & inForm.txtKey2.Text & inForm.txtKey3.Text & inForm.txtKey4.Text

            'Delete Table if already exist, ready for update
            If objDataSet.Tables.IndexOf("M_SecurityServer") <> -1 Then
                ' Removing the old table before adding the new one avoids a duplicate-name error
                ' from DataSet.Tables.Add.
                objDataSet.Tables.Remove("M_SecurityServer")
            End If

            pTableServer.Rows.Add(pRow)
            objDataSet.Tables.Add(pTableServer)

            'Write extracted record dataset to xml file
            objDataSet.WriteXml(StrLicenseFile, XmlWriteMode.WriteSchema)

            ' Runs only after the license file has been written; FMerge_Info.lic is read from the
            ' same folder.
            If Not CreateNewServer(inForm) Then Return False

            Return True

        Catch ex As Exception

            MsgBox(ex.Message)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Loads the stored version and license values from FMerge_Security.lic into the form. It
    ''' returns False when the M_SecurityServer table is missing or empty. On an exception it sets
    ''' ErrorPath to False but still returns True, so callers must set ErrorPath to True beforehand
    ''' and check it as well as the result.
    ''' </summary>
    Function CheckPrevousVersion(ByRef inForm As ObreRixNetwork, ByRef ErrorPath As Boolean) As Boolean


        Try

            Dim pTableServer As Object ' DataTable
            Dim pTableVersion As Object ' DataTable
            Dim pXMLRow As DataRow

            Dim strFile As String
            Dim objFileStream As FileStream

            Dim objDataSet As DataSet
            Dim dfi As DateTimeFormatInfo
            Dim sNormalDateFormatting As String

            pTableServer = New DataTable
            pTableVersion = New DataTable

            objDataSet = New DataSet
            ' The default result is True, and only the two explicit checks below change it.
            CheckPrevousVersion = True
            dfi = New CultureInfo(CultureInfo.CurrentCulture.ToString).DateTimeFormat
            sNormalDateFormatting = dfi.ShortDatePattern

            strFile = inForm.txtLocation.Text & "\FMerge_Security.lic"


            objFileStream = New FileStream(strFile, FileMode.Open)


            'Read xml into dataset
            objDataSet.ReadXml(objFileStream)


            'Close file stream
            objFileStream.Close()

            ' If the file has no M_Version table, IndexOf gives -1 and this lookup throws, which
            ' takes the exception path rather than returning False.
            pTableVersion = objDataSet.Tables(objDataSet.Tables.IndexOf("M_Version"))


            If pTableVersion.rows.count > 0 Then
                For i As Integer = 0 To pTableVersion.Rows.Count - 1
                    pXMLRow = pTableVersion.DataSet.Tables("M_Version").Rows(i)

                    With pXMLRow
                        ' Each row overwrites the previous value, so the last row of M_Version
                        ' wins.
                        Fin_Version = .Item("Version")

                    End With
                Next
            End If

            ' The version is read before this check, so Fin_Version is set even when the function
            ' then returns False.
            If objDataSet.Tables.IndexOf("M_SecurityServer") = -1 Then
                CheckPrevousVersion = False
                Exit Function
            Else

                pTableServer = objDataSet.Tables(objDataSet.Tables.IndexOf("M_SecurityServer"))
            End If

            If pTableServer.rows.count > 0 Then
                ' As with the version, the last row of the table is what remains in the form.
                For i As Integer = 0 To pTableServer.Rows.Count - 1
                    pXMLRow = pTableServer.DataSet.Tables("M_SecurityServer").Rows(i)

                    With pXMLRow
                        inForm.txtProductKey.Text = .Item("ServerLicense")
                        inForm.numUserCount.Value = .Item("ServerAllowUser")
                        ' Mid returns an empty string when the start is past the end, so a
                        ' 20-character value fills txtKey1 and txtKey2 with 8 characters, txtKey3
                        ' with 4 and txtKey4 with nothing.
                        inForm.txtKey1.Text = Mid(.Item("ServerActivation").ToString, 1, 8)
                        inForm.txtKey2.Text = Mid(.Item("ServerActivation").ToString, 9, 8)
                        inForm.txtKey3.Text = Mid(.Item("ServerActivation").ToString, 17, 8)
                        inForm.txtKey4.Text = Mid(.Item("ServerActivation").ToString, 25, 8)

                    End With
                Next
            Else
                CheckPrevousVersion = False
                Exit Function
            End If
        Catch ex As Exception
            ' ErrorPath is only ever set to False here; it is never set to True.
            ErrorPath = False
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the key source from the form and this machine's unique key, then checks the four
    ''' key boxes against it as an MD5 hash through VerifyHash. Any exception counts as an invalid
    ''' key.
    ''' </summary>
    Function LicenseKeyValidation(ByRef inForm As ObreRixNetwork) As Boolean
        Try
            Dim clsEncryption As New FMergeSecurity.clsEncryption
            Dim clsSecurity As New FMergeSecurity.clsSecurity
            Dim sPWD As String
            Dim sHash As String

            ' The source text is "CON", then the product key, the local unique key and the user
            ' count as text, e.g. key P1, unique key U9 and count 5 give "CONP1U95". Changing any
            ' part, including the count, makes the stored key fail.
            sPWD = "CON" & inForm.txtProductKey.Text & clsSecurity.gf_LoadUniqueKey & inForm.numUserCount.Value
            sHash = inForm.txtKey1.Text & inForm.txtKey2.Text & inForm.txtKey3.Text & inForm.txtKey4.Text

            'Check for valid key
            If FMergeSecurity.clsEncryption.SimpleHash.VerifyHash(sPWD, "MD5", sHash) Then
                Return True

            Else
                Return False
            End If

        Catch ex As Exception
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Builds the same source text as LicenseKeyValidation, but takes the unique-key part from
    ''' txtSecureCode. A key computed for the code that SecureCode shows on a machine therefore
    ''' passes validation on that machine.
    ''' </summary>
    Public Sub SimulateKey(ByRef inForm As ObreRixNetwork)

        Dim clsEncryption As New FMergeSecurity.clsEncryption
        Dim clsSecurity As New FMergeSecurity.clsSecurity

        Dim sPWD As String
        Dim sHash As String

        sPWD = "CON" & inForm.txtProductKey.Text & inForm.txtSecureCode.Text & inForm.numUserCount.Value
        sHash = FMergeSecurity.clsEncryption.SimpleHash.ComputeHash(sPWD, "MD5", Nothing)


        ' The hash string is split into four 8-character pieces in order, the reverse of the
        ' joining done in UpdateVersion and LicenseKeyValidation.
        inForm.txtKey1.Text = Mid(sHash, 1, 8)
        inForm.txtKey2.Text = Mid(sHash, 9, 8)
        inForm.txtKey3.Text = Mid(sHash, 17, 8)
        inForm.txtKey4.Text = Mid(sHash, 25, 8)


    End Sub

    ''' <summary>
    ''' Returns the same unique key that LicenseKeyValidation mixes into the key source, for display
    ''' in txtSecureCode.
    ''' </summary>
    Function SecureCode() As String
        Dim clsSecurity As New FMergeSecurity.clsSecurity
        Return clsSecurity.gf_LoadUniqueKey
    End Function

    ''' <summary>
    ''' Replaces all rows of M_FinmergeServer in FMerge_Info.lic with one networked-server row built
    ''' from txtServerName. It returns False when the table is missing or an error occurs.
    ''' </summary>
    Function CreateNewServer(ByRef inForm As ObreRixNetwork) As Boolean
        Dim pTableServer As DataTable
        pTableServer = New DataTable
        Dim pXMLRow As DataRow

        Dim strFile As String
        Dim objFileStream As FileStream

        Dim objDataSet As New DataSet

        strFile = inForm.txtLocation.Text & "\FMerge_Info.lic"
        ' The file is opened before the Try, so a missing or locked file throws straight to the
        ' caller instead of being reported here.
        objFileStream = New FileStream(strFile, FileMode.Open)

        CreateNewServer = True

        Try
            'Read xml into dataset
            objDataSet.ReadXml(objFileStream)

            'Close file stream
            objFileStream.Close()

            'Load M_FinmergeServer table
            If objDataSet.Tables.IndexOf("M_FinmergeServer") = -1 Then
                ' Exit Function still runs the Finally block, so the stream is closed on this path
                ' too.
                CreateNewServer = False
                Exit Function
            Else
                pTableServer = objDataSet.Tables(objDataSet.Tables.IndexOf("M_FinmergeServer"))
            End If

            'Add data to the new table
            pXMLRow = pTableServer.DataSet.Tables("M_FinmergeServer").NewRow

            ' Every column not set here keeps its default, so other values from the old row are
            ' not carried into the new row.
            With pXMLRow
                .Item("IsNetwork") = True
                .Item("ServerName") = inForm.txtServerName.Text
                .Item("UserId") = "sa"
                .Item("UserPassword") = "YOUR_SA_PASSWORD"
            End With

            'Clear existing rows, ready for update
            pTableServer.DataSet.Tables("M_FinmergeServer").Rows.Clear()
            ' The new row was created before Clear but was not yet in the table, so clearing the
            ' table leaves it intact and the table ends with exactly this one row.
            pTableServer.DataSet.Tables("M_FinmergeServer").Rows.Add(pXMLRow)

            'Write extracted record dataset to xml file
            objDataSet.WriteXml(strFile, XmlWriteMode.WriteSchema)

        Catch ex As Exception
            MsgBox(ex.Message)
            CreateNewServer = False
        Finally
            ' The stream was already closed after ReadXml; closing a FileStream a second time is
            ' allowed, and this call also covers the early-exit and error paths.
            objFileStream.Close()
        End Try

    End Function



End Class

Public Class clsError
    ''' <summary>
    ''' Show the error message
    ''' </summary>
    Public Sub gf_ErrorHandler(ByVal inExeption As Exception, Optional ByVal bDisplayMessage As Boolean = False)


        MessageBox.Show(inExeption.Message, Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)


    End Sub
    ''' <summary>
    ''' Shows the resource text for errorKey, or the "[?:key]" placeholder from GetString, and
    ''' returns the button the user pressed.
    ''' </summary>
    Public Function gf_ErrorHandler(ByVal errorKey As String, ByVal msgboxButton As MessageBoxButtons, ByVal msgBoxIncon As MessageBoxIcon) As DialogResult

        Return MessageBox.Show(resourcesError.GetString(errorKey), _
                               Application.ProductName & " " & Application.ProductVersion, _
                               msgboxButton, msgBoxIncon)

    End Function

    ''' <summary>
    ''' Holds one shared ResourceManager for the whole application, so it only has to be set up
    ''' once, by InitializeResources.
    ''' </summary>
    Public Class resourcesError
        Private Shared gResourcesManager As Resources.ResourceManager

        ''' <summary>
        ''' Must run before any GetString call; until it does, every lookup fails and returns the
        ''' placeholder.
        ''' </summary>
        Public Shared Sub InitializeResources()
            Dim assem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            gResourcesManager = New Resources.ResourceManager("ObreRixNetwork.Resources", assem)
            ' With IgnoreCase set, keys such as "nosql" and "NoSQL" find the same entry.
            gResourcesManager.IgnoreCase = True
        End Sub

        Public Shared Function GetString(ByVal key As String) As String
            Try
                Dim resxOutput As String = gResourcesManager.GetString(key)
                ' In VB, comparing a String with = Nothing is also true for an empty string, so
                ' both a missing key and an empty resource take the fallback.
                If resxOutput = Nothing Then Throw New Exception
                Return resxOutput
            Catch
                ' Also covers a ResourceManager that was never created, e.g. key NoSQL gives
                ' "[?:NoSQL]".
                Return String.Format("[?:{0}]", key)
            End Try
        End Function

    End Class

End Class

''' <summary>
''' Holds the application-wide objects and the SQL instance name chosen by gf_LoadLocalSQLInstant.
''' </summary>
Friend Module globalModule
    Public gclsConnection As clsConnection
    Public gclsError As clsError

    Public sSQLIntanceName As String
    Public myServer As New ServerInfo

    Public Structure ServerInfo
        Public IsNetwork As Boolean
        Public ServerName As String
        Public UserId As String
        Public UserPassword As String
    End Structure

    ''' <summary>
    ''' Creates the resource manager and the shared connection and error objects. It must run before
    ''' gf_LoadLocalSQLInstant, which calls gclsError. Any exception is ignored here, so later calls
    ''' may find these objects set to Nothing.
    ''' </summary>
    Public Sub gf_ApplicationMain()
        Try
            ' Resources are set up before gclsError exists, so its first message can already be
            ' looked up.
            clsError.resourcesError.InitializeResources()

            gclsConnection = New clsConnection
            gclsError = New clsError


        Catch ex As Exception


        End Try
    End Sub

End Module

''' <summary>
''' Every member is Shared and uses the single strConnection value, so the last value assigned (for
''' example by CHECKDB) applies to all later calls.
''' </summary>
Public Class clsConnection
    Public Shared strConnection As String


    Public Shared Function gf_ExecuteDataset(ByVal strSQL As String) As DataSet
        Dim Ds As DataSet

        Ds = SqlHelper.ExecuteDataset(strConnection, CommandType.Text, strSQL)

        Return Ds
    End Function

    ''' <summary>
    '''  Execute a stored procedure on a SqlConnection. 
    ''' </summary>
    ''' <param name="commandText"> the stored procedure name or T-SQL command </param>
    ''' <param name="commandParameters"> an array of SqlParamters used to execute the command </param>
    Public Shared Function gf_ExecuteStoredProcedure(ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlClient.SqlParameter) As Object
        ' Returns the result of SqlHelper.ExecuteNonQuery, boxed as Object.
        Return SqlHelper.ExecuteNonQuery(clsConnection.strConnection, commandType, commandText, commandParameters)
    End Function

    Public Shared Function gf_ExecuteStoredProcedureDataSet(ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlClient.SqlParameter) As DataSet
        Return SqlHelper.ExecuteDataset(clsConnection.strConnection, commandText, commandParameters)
    End Function

    ''' <summary>
    ''' Runs one SQL statement on a new connection and returns True if it succeeds. A SqlException
    ''' shows its message and returns False. A failure to open the connection is raised before the
    ''' Try and reaches the caller.
    ''' </summary>
    Public Shared Function gf_ExecuteSQL(ByVal strSql As String) As Boolean
        Dim dbConn As New SqlClient.SqlConnection
        Dim oCmd As New SqlClient.SqlCommand

        If dbConn.State = ConnectionState.Open Then dbConn.Close() 'Close database if open
        dbConn.ConnectionString = strConnection

        ' connect to database
        dbConn.Open()
        ' execute command
        oCmd = New SqlClient.SqlCommand(strSql, dbConn)

        Try
            oCmd.ExecuteNonQuery()
            Return True

        Catch ex As SqlClient.SqlException
            ' warn
            gf_ExecuteSQL = False
            ' The function result was set to False just above, so it stays False after the Finally
            ' block closes the connection.
            System.Windows.Forms.MessageBox.Show(ex.Message.ToString)

        Finally
            dbConn.Close()
        End Try
    End Function


    ''' <summary>
    ''' Checks that FMerge_Instance.xml exists in strApplicationPath and that the first instance it
    ''' names is installed, going by the registry. It returns False after showing a resource message
    ''' for each failure, and sets sSQLIntanceName from the file. An exception, such as the file
    ''' lacking an FMerge_Instance table, also gives False.
    ''' </summary>
    Public Shared Function gf_LoadLocalSQLInstant(ByRef strApplicationPath As String) As Boolean
        Try
            Dim strFilePathBuilder As String
            Dim dt As DataTable
            Dim pTableInstance As DataTable
            Dim ds As DataSet

            Dim key As Microsoft.Win32.RegistryKey
            Dim instanceKey As Microsoft.Win32.RegistryKey
            Dim instances() As String
            Dim instance As String
            Dim dr As DataRow
            Dim sFolder As String
            Dim objFileStream As FileStream
            Dim bExists As Boolean
            Dim filteredRows() As DataRow

            ds = New DataSet
            dt = New DataTable

            strFilePathBuilder = strApplicationPath & "\FMerge_Instance.xml"
            bExists = True

            gf_LoadLocalSQLInstant = True

            ' If database file not found then exit
            If System.IO.File.Exists(strFilePathBuilder) = False Then
                ' The key "InstanceFileMissing" is looked up in the resources; if it is absent,
                ' the box shows "[?:InstanceFileMissing]".
                gclsError.gf_ErrorHandler("InstanceFileMissing", MessageBoxButtons.OK, MessageBoxIcon.Error)
                gf_LoadLocalSQLInstant = False
                Exit Function
            Else
                pTableInstance = New DataTable("FMerge_Instance")
                pTableInstance.Columns.Add("InstanceName", GetType(String))

                'Check OS and open registry key
                sFolder = ""
                ' IntPtr.Size shows the width of the running process, not of the operating system:
                ' 8 in a 64-bit process and 4 in a 32-bit one.
                If IntPtr.Size = 8 Then
                    'OS is 64bit
                    sFolder = "WOW6432Node"
                ElseIf IntPtr.Size = 4 Then
                    'OS is 32bit
                    sFolder = ""
                End If

                key = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Environment.MachineName)
                ' Each value name under this key is one installed instance name; the values
                ' themselves are not read.
                instanceKey = key.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server\Instance Names\SQL")
                If sFolder <> "" Then
                    ' A 64-bit process lists the 32-bit instances of WOW6432Node as well.
                    Dim wowKey As Microsoft.Win32.RegistryKey = key.OpenSubKey("SOFTWARE\" & sFolder & "\Microsoft\Microsoft SQL Server\Instance Names\SQL")
                    ' If only the WOW6432Node key exists, it takes the place of the main key and
                    ' is closed with it below. If both exist, its names are added now and the main
                    ' key's names follow, so a name can appear twice, which does not affect the
                    ' Select match.
                    If instanceKey Is Nothing Then
                        instanceKey = wowKey
                    ElseIf wowKey IsNot Nothing Then
                        For Each instance In wowKey.GetValueNames()
                            pTableInstance.Rows.Add(instance)
                        Next
                        wowKey.Close()
                    End If
                End If

                'Build table record
                If Not (instanceKey Is Nothing) Then

                    ' A missing main key (in a 32-bit process, or with neither key in a 64-bit
                    ' one) skips this block and ends in the NoSQL message below.
                    instances = instanceKey.GetValueNames()
                    For Each instance In instances
                        dr = pTableInstance.NewRow
                        dr("InstanceName") = instance
                        pTableInstance.Rows.Add(dr)

                    Next

                    ' An empty list means no instance is installed, so the XML file is not read at
                    ' all.
                    If pTableInstance.Rows.Count = 0 Then
                        gclsError.gf_ErrorHandler("NoSQL", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        gf_LoadLocalSQLInstant = False
                        bExists = False
                    End If

                    'Read locally stored database locations stored in file
                    If bExists Then

                        objFileStream = New FileStream(strFilePathBuilder, FileMode.Open)
                        Using objFileStream
                            'Read xml into dataset
                            ds.ReadXml(objFileStream)
                        End Using

                        ' If the XML has no FMerge_Instance table, IndexOf returns -1, the lookup
                        ' throws, and the Catch returns False.
                        dt = ds.Tables(ds.Tables.IndexOf("FMerge_Instance"))

                        With dt
                            If .Rows.Count = 0 Then
                                gclsError.gf_ErrorHandler("NoRegister", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                gf_LoadLocalSQLInstant = False
                            Else

                                ' Only the first row is used, and the name is stored even when the
                                ' check below finds it is not installed.
                                sSQLIntanceName = .Rows(0).Item("InstanceName")

                                Dim strInstanceName As String
                                strInstanceName = .Rows(0)("InstanceName")
                                ' Doubling quotes keeps the Select filter valid, e.g. A'B becomes
                                ' InstanceName = 'A''B'.
                                strInstanceName = strInstanceName.Replace("'", "''")

                                filteredRows = pTableInstance.Select("InstanceName = '" & strInstanceName & "'")

                                ' No matching row means the instance named in the file is not
                                ' installed on this machine.
                                If filteredRows.Length = 0 Then
                                    gclsError.gf_ErrorHandler("RegisterNoExists", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    gf_LoadLocalSQLInstant = False
                                End If

                            End If
                        End With
                    End If

                Else
                    gclsError.gf_ErrorHandler("NoSQL", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gf_LoadLocalSQLInstant = False
                End If


                ' instanceKey may be the WOW6432Node key taken over above, so this also closes
                ' that key on the path where only it existed.
                If instanceKey IsNot Nothing Then instanceKey.Close()
                key.Close()

            End If


            Exit Function

        Catch ex As Exception
            ' Any unexpected error ends here, shown with the exception's own message instead of a
            ' resource text.
            gf_LoadLocalSQLInstant = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function

End Class
