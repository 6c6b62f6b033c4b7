' Keeps one process-wide SQL Server connection string and at most one shared transaction, and runs
' queries and commands either inside that transaction or on a fresh connection opened from the
' string. The gf_Load* functions fill strConnection from the server row of an XML licence file,
' and in local mode also from the instance name checked against the SQL Server instances listed in
' the registry. strConnection stays Nothing until one of them succeeds. Callers wrap work in
' gf_BeginTrans, then the gf_Execute* calls, then gf_CommitTrans or gf_RollbackTrans; the execute
' methods detect a finished transaction and fall back to the connection string.
Imports System.Data.SqlClient
Imports FMergeControl

''' <summary>
''' This class contains :
''' 1. Properties hold current connection string and data provider.
''' 2. Method begin transaction.
''' 3. Method commit transaction.
''' 4. Method rollback transaction.
''' 5. Method execute SQL statement.
''' 6. Method return a DataSet.
''' </summary>
''' <remarks></remarks>
Public Class clsConnection

    '+++VERSION:2.2++++
    'Purpose:Global variable used to hold current connection string and data provider.
    '---END---
    Public Shared strConnection As String
    ''' <summary>
    ''' Used as the Initial Catalog when gf_LoadNetworkConnectionbutton builds a network connection
    ''' string.
    ''' </summary>
    Public Shared strDbFilename = "Console"
    Public Shared strDbFilenameLocal = "Console.mdf"
    ''' <summary>
    ''' Shared by every caller in the process, so only one transaction can be open at a time;
    ''' gf_BeginTrans overwrites both references.
    ''' </summary>
    Private Shared objSQLTransaction As SqlTransaction
    Private Shared objSQLConnection As SqlConnection

#Region " Begin Transaction; Commit transaction; Rollback transaction "

    '+++VERSION:2.2++++
    'Purpose:Begin Transaction.
    '---END---
    Public Shared Sub gf_BeginTrans()
        ' Each call opens a new connection that the transaction owns; gf_CommitTrans or
        ' gf_RollbackTrans must follow so that connection is closed. An exception from Open goes
        ' straight to the caller.
        objSQLConnection = New SqlConnection
        objSQLConnection.ConnectionString = strConnection
        objSQLConnection.Open()
        ' Serializable makes SQL Server hold read and range locks until commit or rollback, so
        ' rows read inside the transaction stay locked against other sessions for its whole
        ' lifetime.
        objSQLTransaction = objSQLConnection.BeginTransaction(IsolationLevel.Serializable, "Begin")
    End Sub

    '+++VERSION:2.2++++
    'Purpose:Commit transaction.
    '---END---
    Public Shared Sub gf_CommitTrans()
        Try
            ' Commit comes before Close, because closing first would roll the work back.
            ' A failed commit is rethrown into the caller's Catch, as a failed gf_BeginTrans is.
            objSQLTransaction.Commit()
        Catch ex As Exception
            Throw
        Finally
            ' After commit or rollback the transaction's Connection property is Nothing, and the
            ' execute methods test that property to tell a finished transaction from an open one.
            ' The connection is closed whether the commit succeeded or not.
            If Not objSQLConnection Is Nothing Then objSQLConnection.Close()
            If Not objSQLTransaction Is Nothing Then objSQLTransaction.Dispose()
        End Try

    End Sub

    '+++VERSION:2.2++++
    'Purpose:Rollback transaction.
    '---END---
    Public Shared Sub gf_RollbackTrans()
        ' If gf_BeginTrans was never called, objSQLTransaction is Nothing and the resulting
        ' exception goes to the handler below; the Finally block still runs.
        Try
            ' Exceptions here go to gclsError and are not rethrown.
            objSQLTransaction.Rollback()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            If Not objSQLConnection Is Nothing Then objSQLConnection.Close()
            If Not objSQLTransaction Is Nothing Then objSQLTransaction.Dispose()
        End Try
    End Sub

#End Region

