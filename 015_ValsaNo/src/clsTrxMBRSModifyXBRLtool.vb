' Checks and reads a user-chosen XBRL file for an MBRS form, and offers DES text encryption and
' decryption. gf_Validate must pass, meaning the location box is not blank, before
' gf_UpdateMBRSXBRLFile uses that same text as the file path. The update reads the file twice:
' once into a DataSet to pick out named fact tables, and once into an XmlDocument for its raw
' markup. Encrypt and Decrypt share one key rule and one fixed IV, so only output from Encrypt
' with the same key can be reversed.
Imports System.Xml
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Class clsTrxMBRSModifyXBRLtool
    Inherits FMergeBusiness.clsData


    ''' <summary>
    ''' The required overrides have empty bodies, so each returns its type's default: False for the
    ''' Boolean ones and Nothing for gf_RetrieveRecord.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                   ByRef txtDefaultLoc As DrateTix.FMerge_TextBox) As Boolean
        Try

            gf_Validate = True
            ' Clearing first removes a message left by an earlier failed check once the field has
            ' been filled in.
            ErrorProvider.Clear()

            ' Text made only of spaces trims to "" and counts as blank.
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                Return False
            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    Function gf_UpdateMBRSXBRLFile(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef ProgressBar As Windows.Forms.ProgressBar, _
                                ByRef sFormName As String) As Boolean

        ' Holds the trimmed location text, which is then used directly as the file path.
        Dim colFileNameValue As Object
        Dim intCounter As Integer
        Dim xmlDoc As XmlDocument
        Dim intX As Integer
        Dim dt1 As DataTable
        Dim dt2 As DataTable
        Dim dt3 As DataTable
        Dim dt4 As DataTable
        Dim dt5 As DataTable


        Try

            gf_UpdateMBRSXBRLFile = True
            intCounter = 0
            colFileNameValue = txtDefaultLoc.Text.Trim

            Dim ds As New DataSet
            ' FileMode.Open throws if the path does not exist; the Catch below shows the message
            ' and returns False.
            Using fs As New FileStream(colFileNameValue, FileMode.Open)
                Dim readerSettings As New XmlReaderSettings()
                ' Ignoring the DTD and clearing the resolver stop the reader from fetching
                ' external DTDs or entities while the DataSet infers its tables.
                readerSettings.DtdProcessing = DtdProcessing.Ignore
                readerSettings.XmlResolver = Nothing
                ds.ReadXml(XmlReader.Create(fs, readerSettings))

            End Using

            ' Every table starts out empty, so a section missing from the file leaves zero rows
            ' rather than Nothing.
            dt1 = New DataTable()
            dt2 = New DataTable()
            dt3 = New DataTable()
            dt4 = New DataTable
            dt5 = New DataTable()

            With ds
                If .Tables.Count > 0 Then

                    ' IndexOf returns -1 when the DataSet inferred no table with that element
                    ' name; only then is the empty default kept.
                    If Not .Tables.IndexOf("IncreaseDecreaseThroughConversionOfConvertibleInstruments") = -1 Then
                        dt1 = New DataTable()
                        dt1 = .Tables(.Tables.IndexOf("IncreaseDecreaseThroughConversionOfConvertibleInstruments"))
                    End If

                    If Not .Tables.IndexOf("DividendsPaid") = -1 Then
                        dt2 = New DataTable()
                        dt2 = .Tables(.Tables.IndexOf("DividendsPaid"))
                    End If

                    If Not .Tables.IndexOf("RelatedPartyTransactionsKeyManagementPersonnelServiceFees") = -1 Then
                        dt3 = New DataTable()

                        dt3 = .Tables(.Tables.IndexOf("RelatedPartyTransactionsKeyManagementPersonnelServiceFees"))
                    End If

                    If Not .Tables.IndexOf("RelatedPartyTransactionsContributionToFund") = -1 Then
                        dt4 = .Tables(.Tables.IndexOf("RelatedPartyTransactionsContributionToFund"))
                    End If

                    If Not .Tables.IndexOf("CashFlowsFromLosingControlOfSubsidiariesOrOtherBusinessesClassifiedAsInvestingActivities") = -1 Then
                        dt5 = New DataTable()

                        dt5 = .Tables(.Tables.IndexOf("CashFlowsFromLosingControlOfSubsidiariesOrOtherBusinessesClassifiedAsInvestingActivities"))
                    End If

                End If
            End With

            xmlDoc = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            ' With no resolver, loading does not fetch external resources.
            xmlDoc.Load(colFileNameValue)
            ' InnerXml holds the markup of the root's children without the root element's own
            ' start and end tags.
            Dim strXML As String = xmlDoc.DocumentElement.InnerXml

            ' Chr(34) writes the double quotes around each attribute value, giving a complete
            ' element whose value is 0.
            Dim strAddXbTag As String = "<ifrs-smes:CashFlowsFromLosingControlOfSubsidiariesOrOtherBusinessesClassifiedAsInvestingActivities contextRef=" & Chr(34) & "fromto_20170101_20171231" & Chr(34) & " decimals=" & Chr(34) & "-3" & Chr(34) & " unitRef=" & Chr(34) & "MYR" & Chr(34) & ">0</ifrs-smes:CashFlowsFromLosingControlOfSubsidiariesOrOtherBusinessesClassifiedAsInvestingActivities>"

            intX = 0

        Catch ex As Exception
            ' Only the message text is shown, in an OK dialog with a stop icon.
            gclsError.gf_ErrorHandler(ex.Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop, True)
            gf_UpdateMBRSXBRLFile = False


        End Try
    End Function

    Public Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey As Byte() = New Byte() {}
        Dim IV As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            ' DES needs exactly 8 key bytes; a key shorter than 8 characters, or one whose first 8
            ' characters encode to more than 8 UTF-8 bytes, makes the encryptor throw.
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            Dim inputByteArray As Byte() = Encoding.UTF8.GetBytes(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' Padding rounds the data up to whole 8-byte blocks; for example, 5 ASCII characters
            ' become one 8-byte block, which is 12 Base64 characters, while exactly 8 bytes become
            ' 16 bytes, or 24 characters.
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            ' On failure the exception message is returned in place of ciphertext, so callers
            ' cannot tell the two apart by type.
            Return (ex.Message)
        End Try
    End Function

    Public Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey As Byte() = New Byte() {}
        Dim IV As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray As Byte() = New Byte(strText.Length) {}
        Try
            ' Uses the same 8-character key rule and IV as Encrypt; a different key or IV usually
            ' fails when the padding is checked.
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            ' Input that is not valid Base64 throws here, and the Catch returns the message text.
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray())
        Catch ex As Exception
            Return (ex.Message)
        End Try
    End Function

End Class
