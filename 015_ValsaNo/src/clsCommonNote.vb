''' -----------------------------------------------------------------------------
''' Project	 : ValsaNo
''' Class	 : clsCommonNote
''' -----------------------------------------------------------------------------
''' <summary>
''' This class handles the notes of the chart of account levels
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class clsCommonNote
    Inherits FMergeBusiness.clsData


#Region " Base Class Procedure"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function validate the data of the forms
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function saves the data of the forms
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function gets the information of the current record from the database
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function deletes the current record from the database
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function is used to initialize  the form 
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
#End Region

#Region " Custom Procedure"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function validate the data of the forms
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                          ByRef txtComment As DrateTix.FMerge_TextBox) As Boolean

        ' Validation fails only when the comment is empty or holds nothing but whitespace. The
        ' message comes from the "DefineData" error resource and is shown against the comment box.
        Try
            ' Clearing first removes a message left by an earlier failed attempt, so a comment
            ' that is now valid shows no old error.
            ErrorProvider.Clear()
            If txtComment.Text.Trim() = "" Then
                ErrorProvider.SetError(txtComment, FMergeBusiness.clsError.resourcesError.GetString("DefineData"))
                ' Exit Function here skips Return True, so the caller gets False and should not go
                ' on to save.
                gf_Validate = False
                Exit Function
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function saves the data of the forms
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Function gf_SaveRecord(ByRef iLevel As Integer, _
                                  ByRef sFinCode As String, _
                                  ByRef dtblL2Note As DataTable, _
                                  ByRef dtblL3Note As DataTable, _
                                  ByRef dtblL4Note As DataTable, _
                                  ByRef txtComment As DrateTix.FMerge_TextBox) As Boolean

        Dim drowNote As DataRow
        Dim drowNote3 As DataRow
        Dim drowNote4 As DataRow
        Try
            ' The result starts as True and only an exception or a failed removal below turns it
            ' False. An iLevel other than 2, 3 or 4 adds no row but still returns True.
            gf_SaveRecord = True

            ' Every existing note for this code at this level is removed before the new row is
            ' added, so the table keeps one live note per code. If the removal fails, no row is
            ' added and False is returned.
            If Not gf_DeleteRecord(iLevel, sFinCode, dtblL2Note, dtblL3Note, dtblL4Note) Then
                gf_SaveRecord = False
                Exit Function
            End If


            Select Case iLevel

                Case 2
                    With dtblL2Note
                        drowNote = .NewRow
                        drowNote("Fin_COA_LevelTwo_Code") = sFinCode
                        ' The note is stored trimmed at both ends, the same way at every level.
                        drowNote("Note") = Trim(txtComment.Text)
                        .Rows.Add(drowNote)
                    End With

                Case 3
                    With dtblL3Note
                        drowNote3 = .NewRow
                        drowNote3("Fin_COA_LevelThree_Code") = sFinCode
                        drowNote3("Note") = Trim(txtComment.Text)
                        .Rows.Add(drowNote3)
                    End With


                Case 4
                    With dtblL4Note
                        drowNote4 = .NewRow
                        drowNote4("Fin_COA_Code") = sFinCode
                        drowNote4("Note") = Trim(txtComment.Text)
                        .Rows.Add(drowNote4)
                    End With

            End Select


        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function deletes the current record from the note tables
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Function gf_DeleteRecord(ByRef iLevel As Integer, _
                                  ByRef sFinCode As String, _
                                  ByRef dtblL2Note As DataTable, _
                                  ByRef dtblL3Note As DataTable, _
                                  ByRef dtblL4Note As DataTable) As Boolean


        Try
            gf_DeleteRecord = True

            ' Each level has its own table and key column: level 2 uses Fin_COA_LevelTwo_Code,
            ' level 3 uses Fin_COA_LevelThree_Code, level 4 uses Fin_COA_Code. Any other iLevel
            ' deletes nothing.
            Select Case iLevel

                Case 2
                    If dtblL2Note.Rows.Count > 0 Then
                        Dim iRowCount As Integer

                        Dim r() As DataRow
                        ' Select returns every row with this code, so duplicate notes are all
                        ' removed, not just the first.
                        r = dtblL2Note.Select("Fin_COA_LevelTwo_Code = '" & sFinCode.Replace("'", "''") & "'")
                        If r.Length > 0 Then
                            ' The array is a snapshot taken by Select, so deleting rows does not
                            ' shift it. A row added since the last AcceptChanges leaves the table
                            ' at once. An unchanged row is only marked Deleted until the changes
                            ' are accepted or sent to the database.
                            For iRowCount = r.Length - 1 To 0 Step -1
                                r(iRowCount).Delete()
                            Next

                        End If
                    End If

                Case 3

                    If dtblL3Note.Rows.Count > 0 Then
                        Dim iRowCount As Integer

                        Dim r() As DataRow
                        r = dtblL3Note.Select("Fin_COA_LevelThree_Code = '" & sFinCode.Replace("'", "''") & "'")
                        If r.Length > 0 Then
                            For iRowCount = r.Length - 1 To 0 Step -1
                                r(iRowCount).Delete()
                            Next

                        End If
                    End If


                Case 4
                    If dtblL4Note.Rows.Count > 0 Then
                        Dim iRowCount As Integer

                        Dim r() As DataRow
                        r = dtblL4Note.Select("Fin_COA_Code = '" & sFinCode.Replace("'", "''") & "'")
                        If r.Length > 0 Then
                            For iRowCount = r.Length - 1 To 0 Step -1
                                r(iRowCount).Delete()
                            Next

                        End If
                    End If

            End Select

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function checks whether user has rights to either save or delete the form
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean, ByRef sCode As String) As Boolean

        Try
            gf_ValidateUserSecurities = True


            ' When blnIsSave is True the save right is checked; when it is False the delete right
            ' is checked. Both checks use form code sCode and the current UserGroupId.
            If blnIsSave Then
                Return clsData.gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                Return clsData.gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If

        Catch ex As Exception
            ' An error here counts as no rights, so the save or delete should not go ahead.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function
#End Region

End Class