#Region " Execute SQL Statement : using SqlHelper "

    '+++VERSION:2.2++++
    'Purpose:Execute SQL statement and return a dataset.
    '---END---
    Public Shared Function gf_ExecuteDataset(ByVal strSQL As String) As DataSet
        ' The branches below use the shared transaction only while its connection is open.
        ' Otherwise they use a separate connection from strConnection.
        Dim dtsTemp As DataSet

        ' Example trace: between gf_BeginTrans and commit, Connection is open and the query joins
        ' the transaction; after gf_CommitTrans, Connection is Nothing and the first branch runs;
        ' if no transaction was ever begun, the Else branch runs.
        If Not objSQLTransaction Is Nothing Then
            'Transaction is empty 
            If objSQLTransaction.Connection Is Nothing Then
                objSQLTransaction.Dispose()
                ' The field is not cleared here, so every later call takes this branch again until
                ' the next gf_BeginTrans.
                Return SqlHelper.ExecuteDataset(clsConnection.strConnection, CommandType.Text, strSQL)
            ElseIf objSQLTransaction.Connection.State = ConnectionState.Open Then
                'dbtrans is open
                dtsTemp = SqlHelper.ExecuteDataset(objSQLTransaction, CommandType.Text, strSQL)
            Else
                'dbtrans is close
                dtsTemp = SqlHelper.ExecuteDataset(clsConnection.strConnection, CommandType.Text, strSQL)
            End If
        Else
            ' No transaction exists, so SqlHelper opens and closes its own connection for this one
            ' query.
            dtsTemp = SqlHelper.ExecuteDataset(clsConnection.strConnection, CommandType.Text, strSQL)
        End If
        Return dtsTemp
    End Function


    '+++VERSION:2.2++++
    'Purpose:Execute SQL Statement or SQL SP use ExecuteNonQuery
    '---END---
    Public Shared Function gf_ExecuteStoredProcedure(ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As Object
        ' Always runs on its own connection from strConnection, outside any transaction opened by
        ' gf_BeginTrans. The work is committed at once and is not undone by gf_RollbackTrans. The
        ' boxed result is the affected-row count from ExecuteNonQuery.
        Return SqlHelper.ExecuteNonQuery(clsConnection.strConnection, commandType, commandText, commandParameters)
    End Function

    '+++VERSION:2.7++++
    'Purpose:Execute SQL Statement or SQL SP use ExecuteNonQuery
    '---END---
    ' Note: Use this function if you always embed in transaction
    Public Shared Function gf_ExecuteStoredProcedure(ByVal bSQLTrans As Boolean, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As Object
        ' bSQLTrans is never read; it only selects this overload. The state of the shared
        ' transaction alone picks the path, in the same three-way test as gf_ExecuteDataset.
        If Not objSQLTransaction Is Nothing Then
            'Transaction is empty 
            If objSQLTransaction.Connection Is Nothing Then
                ' A finished transaction is disposed again and the command runs on a separate
                ' connection, so it is committed immediately.
                objSQLTransaction.Dispose()
                Return SqlHelper.ExecuteNonQuery(clsConnection.strConnection, commandType, commandText, commandParameters)
            ElseIf objSQLTransaction.Connection.State = ConnectionState.Open Then
                'dbtrans is open
                Return SqlHelper.ExecuteNonQuery(objSQLTransaction, commandType, commandText, commandParameters)
            Else
                'dbtrans is close
                Return SqlHelper.ExecuteNonQuery(clsConnection.strConnection, commandType, commandText, commandParameters)
            End If
        Else
            ' No transaction was begun, so this behaves like the overload without bSQLTrans.
            Return SqlHelper.ExecuteNonQuery(clsConnection.strConnection, commandType, commandText, commandParameters)
        End If

    End Function

    Public Shared Function gf_ExecuteStoredProcedureDataSet(ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As DataSet
        ' Runs on a fresh connection from strConnection regardless of any open shared transaction.
        Return SqlHelper.ExecuteDataset(strConnection, commandType, commandText, commandParameters)
    End Function

    Public Shared Function gf_ExecuteStoredProcedureDataSet(ByVal bSQLTrans As Boolean, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As DataSet
        ' Passes objSQLTransaction directly with none of the state checks used elsewhere. Call it
        ' only between gf_BeginTrans and gf_CommitTrans or gf_RollbackTrans, while the transaction
        ' still has an open connection.
        Return SqlHelper.ExecuteDataset(objSQLTransaction, commandType, commandText, commandParameters)
    End Function

#End Region

#Region "Properties"
    ''' <summary>
    ''' Unlike every other member this is an instance property, so it is read through a
    ''' clsConnection object rather than the class name.
    ''' </summary>
    Public ReadOnly Property gfReturnCompanyID() As Integer
        Get
            Return gCompanyCode
        End Get
    End Property


#End Region

#Region "New Connection change plan "


    '+++VERSION:2.7++++
    'Purpose:Create Local Connection
    '---END---
    Public Shared Function gf_LoadLocalConnection(Optional ByRef strApplicationPath As String = "") As Boolean
        ' Builds a local attach-file connection string from the first server row of the licence
        ' file. It relies on clsData.sSQLIntanceName, which gf_LoadLocalSQLInstant sets, so that
        ' function should run first. It returns False and reports through gclsError when the file
        ' cannot be read or the row marks a network server.
        Try
            Dim dtsTmp As New DataSet
            Dim dtbTmp As New DataTable
            Dim strFileName As String = Application.StartupPath & "\FMerge_Info.lic"
            ' Any non-empty path is greater than the empty string, so it replaces the startup
            ' folder; an empty or Nothing argument keeps the default.
            If strApplicationPath > "" Then
                strFileName = strApplicationPath & "\FMerge_Info.lic"
            End If
            ' FileMode.Open throws when the file does not exist, which lands in the Catch and
            ' returns False.
            Dim o_FileStream As New System.IO.FileStream(strFileName, IO.FileMode.Open)
            ' The result is set True only once the file has opened; later branches may turn it
            ' back to False.
            gf_LoadLocalConnection = True
            Try
                dtsTmp.ReadXml(o_FileStream)
            Finally
                o_FileStream.Close()
            End Try
            'Fill Server Information
            dtbTmp = dtsTmp.Tables(dtsTmp.Tables.IndexOf("M_FinmergeServer"))
            ' If the table is present but has no rows, the function returns True without changing
            ' strConnection. If the table is absent, IndexOf returns -1, Tables(-1) throws, and
            ' the Catch returns False.
            If dtbTmp.Rows.Count > 0 Then
                Dim r_Row As DataRow
                r_Row = dtbTmp.Rows(0)
                ' Columns are read by position: 0 network flag, 1 server name, 2 user id, 3
                ' password. A value in column 0 that cannot convert to Boolean throws into the
                ' Catch.
                myServer.IsNetwork = CType(r_Row.Item(0), Boolean)
                myServer.ServerName = r_Row.Item(1).ToString
                myServer.UserId = r_Row.Item(2).ToString
                myServer.UserPassword = r_Row.Item(3).ToString
                r_Row = Nothing
                If myServer.IsNetwork Then
                    gf_LoadLocalConnection = False
                    gclsError.gf_ErrorHandler("LocalConnectionFailed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Else

                    If strApplicationPath > "" Then
                        Dim strInstance() As String = {"Data Source=.\", clsData.sSQLIntanceName, ";AttachDbFilename=", _
                                    strApplicationPath, "\Console.mdf;Integrated Security=True;Connect Timeout=30;User Instance=false"}
                        ' Example: with path D:\Data and instance INST1 this gives Data
                        ' Source=.\INST1;AttachDbFilename=D:\Data\Console.mdf plus the remaining
                        ' fixed settings.
                        strConnection = String.Concat(strInstance)
                    Else
                        ' ADO.NET replaces |DataDirectory| with the AppDomain's DataDirectory
                        ' setting when the connection opens.
                        strConnection = "Data Source=.\" & clsData.sSQLIntanceName & ";AttachDbFilename=|DataDirectory|Console.mdf;Integrated Security=True;Connect Timeout=30;User Instance=false"
                    End If

                End If
            End If
        Catch ex As Exception
            'Can't Not Load Local Connection , Local Database was deleted, moved, renamed ....
            gf_LoadLocalConnection = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '+++VERSION:2.7++++
    'Purpose:Check Local SQL Instant Connection
    '---END---
    Public Shared Function gf_LoadLocalSQLInstant(ByRef blnShowRegisterInstantForm As Boolean, Optional ByRef strApplicationPath As String = "") As Boolean
        ' Reads the installed SQL Server instance names from the registry and checks that the
        ' instance registered in the instance XML file is among them. If so, it stores that name
        ' in clsData.sSQLIntanceName. blnShowRegisterInstantForm tells the caller whether to offer
        ' instance registration: True when the file has no row or names an instance that is not
        ' installed, and False when SQL Server or the file is missing or an error occurs.
        Try
            Dim dtsTmp As New DataSet
            Dim dtbTmp As New DataTable
            Dim strFileName As String = Application.StartupPath & "\FMerge_Instance.xml"
            Dim bOLD As Boolean = True
            Dim sSQLName As String
            Dim SQLKey As Microsoft.Win32.RegistryKey

            If strApplicationPath > "" Then
                strFileName = strApplicationPath & "\FMerge_Instance.xml"
            End If
            gf_LoadLocalSQLInstant = True

            ' A missing file skips all registry work by jumping to the label at the end of the
            ' function.
            If Not System.IO.File.Exists(strFileName) Then
                gclsError.gf_ErrorHandler("InstanceFileMissing", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_LoadLocalSQLInstant = False
                blnShowRegisterInstantForm = False
                GoTo Errorhandler
            End If

            ' Collects every instance name found in the registry; it is not cleared between the
            ' two registry views, so later lookups match names from either one.
            Dim iNSTANCE_TB As New DataTable("FMerge_Instance")
            iNSTANCE_TB.Columns.Add("InstanceName", GetType(String))
            sSQLName = ""
            Dim rEGKEY As Microsoft.Win32.RegistryKey

            ' IntPtr.Size is 8 in a 64-bit process. The WOW6432Node view is tried first; if that
            ' key is missing, empty, or lacks the registered instance, MustOpenSubKey starts a
            ' second pass on the same path without that segment.
            If IntPtr.Size = 8 Then
                'Windows 64 bit
                Dim MustOpenSubKey As Boolean = False
                sSQLName = "WOW6432Node"
                rEGKEY = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, System.Environment.MachineName)
                SQLKey = rEGKEY.OpenSubKey("SOFTWARE\" & sSQLName & "\Microsoft\Microsoft SQL Server\Instance Names\SQL")
                If SQLKey Is Nothing Then
                    MustOpenSubKey = True
                Else
                    ' Under this key each value name is an instance name, so only the names are
                    ' stored, not the values.
                    For Each regKeyValueName As String In SQLKey.GetValueNames()
                        'Take note: "SqlRegKey.GetValue(RegKeyValueName)" is the name of the instance. DO NOT RE-ORDER !!
                        Dim rowsqlname As DataRow
                        rowsqlname = iNSTANCE_TB.NewRow()
                        rowsqlname("InstanceName") = regKeyValueName
                        iNSTANCE_TB.Rows.Add(rowsqlname)
                    Next
                    ' No instances in this view: the second pass is requested, and bOLD = False
                    ' skips reading the file in this pass.
                    If iNSTANCE_TB.Rows.Count = 0 Then
                        MustOpenSubKey = True
                        bOLD = False
                    End If

                    If bOLD Then
                        Dim o_FileStream As New System.IO.FileStream(strFileName, IO.FileMode.Open)
                        Using o_FileStream
                            dtsTmp.ReadXml(o_FileStream)
                        End Using
                        dtbTmp = dtsTmp.Tables(dtsTmp.Tables.IndexOf("FMerge_Instance"))
                        With dtbTmp
                            ' A file with no registered instance is reported here and does not
                            ' start the second pass.
                            If .Rows.Count = 0 Then
                                gclsError.gf_ErrorHandler("NoRegister", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                gf_LoadLocalSQLInstant = False
                                blnShowRegisterInstantForm = True
                            Else
                                clsData.sSQLIntanceName = .Rows(0).Item("InstanceName")
                                Dim sql As String = clsData.sSQLIntanceName
                                ' Doubling apostrophes keeps the name inside the quoted filter
                                ' literal; for example O'X becomes 'O''X'.
                                sql = sql.Replace("'", "''")
                                Dim rows() As DataRow = iNSTANCE_TB.Select("InstanceName = '" & sql & "'")
                                ' No error is shown yet, because the second pass may still find
                                ' the instance in the native view.
                                If rows.Length = 0 Then
                                    MustOpenSubKey = True
                                End If
                            End If
                        End With
                    End If
                End If
                If Not SQLKey Is Nothing Then
                    SQLKey.Close()
                End If
                rEGKEY.Close()

                ' bOLD is reset so the second pass reads the file even if the first pass skipped
                ' it.
                bOLD = True
                If MustOpenSubKey Then
                    sSQLName = ""
                    ' Example: if the 32-bit view lists only A and the file registers B, this pass
                    ' adds the native names. If B is among them, the Select below matches and the
                    ' result stays True.
                    Dim rEGKEYOLD As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, System.Environment.MachineName)
                    Dim SQLKEYOLD As Microsoft.Win32.RegistryKey = rEGKEYOLD.OpenSubKey("SOFTWARE\" & sSQLName & "\Microsoft\Microsoft SQL Server\Instance Names\SQL")
                    If SQLKEYOLD Is Nothing Then
                        gclsError.gf_ErrorHandler("NoSQL", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        gf_LoadLocalSQLInstant = False
                        blnShowRegisterInstantForm = False
                    Else
                        ' Rows are appended to the names already collected from the first pass.
                        For Each regKeyValueName As String In SQLKEYOLD.GetValueNames()
                            'Take note: "SqlRegKey.GetValue(RegKeyValueName)" is the name of the instance. DO NOT RE-ORDER !!
                            Dim rowsqlname As DataRow
                            rowsqlname = iNSTANCE_TB.NewRow()
                            rowsqlname("InstanceName") = regKeyValueName
                            iNSTANCE_TB.Rows.Add(rowsqlname)
                        Next
                        If iNSTANCE_TB.Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoSQL", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            gf_LoadLocalSQLInstant = False
                            blnShowRegisterInstantForm = False
                            bOLD = False
                        End If
                        If bOLD Then
                            ' The file is read into the same DataSet again; row 0 of the table
                            ' still holds the registered instance name.
                            Dim o_FileStream As New System.IO.FileStream(strFileName, IO.FileMode.Open)
                            Using o_FileStream
                                dtsTmp.ReadXml(o_FileStream)
                            End Using
                            dtbTmp = dtsTmp.Tables(dtsTmp.Tables.IndexOf("FMerge_Instance"))
                            With dtbTmp
                                If .Rows.Count = 0 Then
                                    gclsError.gf_ErrorHandler("NoRegister", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    gf_LoadLocalSQLInstant = False
                                    blnShowRegisterInstantForm = True
                                Else
                                    clsData.sSQLIntanceName = .Rows(0).Item("InstanceName")
                                    Dim sql As String = clsData.sSQLIntanceName
                                    sql = sql.Replace("'", "''")
                                    Dim rows() As DataRow = iNSTANCE_TB.Select("InstanceName = '" & sql & "'")
                                    ' This time a missing match is final and the caller is asked
                                    ' to show the registration form.
                                    If rows.Length = 0 Then
                                        gclsError.gf_ErrorHandler("RegisterNoExists", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                        gf_LoadLocalSQLInstant = False
                                        blnShowRegisterInstantForm = True
                                    End If
                                End If
                            End With
                        End If
                    End If
                    If Not SQLKEYOLD Is Nothing Then
                        SQLKEYOLD.Close()
                    End If
                    rEGKEYOLD.Close()
                End If

            ElseIf IntPtr.Size = 4 Then
                'Windows 32 bit
                sSQLName = ""
                rEGKEY = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, System.Environment.MachineName)
                SQLKey = rEGKEY.OpenSubKey("SOFTWARE\" & sSQLName & "\Microsoft\Microsoft SQL Server\Instance Names\SQL")
                If SQLKey Is Nothing Then
                    gclsError.gf_ErrorHandler("NoSQL", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_LoadLocalSQLInstant = False
                    blnShowRegisterInstantForm = False
                Else
                    For Each regKeyValueName As String In SQLKey.GetValueNames()
                        'Take note: "SqlRegKey.GetValue(RegKeyValueName)" is the name of the instance. DO NOT RE-ORDER !!
                        Dim rowsqlname As DataRow
                        rowsqlname = iNSTANCE_TB.NewRow()
                        rowsqlname("InstanceName") = regKeyValueName
                        iNSTANCE_TB.Rows.Add(rowsqlname)
                    Next
                    ' With no instance names, bOLD = False skips reading the file, so
                    ' sSQLIntanceName keeps its previous value.
                    If iNSTANCE_TB.Rows.Count = 0 Then
                        gclsError.gf_ErrorHandler("NoSQL", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        gf_LoadLocalSQLInstant = False
                        blnShowRegisterInstantForm = False
                        bOLD = False
                    End If
                    If bOLD Then
                        Dim o_FileStream As New System.IO.FileStream(strFileName, IO.FileMode.Open)
                        Using o_FileStream
                            dtsTmp.ReadXml(o_FileStream)
                        End Using
                        dtbTmp = dtsTmp.Tables(dtsTmp.Tables.IndexOf("FMerge_Instance"))
                        With dtbTmp
                            If .Rows.Count = 0 Then
                                gclsError.gf_ErrorHandler("NoRegister", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                gf_LoadLocalSQLInstant = False
                                blnShowRegisterInstantForm = True
                            Else
                                clsData.sSQLIntanceName = .Rows(0).Item("InstanceName")
                                Dim sql As String = clsData.sSQLIntanceName
                                sql = sql.Replace("'", "''")
                                Dim rows() As DataRow = iNSTANCE_TB.Select("InstanceName = '" & sql & "'")
                                If rows.Length = 0 Then
                                    gclsError.gf_ErrorHandler("RegisterNoExists", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    gf_LoadLocalSQLInstant = False
                                    blnShowRegisterInstantForm = True
                                End If
                            End If
                        End With
                    End If
                End If
                If Not SQLKey Is Nothing Then
                    SQLKey.Close()
                End If
                rEGKEY.Close()
            End If
        Catch ex As Exception
            'Can't Not Load Local Connection , Local Database was deleted, moved, renamed ....
            gf_LoadLocalSQLInstant = False
            blnShowRegisterInstantForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
' Target of the GoTo for a missing instance file; the return value was already set to False there.
Errorhandler:
    End Function

    '+++VERSION:2.7++++
    'Purpose:Create Network Connection
    '---END---
    Public Shared Function gf_LoadNetwordConnection(ByRef M_SeverReg As Form) As Boolean
        ' Reads the licence file from the startup folder only and just checks that a server row
        ' exists; strConnection is left unchanged.
        Try

            Dim dtbTmp As New DataTable
            Dim dtsTmp As New DataSet
            Dim strFileName As String = Application.StartupPath & "\FMerge_Info.lic"
            ' A missing file throws into the Catch, which returns False without showing the form
            ' or any message.
            Dim o_FileStream As New System.IO.FileStream(strFileName, IO.FileMode.Open)

            gf_LoadNetwordConnection = True
            Try
                dtsTmp.ReadXml(o_FileStream)
            Finally
                o_FileStream.Close()
            End Try
            'Fill Server Information
            dtbTmp = dtsTmp.Tables(dtsTmp.Tables.IndexOf("M_FinmergeServer"))

            ' With no server row the registration form opens modally, and the function returns
            ' False after it closes.
            If dtbTmp.Rows.Count > 0 Then

            Else
                gf_LoadNetwordConnection = False
                M_SeverReg.ShowDialog() ' open  the information registration menu form
            End If
        Catch ex As Exception
            gf_LoadNetwordConnection = False
        End Try
    End Function

    '+++VERSION:2.7++++
    'Purpose:Create Network Connection
    'Use named instance instead of TCP port 'FMergePortTCP'
    '---END---
    Public Shared Function gf_LoadNetworkConnectionbutton(Optional ByRef strApplicationPath As String = "") As Boolean
        ' Builds a SQL-authentication connection string from the licence file's server row and
        ' test-opens it. It returns False on an empty server name, a failed test, or any
        ' exception; only the failed test is reported.
        Try
            'Use named instance instead of TCP port 'FMergePortTCP'
            Dim dtbTmp As New DataTable
            Dim strFileName As String = Application.StartupPath & "\FMerge_Info.lic"
            Dim dtsTmp As New DataSet
            If strApplicationPath > "" Then
                strFileName = strApplicationPath & "\FMerge_Info.lic"
            End If
            Dim o_FileStream As New System.IO.FileStream(strFileName, IO.FileMode.Open)
            gf_LoadNetworkConnectionbutton = True
            Try
                dtsTmp.ReadXml(o_FileStream)
            Finally
                o_FileStream.Close()
            End Try
            'Fill Server Information
            dtbTmp = dtsTmp.Tables(dtsTmp.Tables.IndexOf("M_FinmergeServer"))
            ' With no server row the function returns True and strConnection keeps its previous
            ' value.
            If dtbTmp.Rows.Count > 0 Then
                Dim r_Row As DataRow
                r_Row = dtbTmp.Rows(0)
                myServer.IsNetwork = CType(r_Row.Item(0), Boolean)
                myServer.ServerName = r_Row.Item(1).ToString
                myServer.UserId = r_Row.Item(2).ToString
                myServer.UserPassword = r_Row.Item(3).ToString
                r_Row = Nothing
                ' Example: server SRV\INST with user u gives Data Source=SRV\INST;Initial
                ' Catalog=Console;User ID=u;Password= followed by the stored password.
                If myServer.ServerName <> "" Then
                    'Use named instance instead of TCP port 'FMergePortTCP'

                    strConnection = "Data Source=" & myServer.ServerName & ";" & _
                                "Initial Catalog=" & strDbFilename & ";" & _
                                "User ID=" & myServer.UserId & ";" & _
                                "Password=" & myServer.UserPassword


                    ' strConnection is already replaced at this point, so the failure branch
                    ' leaves the untested string in place.
                    If Not clsConnection.CheckConnectionString(strConnection) Then
                        gf_LoadNetworkConnectionbutton = False
                        gclsError.gf_ErrorHandler("TestConnectionFailed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                Else
                    gf_LoadNetworkConnectionbutton = False
                End If
            End If
        Catch ex As Exception
            gf_LoadNetworkConnectionbutton = False
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when Open succeeds; the string is not modified despite ByRef.
    ''' </summary>
    Public Shared Function CheckConnectionString(ByRef strConnection As String) As Boolean
        Dim conn As SqlConnection = Nothing
        Try
            conn = New SqlConnection(strConnection)
            ' Open throws on a bad string or an unreachable server, and the Catch turns that into
            ' False.
            conn.Open()
            CheckConnectionString = True
            conn.Close()
        Catch ex As Exception
            CheckConnectionString = False
            If conn Is Nothing Then
            Else
                conn.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs commandText as plain text on its own connection, never through the shared transaction.
    ''' It throws ArgumentNullException when strConnection or commandText is empty.
    ''' </summary>
    Public Shared Function gf_NewExecuteDataset(ByVal commandText As String) As DataSet
        If String.IsNullOrEmpty(strConnection) Then
            Throw New ArgumentNullException("connectionString")
        End If
        ' The Using disposes the connection on return and on exception.
        Using conn As New SqlConnection(strConnection)
            conn.Open()
            If conn Is Nothing Then
                Throw New ArgumentNullException("connection")
            End If
            Dim command As New SqlCommand()
            Dim dtTmp As New DataSet()
            Dim mustCloseConnection As Boolean = False
            Dim transaction As SqlTransaction = Nothing
            Dim commandType As CommandType = CommandType.Text
            If command Is Nothing Then
                Throw New ArgumentNullException("command")
            End If
            ' This check runs after the connection is opened, so an empty command still costs one
            ' connection open.
            If String.IsNullOrEmpty(commandText) Then
                Throw New ArgumentNullException("commandText")
            End If
            If conn.State <> System.Data.ConnectionState.Open Then
                conn.Open()
                mustCloseConnection = True
            Else
                mustCloseConnection = False
            End If
            command.Connection = conn
            command.CommandText = commandText
            If (Not (transaction) Is Nothing) Then
                If transaction.Connection Is Nothing Then
                    Throw New ArgumentException("The transaction was rollbacked or commited, please provide an open transaction.", "transaction")
                End If
                command.Transaction = transaction
            End If
            command.CommandType = commandType
            Using da As New SqlDataAdapter(command)
                Try
                    ' Each result set becomes its own table in the DataSet, named Table, Table1,
                    ' and so on in order.
                    da.Fill(dtTmp)
                    command.Parameters.Clear()
                Finally
                    If Not da Is Nothing Then
                        da.Dispose()
                    End If
                End Try
            End Using
            If mustCloseConnection Then
                conn.Close()
            End If
            Return dtTmp
        End Using
    End Function
#End Region
End Class
