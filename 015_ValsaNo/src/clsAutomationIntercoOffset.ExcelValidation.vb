' Validates an interco offset sheet read from Excel into a DataSet before it is imported.
' gf_ValidateExcelIntercoOffSetColumnName must run first. It checks the eight header captions of
' the first table and renames those columns to the short names that
' pf_ImportIntercoOffSetExcelValidation then reads row by row. Each problem found in a row is
' appended to a caller-supplied error log table through ps_ImportIntercoExcelValidation, which
' records the Excel column letter, the row number and a message chosen by error type. Both
' validation functions return False on any failed check or on an exception.
Imports Microsoft.Office.Interop
Imports FMergeBusiness

Imports System.Data.OleDb
Imports FMerge.Report

Partial Public Class clsAutomationIntercoOffset
    Inherits clsData

#Region ": Import COA From Excel :"

    ''---func: check the column captions and rename the columns
    ''---return True when all captions are as expected
    Function gf_ValidateExcelIntercoOffSetColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' Every caption is checked even after a mismatch, so each matching column is still
        ' renamed; the result only says whether all eight matched.
        Try
            gf_ValidateExcelIntercoOffSetColumnName = True

            With lExcelDataset
                ' With no tables, nothing is checked and the function returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Lowercasing the caption makes the comparison case-insensitive, but
                        ' spaces and punctuation must match exactly. A sheet with fewer than eight
                        ' columns makes .Columns(n) throw, and the Catch turns that into False.
                        If .Columns(0).Caption.ToString.ToLower <> "entity/reference entity" Then
                            gf_ValidateExcelIntercoOffSetColumnName = False
                        Else
                            ' These new names are the keys pf_ImportIntercoOffSetExcelValidation
                            ' reads, so that function fails unless this one ran first on matching
                            ' captions.
                            .Columns(0).ColumnName = "Entity"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "account code" Then
                            gf_ValidateExcelIntercoOffSetColumnName = False
                        Else
                            .Columns(1).ColumnName = "AccCode"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "account description" Then
                            gf_ValidateExcelIntercoOffSetColumnName = False
                        Else
                            .Columns(2).ColumnName = "AccDesc"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "dealing entity" Then
                            gf_ValidateExcelIntercoOffSetColumnName = False
                        Else
                            .Columns(3).ColumnName = "DealEntity"
                        End If


                        ' The header must keep the spaces inside the outer brackets; for example
                        ' "( Assets / (Liabilities), (Income) / Expenses )" matches after
                        ' lowercasing.
                        If .Columns(4).Caption.ToString.ToLower <> "( assets / (liabilities), (income) / expenses )" Then
                            gf_ValidateExcelIntercoOffSetColumnName = False
                        Else
                            .Columns(4).ColumnName = "Amount"
                        End If

                        If .Columns(5).Caption.ToString.ToLower <> "currency code" Then
                            gf_ValidateExcelIntercoOffSetColumnName = False
                        Else
                            .Columns(5).ColumnName = "CurrencyCode"
                        End If

                        If .Columns(6).Caption.ToString.ToLower <> "currency" Then
                            gf_ValidateExcelIntercoOffSetColumnName = False
                        Else
                            .Columns(6).ColumnName = "Currency"
                        End If


                        If .Columns(7).Caption.ToString.ToLower <> "exchange rate (default exchange rate if blank)" Then
                            gf_ValidateExcelIntercoOffSetColumnName = False
                        Else
                            .Columns(7).ColumnName = "Rate"
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelIntercoOffSetColumnName = False
        End Try
    End Function

    Function pf_ImportIntercoOffSetExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean
        Try
            Dim i As Integer
            ' Starts as True and turns False at the first failed check, but the loop keeps going
            ' so that errors from every row reach the log.
            pf_ImportIntercoOffSetExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            ' The logged row number is i + 1, a 1-based position among data rows,
                            ' so the first row under the headers is reported as 1.
                            For i = 0 To .Rows.Count - 1

                                Dim ValidateBoolean As Boolean = True

                                '---check null value in the specified cells
                                If clsExtended.IsDBStrNull(.Rows(i).Item("Entity")).Length = 0 Then
                                    ' Error type 0 builds its message from the last argument,
                                    ' giving "Entity/Reference entity is missing".
                                    ps_ImportIntercoExcelValidation(tblErrorLog, "A", i + 1, 0, "Entity/Reference entity")
                                    pf_ImportIntercoOffSetExcelValidation = False
                                    ValidateBoolean = False
                                End If

                                ' A row without an entity gets no further checks, so only its
                                ' entity error is logged.
                                If ValidateBoolean = True Then

                                    If clsExtended.IsDBStrNull(.Rows(i).Item("AccCode")).Length = 0 Then
                                        ps_ImportIntercoExcelValidation(tblErrorLog, "B", i + 1, 0, "Account code")
                                        pf_ImportIntercoOffSetExcelValidation = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(i).Item("AccDesc")).Length = 0 Then
                                        ps_ImportIntercoExcelValidation(tblErrorLog, "C", i + 1, 0, "Account description")
                                        pf_ImportIntercoOffSetExcelValidation = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(i).Item("DealEntity")).Length = 0 Then
                                        ps_ImportIntercoExcelValidation(tblErrorLog, "D", i + 1, 0, "Dealing entity")
                                        pf_ImportIntercoOffSetExcelValidation = False
                                    End If


                                    ' Amount is optional: a blank cell passes, and only a
                                    ' non-blank value that is not numeric is logged as type 3.
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("Amount")) <> "" Then
                                        If Not IsNumeric(.Rows(i).Item("Amount")) Then
                                            ps_ImportIntercoExcelValidation(tblErrorLog, "E", i + 1, 3)
                                            pf_ImportIntercoOffSetExcelValidation = False
                                        End If
                                    End If

                                    '----Mandatory for CurrencyCode and Currency
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("CurrencyCode")).Length <> 0 Or clsExtended.IsDBStrNull(.Rows(i).Item("Currency")).Length <> 0 Then

                                        If clsExtended.IsDBStrNull(.Rows(i).Item("CurrencyCode")).Length = 0 Then
                                            ps_ImportIntercoExcelValidation(tblErrorLog, "F", i + 1, 0, "Currency code")
                                            pf_ImportIntercoOffSetExcelValidation = False
                                        End If

                                        If clsExtended.IsDBStrNull(.Rows(i).Item("Currency")).Length = 0 Then
                                            ps_ImportIntercoExcelValidation(tblErrorLog, "G", i + 1, 0, "Currency")
                                            pf_ImportIntercoOffSetExcelValidation = False
                                        End If
                                    End If

                                    ' A blank rate is allowed, but a filled rate must be numeric
                                    ' and above zero. For example, "-1.5" is logged as type 2, "0"
                                    ' as type 1, "abc" as type 3, and "1.2" passes.
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("Rate")) <> "" Then
                                        If Not IsNumeric(.Rows(i).Item("Rate")) Then
                                            ps_ImportIntercoExcelValidation(tblErrorLog, "H", i + 1, 3)
                                            pf_ImportIntercoOffSetExcelValidation = False
                                        Else
                                            ' The negative and zero tests exclude each other, so a
                                            ' numeric rate gets at most one of these two messages.
                                            If clsExtended.IsDBNumberNull(.Rows(i).Item("Rate")) < 0 Then
                                                ps_ImportIntercoExcelValidation(tblErrorLog, "H", i + 1, 2)
                                                pf_ImportIntercoOffSetExcelValidation = False
                                            End If
                                            If clsExtended.IsDBNumberNull(.Rows(i).Item("Rate")) = 0 Then
                                                ps_ImportIntercoExcelValidation(tblErrorLog, "H", i + 1, 1)
                                                pf_ImportIntercoOffSetExcelValidation = False
                                            End If
                                        End If
                                    End If


                                End If

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception stops validation of all remaining rows. Errors logged before it stay in
            ' tblErrorLog.
            pf_ImportIntercoOffSetExcelValidation = False
            Exit Function
        End Try
    End Function

    '---store error log message 
    Private Function ps_ImportIntercoExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, _
        ByRef sRowCode As String, ByRef iErrorType As String, _
        Optional ByRef sErrorMsgPassIn As String = "") As Boolean
        Try
            With tblErrorLog
                ' tblErrorLog must already have ColumnIndex, RowCode and ErrorMsg columns. The new
                ' row is the last one, so Rows.Count - 1 indexes it.
                .Rows.Add()
                Dim intRecordCount As Integer = tblErrorLog.Rows.Count - 1

                .Rows(intRecordCount).Item("ColumnIndex") = sColumnIndex
                .Rows(intRecordCount).Item("RowCode") = sRowCode
                Dim sErrorMsg As String = ""

                ' iErrorType arrives as a String and is converted for comparison with the integer
                ' cases, so callers pass numbers such as 0 or 3. A value with no matching case
                ' leaves the message empty.
                Select Case iErrorType
                    Case 0
                        sErrorMsg = sErrorMsgPassIn & " is missing"

                    Case 1
                        sErrorMsg = "Exchange rate must not equal to zero"

                    Case 2
                        sErrorMsg = "You are just allow to define positive amount on this field"

                    Case 3
                        sErrorMsg = "This field must be numeric"

                    Case 4
                        sErrorMsg = "Decimal places are not permitted"

                    Case 5 '--additional account message
                        ' Types 5, 6, 7, 10 and 11 insert sErrorMsgPassIn into their text; types 8
                        ' and 9 ignore it.
                        sErrorMsg = "This " & sErrorMsgPassIn & " description doesn’t exists in the system." & vbCrLf & "Please just define the actual entity on this field"

                    Case 6 '--additional account message
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system." & vbCrLf & "You are just allowed to select assets & liabilities account or profit/loss account only"

                    Case 7 '--additional account message
                        sErrorMsg = "This " & sErrorMsgPassIn & " description doesn’t exists in the system."

                    Case 8 '--additional dealing entity message
                        sErrorMsg = "The selected entity cannot be same as dealing entity."

                    Case 9 '--additional contra entity message
                        sErrorMsg = "This field only allows selected Contra Entity or any reference entities"

                    Case 10 '--additional refer entity message
                        sErrorMsg = "This field only allows selected entity (" & sErrorMsgPassIn & ") or any reference entities"

                    Case 11 '--additional entity message
                        sErrorMsg = "You are just allow to define " & sErrorMsgPassIn & " on this field"

                End Select

                .Rows(intRecordCount).Item("ErrorMsg") = sErrorMsg
            End With
        Catch ex As Exception
            ' A failure here is swallowed, so one failed log write does not stop the validation
            ' loop that called it.
            Exit Function
        End Try
    End Function

#End Region

End Class
