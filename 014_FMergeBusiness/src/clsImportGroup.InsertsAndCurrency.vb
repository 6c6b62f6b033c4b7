' Imports group master data from an XML file into the database and maintains currency rates. For a
' password-protected import, readXmlFile decrypts the file in place with Decrypt, loads it into a
' DataSet, then re-encrypts it with Encrypt. Both derive the TripleDES key from the password
' through CheckPassword, so the same password must be given to both steps. The insert helpers find
' a row in that DataSet, push its values through a stored procedure and hand back the code
' returned in an output parameter. clsCurrency fills an entry grid from the currency select
' procedure and writes each grid row back through the update procedure, and both methods rely on
' one shared column order.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Windows.Forms
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security
Imports System.Security.Cryptography.Xml
Imports ExcelLibrary.SpreadSheet
Imports System.Drawing.Color

Partial Public Class clsImportGroup
    Inherits clsData

#Region " private method"
    Private Function pf_InsertCOALevelFour(ByRef lDataset As DataSet, ByVal sImportedFinCOACode As String, ByRef sCOACode As String, ByRef sCOADesc As String) As String
        Try
            Dim ltbl As New DataTable
            Dim param1 As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim param2 As SqlParameter = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim param3 As SqlParameter = New SqlParameter("@COA_Code", SqlDbType.NVarChar, 100)
            Dim param4 As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim param5 As SqlParameter = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            Dim param6 As SqlParameter = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Dim param7 As SqlParameter = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            Dim param8 As SqlParameter = New SqlParameter("@Schedule_Nine", SqlDbType.Bit)
            Dim param9 As SqlParameter = New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            Dim param10 As SqlParameter = New SqlParameter("@Remarks", SqlDbType.NVarChar, 100)
            Dim param11 As SqlParameter = New SqlParameter("@LoginId", SqlDbType.Int)
            Dim param12 As SqlParameter = New SqlParameter("@Fin_COA_CodeReturn", SqlDbType.Int)

            ' When the table is absent, IndexOf gives -1, the indexed lookup throws, and gclsError
            ' reports the exception.
            ltbl = lDataset.Tables(lDataset.Tables.IndexOf("M_COA_LevelFour"))

            For iCnt As Integer = 0 To ltbl.Rows.Count - 1
                If sImportedFinCOACode = ltbl.Rows(iCnt).Item("Fin_COA_Code") Then

                    ' The output parameter is prepared only inside the match, so its Value stays
                    ' unset for an unmatched code, and the check after the loop turns that into 0.
                    param12.Direction = ParameterDirection.Output
                    param12.Value = ""

                    ' Zero is sent for @Fin_COA_Code, and the code the procedure assigns comes
                    ' back through @Fin_COA_CodeReturn.
                    param2.Value = 0

                    param1.Value = gCompanyCode
                    param3.Value = sCOACode
                    param4.Value = sCOADesc

                    ' The parent level-three code is resolved from the imported row's own code and
                    ' description before the level-four row is inserted.
                    param5.Value = pf_RetrieveCOALevelThree(lDataset, sImportedFinCOACode, ltbl.Rows(iCnt).Item("COA_LevelThree_Code"), ltbl.Rows(iCnt).Item("LevelThree_Desc"))

                    param6.Value = pf_RetrieveSubCategory(lDataset, ltbl.Rows(iCnt).Item("Fin_SubCategoryCode"))

                    param7.Value = ltbl.Rows(iCnt).Item("Fin_CashFlowCode")
                    param8.Value = ltbl.Rows(iCnt).Item("Schedule_Nine")
                    param9.Value = ltbl.Rows(iCnt).Item("Fin_AccountTypeCode")
                    param10.Value = ltbl.Rows(iCnt).Item("Remarks")
                    param11.Value = gLoginId


                    gf_ExecuteStoredProcedure(True, 4, "Finproc_M_COA_LevelFourInsert", param2, param1, param3, param4, param5, param6, param7, param8, param9, param10, param11, param12)

                    ' Only the first matching row is inserted, and later rows with the same
                    ' imported code are ignored.
                    Exit For
                End If
            Next
            ltbl = Nothing
            If Not param12.Value = Nothing Then
                pf_InsertCOALevelFour = param12.Value
            Else
                pf_InsertCOALevelFour = 0
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Function pf_InsertIndustries(ByRef sIndustryCode As String, ByRef sIndustryDesc As String) As String

        Try
            Dim param1 As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim param2 As SqlParameter = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim param3 As SqlParameter = New SqlParameter("@IndustriesCode", SqlDbType.NChar, 20)
            Dim param4 As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim param5 As SqlParameter = New SqlParameter("@LoginId", SqlDbType.Int)
            Dim param6 As SqlParameter = New SqlParameter("@FinIndustriesCodeReturn", SqlDbType.Int)

            Dim strStoredProc As String = "Finproc_M_IndustryInsert"

            param6.Direction = ParameterDirection.Output
            param6.Value = ""

            param2.Value = 0

            param1.Value = gCompanyCode
            param3.Value = sIndustryCode
            param4.Value = sIndustryDesc
            param5.Value = gLoginId

            gf_ExecuteStoredProcedure(True, 4, strStoredProc, param1, param2, param3, param4, param5, param6)

            If Not param6.Value = Nothing Then
                pf_InsertIndustries = param6.Value
            Else
                pf_InsertIndustries = ""
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a cash-flow transaction header for the first M_CashFlow_TransactionHeader row that
    ''' matches both sTrxHeaderCode and sTrxHeaderDesc, and links it to sHeaderCode. Returns the
    ''' output code, or 0 when nothing matches. sHeaderDesc is not read.
    ''' </summary>
    Private Function pf_InsertTransactionHeader(ByRef lDataset As DataSet, ByRef sTrxHeaderCode As String, ByRef sTrxHeaderDesc As String, ByRef sHeaderCode As String, ByRef sHeaderDesc As String) As String
        Try
            Dim ltbl As New DataTable
            Dim param1 As SqlParameter = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            Dim param2 As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim param3 As SqlParameter = New SqlParameter("@TransactionHeaderCode", SqlDbType.NVarChar, 20)
            Dim param4 As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar)
            Dim param5 As SqlParameter = New SqlParameter("@Show", SqlDbType.Bit)
            Dim param6 As SqlParameter = New SqlParameter("@Fin_HeaderCode", SqlDbType.Int)
            Dim param7 As SqlParameter = New SqlParameter("@LoginId", SqlDbType.Int)
            Dim param8 As SqlParameter = New SqlParameter("@FinTransactionHeaderCodeReturn", SqlDbType.Int)

            ltbl = lDataset.Tables(lDataset.Tables.IndexOf("M_CashFlow_TransactionHeader"))

            For icnt As Integer = 0 To ltbl.Rows.Count - 1
                ' Both code and description must match, so a row with the right code but a
                ' different description is skipped. VB And evaluates both comparisons.
                If sTrxHeaderCode = ltbl.Rows(icnt).Item("Fin_TransactionHeaderCode") And sTrxHeaderDesc = ltbl.Rows(icnt).Item("Description") Then

                    param8.Direction = ParameterDirection.Output
                    param8.Value = ""

                    param1.Value = 0

                    param2.Value = gCompanyCode
                    ' An empty string goes to @TransactionHeaderCode, so only the description and
                    ' the header link come from the caller.
                    param3.Value = ""
                    param4.Value = sTrxHeaderDesc

                    ' Every header inserted here is flagged to be shown.
                    param5.Value = True

                    param6.Value = sHeaderCode
                    param7.Value = gLoginId

                    gf_ExecuteStoredProcedure(True, 4, "Finproc_M_CashFlow_TransactionHeaderInsert", param1, param2, param3, param4, param5, param6, param7, param8)

                    Exit For
                End If
            Next
            ltbl = Nothing
            If Not param8.Value = Nothing Then
                pf_InsertTransactionHeader = param8.Value
            Else
                pf_InsertTransactionHeader = 0
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads the import file into lDataset. When sPassStatus is set, the file on disk is decrypted,
    ''' read, and re-encrypted in the Finally block, so it returns to encrypted form even if ReadXml
    ''' throws. If Decrypt returns False, nothing is read and the DataSet stays unchanged. Errors
    ''' are reported through gclsError and yield "".
    ''' </summary>
    Private Function readXmlFile(ByRef lDataset As DataSet, ByVal sImportLocation As String, ByVal sPassword As String, ByVal sPassStatus As Boolean) As String
        Dim ltbl As DataTable = New DataTable
        Try
            If sPassStatus = True Then
                If Me.Decrypt(sImportLocation, sPassword) = True Then
                    Try
                        Using fsRead As FileStream = New FileStream(sImportLocation, FileMode.Open)
                            ' DTD processing is prohibited and no resolver is set, so the reader
                            ' neither parses DTDs nor fetches external resources.
                            lDataset.ReadXml(XmlReader.Create(fsRead, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
                        End Using
                    Finally
                        ' Encrypt reloads the now-plain file and encrypts its NewDataSet root
                        ' again with the same password.
                        Me.Encrypt(sImportLocation, sPassword)
                    End Try
                End If
            Else
                Using fsRead As FileStream = New FileStream(sImportLocation, FileMode.Open)
                    lDataset.ReadXml(XmlReader.Create(fsRead, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
                End Using
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Replaces the first EncryptedData element of the file at sLocation with its decrypted content
    ''' and saves the result over the same file. Returns False after reporting through gclsError
    ''' when the key or file cannot be loaded, when decryption or saving fails (shown as
    ''' ImportPasswordWrong), or on any other error. Otherwise it returns the True set on its first
    ''' line.
    ''' </summary>
    Private Function Decrypt(ByVal sLocation As String, ByVal sPassword As String) As Boolean
        Try
            Decrypt = True
            Dim Des As New TripleDESCryptoServiceProvider 'Declaration and instantiation of the service provider

            Dim utfD As New UTF8Encoding 'instance for getting the bytes

            Dim xmlDoc As XmlDocument

            Dim encryptedElement As XmlElement

            Dim xmlEncrypt As EncryptedXml

            Dim encryptedData As EncryptedData

            Dim key() As Byte

            xmlDoc = New XmlDocument 'instantiation
            xmlDoc.XmlResolver = Nothing
            xmlEncrypt = New EncryptedXml

            encryptedData = New EncryptedData

            ' The password is normalised to 23 characters exactly as in Encrypt, so one password
            ' yields the same key in both methods.
            sPassword = CheckPassword(sPassword)

            ' ReDim with upper bound Length creates Length + 1 elements: 24 bytes for the
            ' 23-character password, which is the 192-bit size TripleDES takes. With 23
            ' single-byte characters, the last byte keeps its default value.
            ReDim key(sPassword.Length)
            utfD.GetBytes(sPassword, 0, sPassword.Length, key, 0) 'getting the bytes for the password

            Try
                ' An invalid key throws here and is handled together with a failed file load
                ' below.
                Des.Key = key 'set the key. This must be exactly the same as the key used to encrypt the data

                xmlDoc.Load(sLocation) 'load xmldocument
            Catch e As Exception
                gclsError.gf_ErrorHandler(e, True)

                Return False
            End Try

            ' Only the first EncryptedData element is decrypted, and Encrypt produces exactly one
            ' by replacing the root. If the file has none, LoadXml receives Nothing, and the outer
            ' handler returns False.
            encryptedElement = xmlDoc.GetElementsByTagName("EncryptedData").Item(0)
            encryptedData.LoadXml(encryptedElement)

            Try
                'Decrypt the encrypted data

                Dim rgbOutput As Byte()
                ' A wrong password gives a different key, so any failure from here through the
                ' save is reported as ImportPasswordWrong instead of as the raw exception.
                rgbOutput = xmlEncrypt.DecryptData(encryptedData, Des)

                'replace the encryptedData element by the original one
                xmlEncrypt.ReplaceData(encryptedElement, rgbOutput)

                ' The encrypted file is overwritten with plaintext, and readXmlFile re-encrypts it
                ' after reading.
                xmlDoc.Save(sLocation) ' the decrypted document
            Catch e As Exception
                gclsError.gf_ErrorHandler("ImportPasswordWrong", MessageBoxButtons.OK, MessageBoxIcon.Information, True)

                Return False
            End Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Encrypts the whole /NewDataSet root element of the file at sLocation with TripleDES under
    ''' the password-derived key and writes the result back to the same file. The root is replaced
    ''' by an EncryptedData element of type Element, which is what Decrypt looks for and restores.
    ''' Only the save is guarded; load and encryption errors propagate to the caller, which inside
    ''' readXmlFile means its outer handler.
    ''' </summary>
    Private Sub Encrypt(ByVal sLocation As String, ByVal sPassword As String)
        Dim xmlDoc As XmlDocument = New XmlDocument 'instantiation
        xmlDoc.XmlResolver = Nothing

        Dim xmlEncrypt As EncryptedXml = New EncryptedXml(xmlDoc)

        Dim Des As New TripleDESCryptoServiceProvider 'Declaration and instantiation of the service provider

        Dim utfD As New UTF8Encoding 'instance for getting the bytes

        Dim ed As New EncryptedData 'must be at instance ed i declare first

        Dim rgbOutput As Byte()
        xmlDoc.Load(sLocation)

        sPassword = CheckPassword(sPassword)

        Dim key(sPassword.Length) As Byte

        utfD.GetBytes(sPassword, 0, sPassword.Length, key, 0) 'getting the bytes for the password

        Des.Key = key

        ' The root element must be named NewDataSet; otherwise element is Nothing and EncryptData
        ' fails.
        Dim element As XmlElement = xmlDoc.SelectSingleNode("/NewDataSet")

        ' False encrypts the element itself rather than only its content, which matches the
        ' XmlEncElementUrl type recorded below.
        rgbOutput = xmlEncrypt.EncryptData(element, Des, False)

        ed.Type = EncryptedXml.XmlEncElementUrl

        ed.EncryptionMethod = New EncryptionMethod(EncryptedXml.XmlEncTripleDESUrl)

        ed.CipherData = New CipherData

        ed.CipherData.CipherValue = rgbOutput

        EncryptedXml.ReplaceElement(element, ed, False) 'False means that the whole container is replaced including the tag

        Try
            xmlDoc.Save(sLocation) 'Save the file

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Forces the password to exactly 23 characters. Longer passwords are cut, and shorter ones are
    ''' padded with the first digit of each counter value. Example: "abc" needs 20 more, so counters
    ''' 0 to 9 add "0123456789" and counters 10 to 19 add ten "1"s, giving
    ''' "abc01234567891111111111".
    ''' </summary>
    Private Function CheckPassword(ByVal sPassword As String) As String
        If sPassword.Length > 23 Then
            sPassword = sPassword.Substring(0, 23)

        ElseIf sPassword.Length < 23 Then
            Dim count As Integer = 23 - sPassword.Length 'pengurangan
            For X As Integer = 0 To count - 1
                sPassword += CStr(X).Substring(0, 1) 'pertambahan
            Next
        End If
        Return sPassword
    End Function
#End Region
End Class

Public Class clsCurrency
    Inherits clsData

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
    ''' Rebuilds the grid's six columns, loads the currencies for gCompanyCode and copies each one
    ''' into a grid row. gf_SaveRecord reads cells by these column indexes, so the two methods must
    ''' change together. Returns True after loading, False if copying rows fails, and the default
    ''' False if anything else throws.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry, ByRef chkAll As CheckBox) As Boolean
        Try
            If dgvCurrency.Columns.Count > 0 Then dgvCurrency.Columns.Clear()

            dgvCurrency.Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
            dgvCurrency.Columns(0).HeaderText = "Fin_CurrencyCode"
            dgvCurrency.Columns(0).Visible = False

            dgvCurrency.Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
            dgvCurrency.Columns(1).HeaderText = "GroupCode"
            dgvCurrency.Columns(1).Visible = False

            dgvCurrency.Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
            dgvCurrency.Columns(2).HeaderText = "Currency Code"
            ' Widths scale with header length: "Currency Code" has 13 characters, so 13 × 8 = 104
            ' pixels. Likewise Description is 11 × 25 = 275 and Symbol is 6 × 10 = 60.
            dgvCurrency.Columns(2).Width = Len(dgvCurrency.Columns(2).HeaderText) * 8

            dgvCurrency.Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
            dgvCurrency.Columns(3).HeaderText = "Description"
            dgvCurrency.Columns(3).Width = Len(dgvCurrency.Columns(3).HeaderText) * 25
            ' Description is display-only, though gf_SaveRecord still sends its value back.
            dgvCurrency.Columns(3).ReadOnly = True

            dgvCurrency.Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
            dgvCurrency.Columns(4).HeaderText = "Symbol"
            dgvCurrency.Columns(4).Width = Len(dgvCurrency.Columns(4).HeaderText) * 10

            dgvCurrency.Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
            dgvCurrency.Columns(5).HeaderText = "Rate"
            ' The Rate column is 4 × 22 = 88 pixels when chkAll is checked and 4 × 26 = 104
            ' otherwise.
            If chkAll.Checked = True Then
                dgvCurrency.Columns(5).Width = Len(dgvCurrency.Columns(5).HeaderText) * 22
            Else
                dgvCurrency.Columns(5).Width = Len(dgvCurrency.Columns(5).HeaderText) * 26
            End If
            dgvCurrency.AddNumberBox(True, 13, 0)

            Dim param1 As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim param2 As SqlParameter = New SqlParameter("@Type", SqlDbType.Int)
            Dim lStrStoredProc As String = "Finproc_M_CurrencySelect"

            Dim lDataset As DataSet

            param1.Value = gCompanyCode
            ' The checkbox state reaches the select procedure as @Type, 1 when checked and 0
            ' otherwise.
            If chkAll.Checked = True Then
                param2.Value = 1
            Else
                param2.Value = 0
            End If

            lDataset = gf_ExecuteStoredProcedureDataSet(4, lStrStoredProc, param1, param2)

            If lDataset.Tables(0).Rows.Count > 0 Then
                ' All rows are added in one call so the loop below can fill them by index.
                dgvCurrency.Rows.Add(lDataset.Tables(0).Rows.Count)

                Try
                    For iCnt As Integer = 0 To lDataset.Tables(0).Rows.Count - 1
                        With dgvCurrency.Rows(iCnt)
                            .Cells(0).Value = lDataset.Tables(0).Rows(iCnt).Item("Fin_CurrencyCode")
                            .Cells(1).Value = lDataset.Tables(0).Rows(iCnt).Item("GroupCode")
                            .Cells(2).Value = lDataset.Tables(0).Rows(iCnt).Item("CurrencyCode")
                            .Cells(3).Value = lDataset.Tables(0).Rows(iCnt).Item("Description")
                            .Cells(4).Value = lDataset.Tables(0).Rows(iCnt).Item("CurrencySymbol")
                            .Cells(5).Value = lDataset.Tables(0).Rows(iCnt).Item("Rate")
                        End With
                    Next
                Catch ex As Exception
                    gclsError.gf_ErrorHandler(ex, True)
                    Return False
                End Try
                ' Disabling the new-row placeholder keeps a blank row out of RowCount, which
                ' gf_SaveRecord loops over. This happens only when at least one currency was
                ' loaded.
                dgvCurrency.AllowUserToAddRows = False
                dgvCurrency.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End If
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Sends every grid row to the currency update procedure, keyed by the hidden Fin_CurrencyCode
    ''' in column 0; the GroupCode column is not sent. The same parameter objects are reused, with
    ''' each row overwriting their values before its call. Returns True once all rows are sent; an
    ''' exception stops the loop and the default False is returned.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim param1 As SqlParameter = New SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            Dim param2 As SqlParameter = New SqlParameter("@CurrencyCode", SqlDbType.NVarChar)
            Dim param3 As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar)
            Dim param4 As SqlParameter = New SqlParameter("@CurrencySymbol", SqlDbType.NVarChar)
            Dim param5 As SqlParameter = New SqlParameter("@Rate", SqlDbType.Float)

            Dim lStrStoredProc As String = "Finproc_M_CurrencyUpdate"

            With dgvCurrency
                For iCnt As Integer = 0 To .RowCount - 1

                    param1.Value = .Rows(iCnt).Cells(0).Value
                    param2.Value = .Rows(iCnt).Cells(2).Value
                    param3.Value = .Rows(iCnt).Cells(3).Value
                    param4.Value = .Rows(iCnt).Cells(4).Value
                    param5.Value = .Rows(iCnt).Cells(5).Value


                    gf_ExecuteStoredProcedure(4, lStrStoredProc, param1, param2, param3, param4, param5)
                Next
            End With
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
