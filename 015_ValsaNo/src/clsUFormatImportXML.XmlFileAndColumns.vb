' Loads import XML files into a DataSet, optionally decrypting them in place with a
' password-derived TripleDES key and encrypting them again afterwards, then reshapes the loaded
' tables. Default rows come from a default-value XML file in the application folder and are copied
' into ratio and custom report tables. Columns are added, filled from lookups or removed, and
' fixed account-type and segmentation rows are corrected or added. The reshaping steps share the
' class field blnCompressXML, which they set to True when they change or add data. Most errors are
' caught and turned into a False or empty result, usually after a call to
' gclsError.gf_ErrorHandler.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Linq
Imports System.Text
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports FMergeBusiness
Imports RalviRel

Partial Public Class clsUFormatImportXML

    'A) Category:XML Functions
    'B) Type:Private
    'C) Return:True/False (Successful/Unsuccessful)
    'D) Arg:  lDataset - Dataset to compress
    '         sTableName - Table name to be compression
    '         bALL - All data column or specific rows
    '         sFilter - Filter
    '         sSort - Sorting
    'E) Process:For import plug-in, reformat data column
    Private Function ReformatXMLDataColumn(ByRef lDataset As DataSet, ByRef sTableName As String, ByRef bALL As Boolean, _
                                        Optional ByRef sFilter As String = "", _
                                        Optional ByRef sSort As String = "") As Boolean
        ' Copies default rows for sTableName from the default-value file into the same-named table
        ' of lDataset. With bALL it copies every row; otherwise it copies only the rows matching
        ' sFilter, in sSort order. It returns False when the copy fails or the default file lacks
        ' the table. On success it sets blnCompressXML, even for a table name the copy routines do
        ' not handle, where nothing was added.
        Dim blnResult As Boolean
        Dim dtblDefaultValue As DataTable
        Dim dsCommon As DataSet
        Dim drReformat() As DataRow

        Try
            blnResult = True

            ''---------------My Code Customerize for Default Value-----------
            dsCommon = New DataSet
            Call gf_DefaultValue(dsCommon)
            ' IndexOf returns -1 when the default file has no table of this name, and Tables(-1)
            ' then throws, which the Catch turns into False.
            dtblDefaultValue = dsCommon.Tables(dsCommon.Tables.IndexOf(sTableName))

            If bALL Then
                If gf_InitializeDefaultValueTable(lDataset, dtblDefaultValue, sTableName) Then
                    blnCompressXML = True
                Else
                    blnResult = False
                End If

            Else

                ' An empty filter selects all rows, and the sort string sets the order in which
                ' rows are appended to the destination.
                drReformat = dtblDefaultValue.Select(sFilter, sSort)

                ' The DataRow() overload is used because only the selected subset is copied.
                If gf_InitializeDefaultValueTable(lDataset, drReformat, sTableName) Then
                    blnCompressXML = True
                Else
                    blnResult = False
                End If
            End If

        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    Private Function gf_RetrieveRecord() As String
        ' Reads Fin_Version from the first row of M_SystemSetting as text. It returns an empty
        ' string when the query gives no table or no rows, and also when the query fails or the
        ' value cannot become a String (such as a DBNull), since the Catch resets the result.
        Dim strValue As String
        Dim strSql As String
        Dim dsSet As DataSet
        Try
            strValue = ""

            ' WITH (NOLOCK) reads without waiting on locks held by other sessions, so it can see
            ' uncommitted data.
            strSql = "SELECT Fin_Version FROM M_SystemSetting WITH (NOLOCK)"
            dsSet = clsConnection.gf_ExecuteDataset(strSql)
            With dsSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strValue = .Rows(0)("Fin_Version")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            strValue = ""
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return strValue
    End Function

    Public Sub ExecuteDataset(ByVal strSql As String, ByVal sTblName As String, ByRef ds As DataSet)
        ' Fills the caller's DataSet with the query result under the table name sTblName. It uses
        ' its own connection, which is closed whatever happens. Exceptions are not caught here and
        ' reach the caller after cleanup.
        Dim cmd As New SqlCommand()
        Dim cn As New SqlConnection(clsConnection.strConnection)
        Dim da As SqlDataAdapter

        Try
            cn.Open()
            cmd.Connection = cn
            cmd.CommandText = strSql
            cmd.CommandType = CommandType.Text

            da = New SqlDataAdapter(cmd)
            ' AddWithKey also loads primary key schema, so filling the same table again updates
            ' rows with matching keys instead of duplicating them.
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey
            da.Fill(ds, sTblName)
        Finally
            ' da is still Nothing if Open or the command setup throws, so Dispose is guarded.
            If Not da Is Nothing Then
                da.Dispose()
            End If
            cn.Close()
        End Try
    End Sub

    Private Function readXmlFile(ByRef lDataset As DataSet, ByVal sImportLocation As String, ByVal sPassword As String, ByVal sPassStatus As Boolean) As String
        ' Reads the import file into lDataset and returns the GroupCode of the first
        ' M_GroupProfile row, or an empty string on any failure. With sPassStatus set, the file is
        ' decrypted on disk, read, then encrypted again.
        Dim dtblGroupCode As New DataTable
        Dim strGroupCode As String
        Try
            If sPassStatus Then 'Has password
                'decrypt file 
                If Decrypt(sImportLocation, sPassword) Then
                    ' Decrypt has rewritten the file as plain XML, so the Encrypt in Finally runs
                    ' even if ReadXml throws. When Decrypt returns False nothing is read and the
                    ' dataset stays without tables.
                    Try
                        Using xmlFS As New System.IO.FileStream(sImportLocation, IO.FileMode.Open)
                            'read file 
                            lDataset.ReadXml(xmlFS)
                        End Using
                    Finally
                        'encrypt 
                        Encrypt(sImportLocation, sPassword)
                    End Try
                End If
            Else
                Using xmlFS As New System.IO.FileStream(sImportLocation, IO.FileMode.Open)
                    'read file 
                    lDataset.ReadXml(xmlFS)
                End Using
            End If

            ' Tables.Count is 0 when decryption failed, so the empty result also covers a wrong
            ' password. A file with tables but no M_GroupProfile table, or with an empty one,
            ' throws here and also returns "".
            If lDataset.Tables.Count > 0 Then
                dtblGroupCode = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile"))
                strGroupCode = dtblGroupCode.Rows(0).Item("GroupCode")
            Else
                strGroupCode = ""
            End If

            Return strGroupCode

        Catch Exc As Exception
            ' The exception is not passed to gclsError here, unlike in most methods of this class.
            Return ""
        End Try

    End Function

    Private Function readXmlFile(ByRef lDataset As DataSet, ByVal sImportLocation As String) As Boolean

        ' Plain read without decryption that only reports whether ReadXml succeeded. A missing
        ' file or invalid XML gives False.
        Dim blnResult As Boolean = True
        Try
            Using xmlFS As New System.IO.FileStream(sImportLocation, IO.FileMode.Open)
                'read file 
                lDataset.ReadXml(xmlFS)
            End Using

        Catch Exc As Exception
            blnResult = False
        End Try
        Return blnResult
    End Function

    Private Function Decrypt(ByVal sLocation As String, ByVal sPassword As String) As Boolean
        'This will be the file which one will decrypted.
        Try
            ' Decrypts the file in place. It loads the file, takes the first EncryptedData element
            ' and decrypts it with the key built from the padded password, then puts the plain XML
            ' back and saves over the same path. It returns False on a load failure or a password
            ' that does not open the data. It also returns False on other errors, such as a file
            ' with no EncryptedData element, where LoadXml receives Nothing and throws.
            Decrypt = True
            Dim tdsp As New TripleDESCryptoServiceProvider
            Dim ByteConverter As New UTF8Encoding
            Dim xmlEDoc As New XmlDocument
            ' With XmlResolver set to Nothing, the document does not resolve external resources
            ' while loading.
            xmlEDoc.XmlResolver = Nothing
            Dim xmlED As EncryptedData = New EncryptedData()
            Dim exml As EncryptedXml = New EncryptedXml()
            Dim xmlE As XmlElement
            'Check the password
            sPassword = CheckPassword(sPassword)
            'String to byte array
            Dim pbPrpw() As Byte
            ' ReDim takes an upper bound, so the 23-character padded password gives a 24-byte
            ' array, the size of a three-key TripleDES key. For an ASCII password GetBytes fills
            ' bytes 0 to 22 and byte 23 stays 0.
            ReDim pbPrpw(sPassword.Length)
            Dim iRes As Integer = ByteConverter.GetBytes(sPassword, 0, sPassword.Length, pbPrpw, 0)
            ' A key size TripleDES rejects, or a file that cannot be loaded, ends here with the
            ' error reported and False.
            Try
                'Set to the key value of TripleDes key
                tdsp.Key = pbPrpw
                xmlEDoc.Load(sLocation)

            Catch ex As Exception
                'Load the xml
                gclsError.gf_ErrorHandler(ex, True)
                Return False
            End Try
            'Select the data that will be used to decrypt
            xmlE = xmlEDoc.GetElementsByTagName("EncryptedData")(0)
            ' Only the first EncryptedData element is decrypted, which matches Encrypt replacing
            ' the single /NewDataSet root with one such element.
            xmlED.LoadXml(xmlE)


            ' With a wrong password the key differs, so DecryptData or ReplaceData throws. The
            ' user then sees the ImportPasswordWrong message instead of the exception, and the
            ' file stays encrypted because Save is not reached.
            Try
                ''Decrypt
                Dim bDecrypted() As Byte = exml.DecryptData(xmlED, tdsp)
                ''Reformat the file, put into the original format
                exml.ReplaceData(xmlE, bDecrypted)
                ' From here until Encrypt runs, the file on disk is plain XML.
                xmlEDoc.Save(sLocation)

            Catch ex As Exception
                gclsError.gf_ErrorHandler("ImportPasswordWrong", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                Return False
            End Try

        Catch ex As Exception
            Decrypt = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    Private Sub Encrypt(ByVal sLocation As String, ByVal sPassword As String)
        ' Encrypts the whole /NewDataSet element of the file in place with the same
        ' padded-password key as Decrypt, so a later Decrypt with that password restores it. Only
        ' the save is guarded: a load failure, a missing root or a bad key throws to the caller,
        ' which in readXmlFile ends in its outer Catch.
        Dim xmlEDoc As New XmlDocument
        xmlEDoc.XmlResolver = Nothing
        Dim exml As EncryptedXml = New EncryptedXml(xmlEDoc)
        Dim tdsp As New TripleDESCryptoServiceProvider
        Dim ByteConverter As New UTF8Encoding

        Dim xmlED As EncryptedData = New EncryptedData()
        Dim bEncrypted() As Byte
        Dim xmlE As XmlElement

        'Path
        xmlEDoc.Load(sLocation)

        'check the password
        sPassword = CheckPassword(sPassword)
        'string to byte array
        Dim pbPrpw() As Byte
        ' The 24-byte key is built exactly as in Decrypt, and both methods must agree or the file
        ' cannot be opened again.
        ReDim pbPrpw(sPassword.Length)
        Dim iRes As Integer = ByteConverter.GetBytes(sPassword, 0, sPassword.Length, pbPrpw, 0)

        'set to the key values of the TripleDes key
        tdsp.Key = pbPrpw

        ' The XPath matches only a root named NewDataSet, the default name DataSet.WriteXml gives
        ' an unnamed DataSet.
        xmlE = xmlEDoc.SelectSingleNode("/NewDataSet")
        'encrypt the node
        bEncrypted = exml.EncryptData(xmlE, tdsp, False)
        'instantiate new class
        xmlED.Type = EncryptedXml.XmlEncElementUrl
        ' EncryptData was called with False, which encrypts the whole element rather than its
        ' content. That is why the type is XmlEncElementUrl and why ReplaceElement is also called
        ' with False.
        xmlED.EncryptionMethod = New EncryptionMethod(EncryptedXml.XmlEncTripleDESUrl)
        xmlED.CipherData = New CipherData()
        xmlED.CipherData.CipherValue = bEncrypted

        'replace the element with the encrypted element
        EncryptedXml.ReplaceElement(xmlE, xmlED, False)
        Try
            xmlEDoc.Save(sLocation)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        End Try
    End Sub


    Private Function CheckPassword(ByVal sPassword As String) As String
        ' Forces the password to exactly 23 characters. Longer ones are cut; shorter ones get, for
        ' each missing place, the first digit of the loop counter. For "abc", 20 places are
        ' missing, so it appends 0123456789 and then ten 1s (the first digits of 10 to 19), giving
        ' abc01234567891111111111. An empty password becomes 01234567891111111111222.
        If sPassword.Length > 23 Then
            sPassword = sPassword.Substring(0, 23)
        ElseIf sPassword.Length < 23 Then
            Dim iCount As Integer = 23 - sPassword.Length
            For i As Integer = 0 To iCount - 1
                sPassword &= i.ToString().Substring(0, 1)
            Next
        End If

        Return sPassword
    End Function

    Private Function CreateNewDataColumn(ByRef lDataset As DataSet, ByRef sTableName As String, ByRef sNewField As String, ByRef sDataType As String, ByRef sDefaultVal As Object, Optional ByRef blnUpdateFieldsData As Boolean = True) As Boolean
        ' Adds a column of the given type to sTableName and, by default, sets it to sDefaultVal in
        ' every existing row. sDataType goes through Type.GetType, so it must be a name that
        ' method resolves, such as System.String. An unknown type, an existing column name or a
        ' missing table makes the add fail and return False; CheckIsColumnExits can be called
        ' first.
        Dim blnResult As Boolean
        Try
            blnResult = True
            Dim dtblresult As DataTable = lDataset.Tables(sTableName)
            Dim dclNewDataColumn As DataColumn = New DataColumn(sNewField, System.Type.GetType(sDataType))
            '----------------------Begin New Data Column--------------------------------------
            dtblresult.Columns.Add(dclNewDataColumn)
            ' With blnUpdateFieldsData False, existing rows keep DBNull in the new column.
            If blnUpdateFieldsData Then
                Dim intCounter As Integer
                For intCounter = 0 To dtblresult.Rows.Count - 1
                    dtblresult.Rows(intCounter).Item(sNewField) = sDefaultVal
                Next
            End If
        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
        Return blnResult
    End Function

    Public Function CheckIsColumnExits(ByRef lDataset As DataSet, ByRef sTableName As String, ByRef sNewField As String) As Boolean
        ' Returns True only when the table exists and already has the column. A missing table
        ' makes Tables return Nothing, and the exception is reported and gives False, the same
        ' result as a missing column.
        Dim blnResult As Boolean
        Dim dtblresult As DataTable
        Try
            dtblresult = lDataset.Tables(sTableName)
            If Not dtblresult.Columns.Contains(sNewField) Then
                blnResult = False
            Else 'Had This Column In DataTable
                blnResult = True
            End If
        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    Private Function CreateNewDataColumnWithExistingTable(ByRef lDataset As DataSet, ByRef sTableName As String, ByRef sNewField As String, _
                                                                ByRef sDataType As String, ByRef sExistingTableName As String, _
                                                                ByRef sExistingFilterField As String, ByRef sExistingGetField As String, _
                                                                ByRef sDefaultVal As Object) As Boolean
        ' Adds a column to sTableName and fills it like a lookup join. For each row, it finds rows
        ' of sExistingTableName whose sExistingFilterField equals this row's value of that field.
        ' It copies sExistingGetField from the first match, or sDefaultVal when none match. Both
        ' tables need sExistingFilterField. A failure part-way leaves the column added with only
        ' the earlier rows filled.
        Dim blnResult As Boolean
        Try
            blnResult = True
            Dim dtblresult As DataTable = lDataset.Tables(sTableName)
            Dim dclNewDataColumn As DataColumn = New DataColumn(sNewField, System.Type.GetType(sDataType))
            Dim drResult() As DataRow
            '----------------------Begin New Data Column--------------------------------------
            dtblresult.Columns.Add(dclNewDataColumn)
            Dim intCounter As Integer
            For intCounter = 0 To dtblresult.Rows.Count - 1
                Dim dtblExistingDataTable As New DataTable
                dtblExistingDataTable = lDataset.Tables(sExistingTableName)
                ' The value becomes a quoted literal with single quotes doubled. For a field named
                ' Code, the value O'Neil gives the filter Code='O''Neil' instead of breaking the
                ' expression.
                drResult = dtblExistingDataTable.Select(sExistingFilterField & "=" & "'" & dtblresult.Rows(intCounter).Item(sExistingFilterField).ToString().Replace("'", "''") & "'")
                ' When several rows share the key, only the first match is used.
                If drResult.Length > 0 Then
                    dtblresult.Rows(intCounter).Item(sNewField) = drResult(0).Item(sExistingGetField)
                Else
                    dtblresult.Rows(intCounter).Item(sNewField) = sDefaultVal
                End If
            Next

        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
        Return blnResult
    End Function


    Private Function RemoveDataColumn(ByRef lDataset As DataSet, ByRef sTableName As String, ByRef sFieldName As String) As Boolean
        ' Drops a column. A missing table or column throws, and the method reports the error and
        ' returns False.
        Dim blnResult As Boolean
        Try
            blnResult = True
            Dim dtblresult As DataTable = lDataset.Tables(sTableName)
            dtblresult.Columns.Remove(sFieldName)
        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return blnResult
    End Function

    Private Function gf_DefaultValue(ByRef lDataSet As DataSet) As Boolean
        ' Reads the default-value XML from the application folder into lDataSet;
        ' ReformatXMLDataColumn takes its tables from here. Errors are swallowed, so a missing
        ' file leaves the DataSet empty and the caller's table lookup then fails. Callers do not
        ' use the result.
        Try
            Using fReader As New System.IO.FileStream(Application.StartupPath & "/ObreRixDefaultValue.xml", IO.FileMode.Open)
                lDataSet.ReadXml(fReader)
            End Using
        Catch exc As Exception
        End Try

    End Function

    Private Function gf_InitializeDefaultValueTable(ByRef lDataset As DataSet, ByRef dtblDefaultValue As DataTable, ByRef sTableName As String) As Boolean
        ' Appends one destination row per row of the default table, copying values by column
        ' position. The destination therefore needs at least as many columns, in the same order.
        ' Only Trx_Ratio_Main and Trx_Ratio_Detail are handled; any other name, or an empty
        ' default table, adds nothing and still returns True.
        Dim blnResult As Boolean
        Try
            blnResult = True
            Dim dtblDestination As DataTable = _
            lDataset.Tables(lDataset.Tables.IndexOf(sTableName))
            Dim drDestination As DataRow
            If dtblDefaultValue.Rows.Count > 0 Then
                Select Case sTableName
                    Case "Trx_Ratio_Main"
                        For intCounter = 0 To dtblDefaultValue.Rows.Count - 1
                            drDestination = dtblDestination.NewRow
                            For clsCounter = 0 To dtblDefaultValue.Columns.Count - 1
                                If dtblDestination.Columns(clsCounter).ColumnName = "GroupCode" Then
                                    ' GroupCode comes from the first M_GroupProfile row of the
                                    ' imported data, not from the default file, so the new rows
                                    ' belong to the imported group. That table must exist and have
                                    ' a row.
                                    drDestination(clsCounter) = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
                                Else
                                    drDestination(clsCounter) = dtblDefaultValue.Rows(intCounter).Item(clsCounter)
                                End If
                            Next
                            ' Rows.Add can throw on a key or constraint clash. That stops the copy
                            ' with the earlier rows already added and returns False.
                            dtblDestination.Rows.Add(drDestination)
                        Next

                    Case "Trx_Ratio_Detail"
                        For intCounter = 0 To dtblDefaultValue.Rows.Count - 1
                            drDestination = dtblDestination.NewRow
                            For clsCounter = 0 To dtblDefaultValue.Columns.Count - 1
                                If dtblDestination.Columns(clsCounter).ColumnName = "RatioRow" Then
                                    ' RatioRow numbers rows from 1 in default-table order,
                                    ' whatever the file holds: three default rows get 1, 2 and 3.
                                    drDestination(clsCounter) = intCounter + 1
                                Else
                                    drDestination(clsCounter) = dtblDefaultValue.Rows(intCounter).Item(clsCounter)
                                End If
                            Next
                            dtblDestination.Rows.Add(drDestination)
                        Next

                End Select

            End If
            dtblDestination = Nothing
        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    Private Function gf_InitializeDefaultValueTable(ByRef lDataset As DataSet, ByRef drDefaultValue() As DataRow, ByRef sTableName As String) As Boolean
        ' Same positional copy as the DataTable overload, but for a selected subset and for
        ' Trx_Custom_Report_Main and Trx_Custom_Report_Detail. The column count comes from each
        ' source row's ItemArray, and other table names add nothing and return True.
        Dim blnResult As Boolean
        Try
            blnResult = True
            Dim dtblDestination As DataTable = lDataset.Tables(lDataset.Tables.IndexOf(sTableName))
            Dim drDestination As DataRow
            If drDefaultValue.Length > 0 Then
                Select Case sTableName
                    Case "Trx_Custom_Report_Main"

                        For intCounter = 0 To drDefaultValue.Length - 1
                            drDestination = dtblDestination.NewRow
                            For clsCounter = 0 To drDefaultValue(intCounter).ItemArray.Length - 1
                                If dtblDestination.Columns(clsCounter).ColumnName = "GroupCode" Then
                                    ' Main report rows take GroupCode from the imported
                                    ' M_GroupProfile, while detail rows below are copied
                                    ' unchanged.
                                    drDestination(clsCounter) = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
                                Else
                                    drDestination(clsCounter) = drDefaultValue(intCounter).ItemArray(clsCounter)
                                End If
                            Next
                            dtblDestination.Rows.Add(drDestination)
                        Next

                    Case "Trx_Custom_Report_Detail"
                        For intCounter = 0 To drDefaultValue.Length - 1
                            drDestination = dtblDestination.NewRow
                            For clsCounter = 0 To drDefaultValue(intCounter).ItemArray.Length - 1
                                drDestination(clsCounter) = drDefaultValue(intCounter).ItemArray(clsCounter)
                            Next
                            dtblDestination.Rows.Add(drDestination)
                        Next

                End Select

            End If
            dtblDestination = Nothing
        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    Private Function gf_UpdAccountTypeNIstSegmentation(ByRef lDataset As DataSet) As Boolean
        ' Brings M_AccountType and M_Segmentation in line with fixed values. It rewrites the
        ' Description of account types 22, 23, 31, 32 and 50 and the Primary_Segment of 35. It
        ' then adds account types 29 and 30, each with a matching segmentation row, when they are
        ' absent. M_GroupProfile with a row and both tables are required; otherwise the error is
        ' reported and False returned.
        Dim blnResult As Boolean
        Try
            blnResult = True
            Dim drResult() As DataRow
            Dim dtblResult As DataTable
            Dim dtblSectorResult As DataTable
            Dim strGroupCode As String
            Dim intCounter As Integer
            Dim drResults As DataRow

            strGroupCode = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
            dtblResult = New DataTable
            dtblSectorResult = New DataTable
            With lDataset
                dtblResult = .Tables(.Tables.IndexOf("M_AccountType"))
                dtblSectorResult = .Tables(.Tables.IndexOf("M_Segmentation"))
            End With

            With dtblResult
                If .Rows.Count > 0 Then
                    Dim drResult1 As DataRow
                    For intCounter = 0 To .Rows.Count - 1
                        drResult1 = .Rows(intCounter)

                        ' Each check writes only on a mismatch, so running again on corrected data
                        ' leaves blnCompressXML untouched.
                        If drResult1.Item("AccountTypeCode") = "22" Then
                            If drResult1.Item("Description") <> "Segment Income/Expenses - Material Non Cash Items" Then
                                blnCompressXML = True
                                drResult1.Item("Description") = "Segment Income/Expenses - Material Non Cash Items"
                            End If
                        End If

                        If drResult1.Item("AccountTypeCode") = "23" Then
                            If drResult1.Item("Description") <> "Segment Income/Expenses - Others" Then
                                blnCompressXML = True
                                drResult1.Item("Description") = "Segment Income/Expenses - Others"
                            End If
                        End If

                        If drResult1.Item("AccountTypeCode") = "31" Then
                            If drResult1.Item("Description") <> "Unallocated Corporate Income/Expenses - Material Non-Cash Items" Then
                                blnCompressXML = True
                                drResult1.Item("Description") = "Unallocated Corporate Income/Expenses - Material Non-Cash Items"
                            End If
                        End If

                        If drResult1.Item("AccountTypeCode") = "32" Then
                            If drResult1.Item("Description") <> "Unallocated Corporate Income/Expenses - Others" Then
                                blnCompressXML = True
                                drResult1.Item("Description") = "Unallocated Corporate Income/Expenses - Others"
                            End If
                        End If

                        If drResult1.Item("AccountTypeCode") = "35" Then
                            If drResult1.Item("Primary_Segment") <> "Finance Income" Then
                                blnCompressXML = True
                                drResult1.Item("Primary_Segment") = "Finance Income"
                            End If
                        End If

                        If drResult1.Item("AccountTypeCode") = "50" Then
                            If drResult1.Item("Description") <> "Minority Interest (P/L)" Then
                                blnCompressXML = True
                                drResult1.Item("Description") = "Minority Interest (P/L)"
                            End If
                        End If

                    Next
                End If
            End With

            '--------------------------------------------------------AddNew Unallocated Corporate Expenses - Depreciation----------------------
            drResult = dtblResult.Select("AccountTypeCode = '29'")
            ' After the loop, intCounter equals the account-type row count, so the new key is that
            ' count plus 29: with 40 rows it is 69, and 70 for type 30 below. With no rows the
            ' loop is skipped and intCounter stays 0. Reading Rows(0) for the timestamp then
            ' throws, ending with False.
            If drResult.Length = 0 Then
                drResults = dtblResult.NewRow
                drResults.Item("Fin_AccountTypeCode") = intCounter + 29
                drResults.Item("GroupCode") = strGroupCode
                drResults.Item("AccountTypeCode") = "29"
                drResults.Item("Description") = "Unallocated Corporate Expenses - Depreciation"
                drResults.Item("Fin_Type") = "Income"
                drResults.Item("Primary_Segment") = "Unallocated Corporate Expenses - Depreciation"
                drResults.Item("Secondary_Segment") = "29"
                ' The timestamp is copied from the first existing row rather than generated.
                drResults.Item("Fin_UpdateTimeStamp") = lDataset.Tables(lDataset.Tables.IndexOf("M_AccountType")).Rows(0).Item("Fin_UpdateTimeStamp")
                blnCompressXML = True
                dtblResult.Rows.Add(drResults)

                ' The segmentation row uses the same number for its own key and for
                ' Fin_AccountTypeCode, which ties it to the account-type row just added.
                drResults = dtblSectorResult.NewRow

                drResults.Item("Fin_SegmentationCode") = intCounter + 29
                drResults.Item("GroupCode") = strGroupCode
                drResults.Item("Fin_AccountTypeCode") = intCounter + 29
                drResults.Item("BusinessSegment") = False
                drResults.Item("CustomerLocation") = False
                drResults.Item("CustomerAssets") = False
                drResults.Item("Fin_UpdateTimeStamp") = lDataset.Tables(lDataset.Tables.IndexOf("M_Segmentation")).Rows(0).Item("Fin_UpdateTimeStamp")
                blnCompressXML = True
                dtblSectorResult.Rows.Add(drResults)

            End If


            '--------------------------------------------------------AddNew Unallocated Corporate Expenses - Amortisation----------------------
            drResult = dtblResult.Select("AccountTypeCode = '30'")
            ' Same steps as for type 29 with an offset of 30, so the two new account-type rows get
            ' consecutive keys.
            If drResult.Length = 0 Then
                drResults = dtblResult.NewRow
                drResults.Item("Fin_AccountTypeCode") = intCounter + 30
                drResults.Item("GroupCode") = strGroupCode
                drResults.Item("AccountTypeCode") = "30"
                drResults.Item("Description") = "Unallocated Corporate Expenses - Amortisation"
                drResults.Item("Fin_Type") = "Income"
                drResults.Item("Primary_Segment") = "Unallocated Corporate Expenses - Amortisation"
                drResults.Item("Secondary_Segment") = "30"
                drResults.Item("Fin_UpdateTimeStamp") = lDataset.Tables(lDataset.Tables.IndexOf("M_AccountType")).Rows(0).Item("Fin_UpdateTimeStamp")
                blnCompressXML = True
                dtblResult.Rows.Add(drResults)

                drResults = dtblSectorResult.NewRow

                drResults.Item("Fin_SegmentationCode") = intCounter + 30
                drResults.Item("GroupCode") = strGroupCode
                drResults.Item("Fin_AccountTypeCode") = intCounter + 30
                drResults.Item("BusinessSegment") = False
                drResults.Item("CustomerLocation") = False
                drResults.Item("CustomerAssets") = False
                drResults.Item("Fin_UpdateTimeStamp") = lDataset.Tables(lDataset.Tables.IndexOf("M_Segmentation")).Rows(0).Item("Fin_UpdateTimeStamp")
                blnCompressXML = True
                dtblSectorResult.Rows.Add(drResults)

            End If


        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

End Class
