' Keeps the per-period rows of a display dialog in a caller-owned DataTable and works on it in
' memory only, with no database calls. Rows are matched on Fin_Period_Code. The overloads read a
' period's values into the dialog's fields, validate two number boxes, remove a period's rows and
' append a new row. The required base overrides have empty bodies, so each returns the default
' value of its type.
Imports System.Windows.Forms
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports DrateTix

Public Class clsMInvTELNODORSetupDisp
    Inherits clsData

    Public pgTransactionYearType As String

    ''' <summary>
    ''' An empty Boolean function returns False.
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


#Region "Form Display"

    ''' <summary>
    ''' Copies FullyDisp, URPBf and URPReconBf of the first row whose period matches into the ByRef
    ''' strings, and returns True only when such a row exists. Example: for period code P3 with a
    ''' row (P3, "Yes", 100, 40), the strings become "Yes", 100 and 40 and the result is True.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sEditFinPeriodCode As String, ByRef sFullyDisp As String, _
                                      ByRef sURPBfAmt As String, ByRef sURPReconBfAmt As String, _
                                      ByRef dtblDisp As DataTable) As Boolean

        Try
            gf_RetrieveRecord = False

            Dim objDataset As New DataSet
            Dim drArray As DataRow()

            With dtblDisp
                If .Rows.Count > 0 Then
                    ' DataTable.Select returns only current rows by default, so rows marked
                    ' deleted by gf_DeleteRecord are not found here.
                    drArray = .Select("Fin_Period_Code = '" & sEditFinPeriodCode & "'")
                    If drArray.Length > 0 Then
                        sFullyDisp = IsDBStrNull(drArray(0).Item("FullyDisp"))
                        sURPBfAmt = IsDBNumberNull(drArray(0).Item("URPBf"))
                        sURPReconBfAmt = IsDBNumberNull(drArray(0).Item("URPReconBf"))

                        gf_RetrieveRecord = True

                    End If
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Rejects a negative value in either box. The error is placed on the first failing box and
    ''' checking stops there; zero passes. The provider is cleared first so that icons from an
    ''' earlier run do not linger.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtUnrealProfBF As FMerge_NumberBox, _
                                ByRef txtURPRecongBF As FMerge_NumberBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If IsDBNumberNull(txtUnrealProfBF.Text) < 0 Then
                ErrorProvider.SetError(txtUnrealProfBF, resourcesError.GetString("PositiveVal"))
                gf_Validate = False
                Exit Function
            End If

            If IsDBNumberNull(txtURPRecongBF.Text) < 0 Then
                ErrorProvider.SetError(txtURPRecongBF, resourcesError.GetString("PositiveVal"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Fails only when the percentage and the brought-forward unrealised profit are both zero.
    ''' Example: percentage 0 with profit 0 sets an error on the profit box, while percentage 5 with
    ''' profit 0 passes.
    ''' </summary>
    Public Function gf_ValidatePercentage(ByRef ErrorProvider As ErrorProvider, ByRef txtUnrealProfBF As FMerge_NumberBox, _
                                          ByRef txtPercentage As FMerge_NumberBox) As Boolean

        Try
            gf_ValidatePercentage = True
            ErrorProvider.Clear()

            If IsDBNumberNull(txtPercentage.Text) = 0 Then
                If IsDBNumberNull(txtUnrealProfBF.Text) = 0 Then
                    ErrorProvider.SetError(txtUnrealProfBF, resourcesError.GetString("DefUnrealProfitBF"))
                    gf_ValidatePercentage = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gf_ValidatePercentage = False
        End Try

    End Function

    ''' <summary>
    ''' Calls Delete on every current row of the period. Rows added since the last AcceptChanges
    ''' leave the table outright, while older rows stay marked Deleted. The result is True even when
    ''' no row matched.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sEditFinPeriodCode As String, ByRef dtblDisp As DataTable) As Boolean

        Try
            gf_DeleteRecord = True
            Dim drArray As DataRow()
            Dim intCnt As Integer

            With dtblDisp
                If .Rows.Count > 0 Then
                    drArray = .Select("Fin_Period_Code = '" & sEditFinPeriodCode & "'")
                    If drArray.Length > 0 Then
                        For intCnt = drArray.Length - 1 To 0 Step -1
                            With drArray(intCnt)
                                .Delete()
                            End With
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Appends a row for the period without looking for an existing row with the same code;
    ''' replacing a period's values therefore needs gf_DeleteRecord for that code first.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sEditFinPeriodCode As String, _
                                  ByRef sEditFinYearCode As String, _
                                  ByRef sEditPeriod As String, _
                                  ByRef dtblDisp As DataTable, _
                                  ByRef chkFullyDisp As CheckBox, _
                                  ByRef txtUnrealProfBF As FMerge_NumberBox, _
                                  ByRef txtURPRecongBF As FMerge_NumberBox) As Boolean
        Try
            gf_SaveRecord = True
            With dtblDisp
                Dim drNew As DataRow
                drNew = .NewRow
                drNew.Item("Fin_Period_Code") = sEditFinPeriodCode
                drNew.Item("Fin_Year_Code") = sEditFinYearCode
                drNew.Item("Period") = sEditPeriod
                ' FullyDisp is stored as the text "Yes" or "No", which gf_RetrieveRecord copies
                ' back as a string.
                If chkFullyDisp.Checked Then
                    drNew.Item("FullyDisp") = "Yes"
                Else
                    drNew.Item("FullyDisp") = "No"
                End If
                drNew.Item("URPBf") = IsDBNumberNull(txtUnrealProfBF.Text)
                drNew.Item("URPReconBf") = IsDBNumberNull(txtURPRecongBF.Text)

                .Rows.Add(drNew)
            End With

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Repeats the save/delete permission check of the setup class, with the same "AdvInterCoSetup"
    ''' key and the same write-back of UserGroupId.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            Dim strButtonName As String
            Dim strUserGroupCode As String
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                strButtonName = "AdvInterCoSetup"
                strUserGroupCode = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(strButtonName, strUserGroupCode)
                UserGroupId = CInt(strUserGroupCode)
                Exit Function
            Else
                strUserGroupCode = "AdvInterCoSetup"
                strButtonName = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(strUserGroupCode, strButtonName)
                UserGroupId = CInt(strButtonName)
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

#End Region

End Class
