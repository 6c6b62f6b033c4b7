' Reads an exported company file, which may be password-protected with XML encryption, takes its
' group code and checks whether that code already exists in the database. Further helpers create a
' blank group profile, grant user-group access, delete a group and bulk-load tables. For a
' protected file, readXmlFile decrypts the file in place on disk, reads it into a DataSet, then
' re-encrypts it in a Finally block, so Decrypt and Encrypt run as a pair around the read. Both
' build the same TripleDES key from the password through CheckPassword. Most errors are reported
' through gclsError and turned into False, empty or Nothing results rather than rethrown.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml

Imports System.Text

Imports System.Math
Imports FMergeBusiness.clsMDIMain
Imports DrateTix.FMerge_TextBox
Imports DrateTix.FMerge_Button
Imports DrateTix.FMerge_Label
Imports System.Windows.Forms.CheckBox
Imports DrateTix.FMerge_DataGridView
Imports DrateTix.FMerge_Combo
Imports Microsoft.Office.Interop

Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Returns True only when the file's GroupCode matches a row in M_GroupProfile. ExportError
    ''' tells the caller whether the file itself could not be read, which is separate from whether
    ''' the company exists.
    ''' </summary>
    Public Function checkCompanyExist(ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef txtImportPassword As DrateTix.FMerge_TextBox, ByRef chkSetPassword As CheckBox, ByRef ExportError As Boolean) As Boolean
        Dim Ds As New DataSet
        Dim sSQL As String
        Dim sCompanyId As String
        Dim blnTransaction As Boolean
        Try
            ' The checkbox decides whether the file is decrypted before it is read; the password
            ' is passed either way but is used only when the flag is True.
            If chkSetPassword.Checked = True Then
                sCompanyId = readXmlFile(Ds, txtImportLocation.Text, txtImportPassword.Text, True)
            Else
                sCompanyId = readXmlFile(Ds, txtImportLocation.Text, txtImportPassword.Text, False)
            End If

            ' An empty code covers a failed decryption, a file with no tables, or any read error.
            ' In that case ExportError is set and the function ends without a Return, giving the
            ' default False.
            If sCompanyId <> "" Then
                ExportError = False
                ' The code comes from the file, so validSQLStr doubles any quote before it is
                ' placed in the literal.
                sSQL = "SELECT * FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & validSQLStr(sCompanyId) & "'"
                ' Ds is replaced by the query result here, so the DataSet parsed from the file is
                ' not kept past this point.
                Ds = clsConnection.gf_ExecuteDataset(sSQL)

                If Ds.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ExportError = True
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ExportError = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills lDataset from the file and returns the GroupCode of the first M_GroupProfile row, or
    ''' "" on failure.
    ''' </summary>
    Private Function readXmlFile(ByRef lDataset As Data.DataSet, ByVal sImportLocation As String, ByVal sPassword As String, ByVal sPassStatus As Boolean) As String
        Dim tblCompName As New DataTable
        Dim blnReturn As Boolean

        Try
            If sPassStatus = True Then
                blnReturn = Decrypt(sImportLocation, sPassword)
                ' If Decrypt returns False, nothing is read, the DataSet stays empty, and the
                ' Tables.Count test below yields "".
                If blnReturn = True Then
                    Try
                        Using fs As New IO.FileStream(sImportLocation, FileMode.Open)
                            lDataset.ReadXml(fs)
                        End Using
                    Finally
                        ' Runs only after a successful decrypt, whether or not ReadXml succeeds,
                        ' so the file is put back in encrypted form. An exception here reaches the
                        ' outer Catch.
                        Encrypt(sImportLocation, sPassword)
                    End Try
                End If
            Else
                Using fs As New IO.FileStream(sImportLocation, FileMode.Open)
                    lDataset.ReadXml(fs)
                End Using
            End If
            If lDataset.Tables.Count > 0 Then
                ' IndexOf returns -1 when the table is missing, and Tables(-1) then throws. An
                ' empty table throws at Rows(0). Both cases end in the Catch with an empty result.
                tblCompName = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile"))

                readXmlFile = CStr(tblCompName.Rows(0)("GroupCode"))

            Else
                readXmlFile = ""
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            readXmlFile = ""
        End Try
    End Function

    ''' <summary>
    ''' Replaces the file on disk with its decrypted XML. It returns False when the file cannot be
    ''' loaded or when decryption fails, the latter being reported as a wrong password.
    ''' </summary>
    Private Function Decrypt(ByVal sLocation As String, ByVal sPassword As String) As Boolean
        Try
            Decrypt = True
            ' Create a new TripleDES service provider
            Dim tdes As New TripleDESCryptoServiceProvider

            Dim encoding As New UTF8Encoding
            Dim doc As New XmlDocument()

            Dim exml As New EncryptedXml()
            Dim ed As New EncryptedData()

            'Predefine length of Password
            sPassword = CheckPassword(sPassword)

            ' A VB array bound of 23 gives 24 bytes, a valid TripleDES key length. For an ASCII
            ' password of 23 characters, the last byte stays zero.
            Dim bKey(sPassword.Length) As Byte

            ' Get the binary value of the string 
            encoding.GetBytes(sPassword, 0, sPassword.Length, bKey, 0)

            Try
                ' Set the secret key for the tripleDESDecryptor object
                tdes.Key = bKey
                ' Load the encrypted XML file into the XmlDocument object
                doc.Load(sLocation)
            Catch exc As Exception
                gclsError.gf_ErrorHandler(exc, True)
                Return False
            End Try

            ' Find the EncryptedData element in the XmlDocument.
            Dim elementToDecrypt As XmlElement = CType(doc.GetElementsByTagName("EncryptedData")(0), XmlElement)

            ' Load the encrypted XML into an EncryptedData object
            ed.LoadXml(elementToDecrypt)

            ' A wrong key makes DecryptData throw, because the padding check fails. The file is
            ' left untouched, since Save is only reached after both calls succeed.
            Try
                ' Decrypt the data 
                Dim decrypted() As Byte = exml.DecryptData(ed, tdes)

                ' Replace the encrypted data with the decrypted data
                exml.ReplaceData(elementToDecrypt, decrypted)

                ' Save the decrypted file to disk
                doc.Save(sLocation)
            Catch exc As Exception
                gclsError.gf_ErrorHandler("ImportPasswordWrong", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                Return False
            End Try

        Catch ex As Exception
            ' Any other failure, such as a missing EncryptedData element or a key the provider
            ' rejects, returns False without a message.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Does the reverse of Decrypt. It encrypts the whole NewDataSet root element of a plaintext
    ''' file and writes the file back, so it must only run on a file that is currently decrypted.
    ''' </summary>
    Private Sub Encrypt(ByVal sLocation As String, ByVal sPassword As String)
        Dim doc As New XmlDocument()
        Dim exml As New EncryptedXml(doc)

        Dim tDes As New TripleDESCryptoServiceProvider()
        Dim encoding As New UTF8Encoding()
        Dim ed As New EncryptedData()

        doc.Load(sLocation)

        'Predefine length of Password
        sPassword = CheckPassword(sPassword)

        Dim bPass(sPassword.Length) As Byte

        encoding.GetBytes(sPassword, 0, sPassword.Length, bPass, 0)
        tDes.Key = bPass

        ' Passing False to EncryptData encrypts the element itself, tags included, matching the
        ' XmlEncElementUrl type set below. This lets ReplaceData in Decrypt restore the full root
        ' element.
        Dim elementToEncrypt As XmlElement = CType(doc.SelectSingleNode("/NewDataSet"), XmlElement)
        Dim encryptedElement() As Byte = exml.EncryptData(elementToEncrypt, tDes, False)

        ' Construct an EncryptedData object and populate it with the desired encryption information.
        ed.Type = EncryptedXml.XmlEncElementUrl
        ed.EncryptionMethod = New EncryptionMethod(EncryptedXml.XmlEncTripleDESUrl)
        ed.CipherData = New CipherData()
        ed.CipherData.CipherValue = encryptedElement

        ' The False argument replaces the whole element rather than only its content, so the saved
        ' file's root becomes EncryptedData. Decrypt finds that element by tag name.
        EncryptedXml.ReplaceElement(elementToEncrypt, ed, False)

        Try
            doc.Save(sLocation)
        Catch exc As Exception
            gclsError.gf_ErrorHandler(exc, True)
        End Try
    End Sub

    ''' <summary>
    ''' Forces the password to exactly 23 characters so that both directions derive the same key.
    ''' Longer passwords are cut. Shorter ones are padded with the first digit of each counter
    ''' value. For example, "abc" gets "0123456789" and then ten "1"s from the values 10 to 19.
    ''' </summary>
    Private Function CheckPassword(ByVal sPassword As String) As String
        Dim i As Integer
        Dim nLength As Integer
        If sPassword.Length > 23 Then
            sPassword = sPassword.Substring(0, 23)
        ElseIf sPassword.Length < 23 Then
            nLength = 23 - sPassword.Length
            For i = 0 To nLength - 1
                sPassword += i.ToString.Substring(0, 1)
            Next
        End If

        Return sPassword
    End Function

    ''' <summary>
    ''' Deletes a group through the stored procedure inside its own transaction. Any exception rolls
    ''' back and returns False with no message.
    ''' </summary>
    Private Function clearData(ByVal sCompanyId As String) As Boolean
        Dim sp_name As String

        Try
            sp_name = "Finproc_M_GroupProfileDelete"

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 100)

            clsConnection.gf_BeginTrans()

            params(0).Value = sCompanyId

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sp_name, params)

            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote. For example, with "a'b", iPos is 2, Left gives "a'" and Mid gives
    ''' "'b", producing "a''b". The next search starts at iPos+2, which skips the pair just made.
    ''' </summary>
    Private Function validSQLStr(ByVal InputString As String) As String
        Dim iPos As Integer = 0
        Dim i1 As Integer = 0

        iPos = InStr(InputString, "'")

        Do While iPos <> 0
            InputString = Microsoft.VisualBasic.Left(InputString, iPos) & Mid(InputString, iPos)
            i1 = InStr(iPos + 2, InputString, "'")
            iPos = i1
        Loop

        Return InputString
    End Function

    Private Function CreateNewCompany() As String
        Dim sSQL As String
        ' There are 33 slots, 0 to 32. They are filled out of order below, but each index is
        ' assigned exactly once.
        Dim params(32) As SqlParameter
        Dim sp_name As String

        Dim convDate As Date
        Dim eleDate As String()

        Try
            params(0) = New SqlParameter("@CurrentYear", SqlDbType.NVarChar, 20)
            params(1) = New SqlParameter("@GroupName", SqlDbType.NVarChar, 100)
            params(2) = New SqlParameter("@AccInCharge", SqlDbType.NVarChar, 100)
            params(4) = New SqlParameter("@FinControler", SqlDbType.NVarChar, 100)
            params(3) = New SqlParameter("@AccExecutive", SqlDbType.NVarChar, 100)
            params(5) = New SqlParameter("@IndustrySegment", SqlDbType.Bit)
            params(6) = New SqlParameter("@CountryLocationSegment", SqlDbType.Bit)
            params(7) = New SqlParameter("@CountryCustomerSegment", SqlDbType.Bit)
            params(12) = New SqlParameter("@Address1", SqlDbType.NVarChar, 100)
            params(13) = New SqlParameter("@Address2", SqlDbType.NVarChar, 100)
            params(14) = New SqlParameter("@Address3", SqlDbType.NVarChar, 100)
            params(15) = New SqlParameter("@TelephoneNo", SqlDbType.NVarChar, 20)
            params(16) = New SqlParameter("@FaxNo ", SqlDbType.NVarChar, 20)
            params(8) = New SqlParameter("@CurrentPL", SqlDbType.Int)
            params(9) = New SqlParameter("@RetainEarning", SqlDbType.Int)
            params(10) = New SqlParameter("@MiscAcc", SqlDbType.Int)
            params(11) = New SqlParameter("@ExDifference", SqlDbType.Int)
            params(18) = New SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            params(17) = New SqlParameter("@LoginId", SqlDbType.Int)
            params(21) = New SqlParameter("@CashFlowYearSetting", SqlDbType.Bit)
            params(22) = New SqlParameter("@CashFlowQuarterSetting", SqlDbType.Bit)
            params(23) = New SqlParameter("@CashFlowPeriodSetting", SqlDbType.Bit)
            params(19) = New SqlParameter("@CurrentPLPreAcq", SqlDbType.Int)
            params(32) = New SqlParameter("@GroupCodeRet", SqlDbType.NVarChar, 20)
            params(20) = New SqlParameter("@DisposalRealised", SqlDbType.Int)
            params(24) = New SqlParameter("@AssociateDebit", SqlDbType.Int)
            params(25) = New SqlParameter("@AssociateCredit", SqlDbType.Int)
            params(26) = New SqlParameter("@TaxOfAssociates", SqlDbType.Int)
            params(27) = New SqlParameter("@TransYearSetting", SqlDbType.Bit)
            params(28) = New SqlParameter("@TransQuarterSetting", SqlDbType.Bit)
            params(29) = New SqlParameter("@TransPeriodSetting", SqlDbType.Bit)
            params(30) = New SqlParameter("@MiscAcc_Open", SqlDbType.Int)
            params(31) = New SqlParameter("@PostEquityMovement", SqlDbType.Bit)


            sp_name = "Finproc_M_GroupProfileInsert"
            ' The output value is preset to "", so an empty value after the call counts as "no
            ' code returned".
            params(32).Direction = ParameterDirection.Output
            params(32).Value = ""

            params(0).Value = ""
            params(1).Value = ""
            params(4).Value = ""
            params(2).Value = ""
            params(3).Value = ""
            params(12).Value = ""
            params(13).Value = ""
            params(14).Value = ""
            params(15).Value = ""
            params(16).Value = ""
            params(5).Value = False
            params(6).Value = False
            params(7).Value = False
            params(8).Value = 0
            params(9).Value = 0
            params(10).Value = 0
            params(11).Value = 0
            params(17).Value = gLoginId
            params(18).Value = 0
            params(19).Value = 0
            params(24).Value = 0
            params(25).Value = 0
            params(26).Value = 0
            params(30).Value = 0
            params(21).Value = 0
            params(22).Value = 0
            params(23).Value = 0
            params(20).Value = 0
            params(27).Value = 0
            params(28).Value = 0
            params(29).Value = 0
            params(31).Value = 0

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sp_name, params)


            If params(32).Value <> "" Then
                Return CStr(params(32).Value)

            Else
                Return Nothing
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Grants the new company to user group 1 with login 1 and to user group 2 with login 2. It
    ''' then also grants it to every other login already in user group 2.
    ''' </summary>
    Private Sub AssignUserGroup(ByRef sCompanyId As String)
        Dim ds As DataSet
        Dim ds1 As DataSet
        Dim i As Integer
        Try
            ds = New DataSet
            ds = clsConnection.gf_ExecuteDataset("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('1', '" & validSQLStr(sCompanyId) & "','1' ) ")
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('2', '" & validSQLStr(sCompanyId) & "','2' ) ")
            ds.Dispose()
            ' The earlier inserts used logins 1 and 2, which this filter excludes, so only
            ' existing logins in group 2 get an extra row for this company.
            ds = clsConnection.gf_ExecuteDataset("SELECT DISTINCT LoginId FROM M_UserGroup_Access WITH (NOLOCK) WHERE LoginId <> 1 and LoginId <>2 and Fin_UserGroupCode=2")
            If ds.Tables(0).Rows.Count > 0 Then
                For i = 0 To ds.Tables(0).Rows.Count - 1
                    ds1 = clsConnection.gf_ExecuteDataset(CStr("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('2', '" & validSQLStr(sCompanyId) & "','" & ds.Tables(0).Rows(i)("LoginId") & "')"))
                Next
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Copies every row of dtbl into sTableName over a new connection built from the shared
    ''' connection string, and returns whether the write succeeded.
    ''' </summary>
    Public Function gf_BulkCopy(ByRef sTableName As String, ByRef dtbl As DataTable) As Boolean
        Dim cnString As String
        Dim cn As SqlClient.SqlConnection
        Try

            gf_BulkCopy = True
            cnString = clsConnection.strConnection
            cn = New SqlClient.SqlConnection(cnString)

            Using cn
                cn.Open()

                Using bulkCopy As New SqlClient.SqlBulkCopy(cn)
                    bulkCopy.DestinationTableName = sTableName
                    Try

                        ' Write from the source to the destination. 
                        bulkCopy.WriteToServer(dtbl)
                    Catch ex As Exception
                        ' A failed write is only printed to the console and returns False. A
                        ' failure to open the connection instead goes to the error handler.
                        cn.Close()
                        Console.WriteLine(ex.Message)
                        Return False
                    End Try
                    cn.Close()
                End Using
            End Using

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_BulkCopy = False
        End Try
    End Function
End Class
