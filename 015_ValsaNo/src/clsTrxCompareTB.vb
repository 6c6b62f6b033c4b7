' Keeps a trial-balance DataTable of codes, descriptions and debit or credit amounts for the
' compare module. gf_Validate checks a typed code and description against the rows already in
' dtblTB, and gf_SaveRecord appends one row with the amount split by sign into Debit or Credit.
' gf_SaveRecord does no checks of its own, so the uniqueness rules hold only when gf_Validate
' passes first. gf_ValidateUserSecurities grants save or delete from the same CompareModuleTranx
' rights that clsTrxCompareMap uses.
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness

Public Class clsTrxCompareTB
    Inherits FMergeBusiness.clsData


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
    ''' Same order as the mapping check: blank code, blank description, a space in the untrimmed
    ''' code, then the code against dtblTB. Any existing row with the same AccSource fails, with
    ''' NewCodeRedun when its Description differs and DupRecordDetect on both boxes when it matches.
    ''' Example: with (A100, Cash) present, A100 with Bank is refused as redundant.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef dtblTB As DataTable) As Boolean
        Try
            ErrorProvider.Clear()
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidXBRLSetCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ' --- Display error message if description is empty ---
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            Else
                If txtCode.Text.Contains(" ") Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

                If dtblTB.Rows.Count > 0 Then
                    Dim strNewCode As String = Trim(txtCode.Text)
                    ' Quotes are doubled so the typed values stay inside the Select filter's
                    ' string literals.
                    strNewCode = strNewCode.Replace("'", "''")
                    Dim strNewDes As String = Trim(txtDescription.Text)
                    strNewDes = strNewDes.Replace("'", "''")
                    Dim drs() As DataRow = dtblTB.Select("AccSource = '" & strNewCode & "' AND Description <> '" & strNewDes & "'")
                    If drs.Length > 0 Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("NewCodeRedun"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                If dtblTB.Rows.Count > 0 Then
                    Dim strNewCode As String = Trim(txtCode.Text)
                    strNewCode = strNewCode.Replace("'", "''")
                    Dim strNewDes As String = Trim(txtDescription.Text)
                    strNewDes = strNewDes.Replace("'", "''")
                    Dim drs() As DataRow = dtblTB.Select("AccSource = '" & strNewCode & "' AND Description = '" & strNewDes & "'")
                    If drs.Length > 0 Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("DupRecordDetect"))
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("DupRecordDetect"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                gf_Validate = True
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True unless an exception is thrown. The row is added only at the end, so a failed
    ''' amount conversion leaves dtblTB unchanged and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dtblTB As DataTable, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef txtAmount As FMerge_NumberBox) As Boolean

        Try

            gf_SaveRecord = True

            With dtblTB
                Dim drNewRow As DataRow
                drNewRow = .NewRow

                drNewRow.Item("AccSource") = Trim(txtCode.Text)
                drNewRow.Item("Description") = Trim(txtDescription.Text)
                ' The sign picks the column. Zero or more goes to Debit, and a negative amount is
                ' made positive and goes to Credit. The digits argument is left out, so the
                ' regional setting gives the decimal places. Under en-US, -1234.4 gives Debit "0"
                ' and Credit "1,234.40".
                If CDbl(IsDBNumberNull(txtAmount.Text)) >= 0 Then
                    drNewRow.Item("Debit") = FormatNumber(IsDBNumberNull(txtAmount.Text))
                    drNewRow.Item("Credit") = "0"
                Else
                    drNewRow.Item("Debit") = "0"
                    drNewRow.Item("Credit") = FormatNumber((IsDBNumberNull(txtAmount.Text) * -1))
                End If

                .Rows.Add(drNewRow)
            End With

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' True checks save rights and False checks delete rights on CompareModuleTranx for
    ''' UserGroupId; an exception returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try

            ' --- Assume true ---
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                Return gf_ValidateAllowSaveForm("CompareModuleTranx", UserGroupId)
            Else
                Return gf_ValidateAllowDeleteForm("CompareModuleTranx", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function
End Class
