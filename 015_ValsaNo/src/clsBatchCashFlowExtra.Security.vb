' Checks whether the current user group may run the batch cash-flow entry form, and pairs Excel
' files in an import folder with entity rows in a grid. gf_AISelect validates the folder box,
' loads the group's entities, and lists the folder's .xls and .xlsx files into an in-memory table.
' It then looks for each entity's short description as a space-bounded word in the lowercased file
' names and writes the first hit into that row's FileName cell. If no row is ticked, every
' matching row gets ticked; otherwise only ticked rows are refreshed, and unmatched ones are
' blanked.
Imports System.Exception
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports System.Globalization.CultureInfo
Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports System.Data.Common
Imports System.IO
Imports DrateTix

Partial Public Class clsBatchCashFlowExtra
    Inherits FMergeBusiness.clsData

#Region "Sub & Function"
    ''' <summary>
    ''' Returns the result of gf_ValidateAllowProcessForm for the "CFDataEntryBatch" form and the
    ''' current UserGroupId; any exception is reported through gclsError and counts as a refusal.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' The initial True is always overwritten by the permission check unless that call
            ' throws.
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("CFDataEntryBatch", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    Public Sub gf_AISelect( _
        ByRef ErrorProvider As ErrorProvider, _
        ByRef txtImportLocation As FMerge_TextBox, _
        ByRef dgvDetails As FMerge_DataGridViewEntry, _
        ByRef ChkAll As CheckBox)
        Try
            ' Clears old markers so only errors from this run remain on the form.
            ErrorProvider.Clear()

            'Validation
            If gf_Validate( _
                ErrorProvider, _
                txtImportLocation _
            ) = False Then : Exit Sub : End If

            ' ChkAll is ticked before matching; it stays ticked on the early exits below and is
            ' cleared only when at least one file was matched.
            ChkAll.Checked = True

            '*------------------------------------------
            'Get the entity list
            '*------------------------------------------
            Dim dsRef As New DataSet
            Dim StrSQL As String = "SELECT Fin_Entity_Main_Code, Short_Description " & _
                                    "FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "WHERE Group_Code = '" & _
                                    CStr(GroupId).Replace("'", "''") & "' ORDER BY EntityFrontCode "
            ' The GroupId quotes are doubled before being embedded in the SQL text; the result
            ' maps Fin_Entity_Main_Code to Short_Description for the later lookups.
            dsRef = gf_ExecuteDataset(StrSQL)
            With dsRef
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty entity list for the group ends the run silently, with no
                        ' message shown.
                        If .Rows.Count = 0 Then : Exit Sub : End If
                    End With
                End If
            End With

            Dim dirInfo As DirectoryInfo
            Dim filText As FileInfo
            Dim filXls As FileInfo
            Dim strFile As String
            Dim strExt As String

            Dim dt As DataTable
            Dim dr As DataRow
            Dim rows() As DataRow
            Dim strFileNoExt As String
            Dim strDir As String = ""

            Dim file() As FileInfo
            Dim file2() As FileInfo
            dirInfo = New DirectoryInfo(txtImportLocation.Text)

            ' FileNameNoExtWithSpace holds the lowercased base name with a space added on each
            ' side, so a LIKE pattern can match whole words at the start, middle or end.
            dt = New DataTable
            With dt
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))
            End With

            ' Any error while listing the folder, such as a missing directory, is swallowed here,
            ' leaving the table empty so the NoExcelFolder message below is shown instead.
            Try
                file = dirInfo.GetFiles("*.xls")
                For Each filXls In file

                    ' A three-letter pattern like "*.xls" also returns .xlsx files, so this
                    ' exact-extension test keeps them from being added a second time by the next
                    ' loop.
                    If String.Equals(filXls.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        strFile = filXls.Name
                        strExt = filXls.Extension
                        strFileNoExt = filXls.Name
                        ' Example: "Alpha Fund.XLS" has extension ".XLS", which becomes "Alpha
                        ' Fund", then "alpha fund" after ToLower, and is stored as " alpha fund ".
                        strFileNoExt = strFileNoExt.Replace(strExt, "")
                        strFileNoExt = strFileNoExt.ToLower
                        dr = dt.NewRow
                        dr("FileName") = strFile
                        dr("ExtName") = strExt
                        dr("FileNameNoExt") = strFileNoExt
                        dr("FileNameNoExtWithSpace") = " " & strFileNoExt & " "
                        dr("FullName") = filXls.FullName
                        dr("Location") = txtImportLocation.Text
                        dt.Rows.Add(dr)
                    End If
                Next

                file2 = dirInfo.GetFiles("*.xlsx")
                For Each filText In file2
                    strFile = filText.Name
                    strExt = filText.Extension
                    strFileNoExt = filText.Name
                    strFileNoExt = strFileNoExt.Replace(strExt, "")
                    strFileNoExt = strFileNoExt.ToLower

                    dr = dt.NewRow
                    dr("FileName") = strFile
                    dr("ExtName") = strExt
                    dr("FileNameNoExt") = strFileNoExt
                    dr("FileNameNoExtWithSpace") = " " & strFileNoExt & " "
                    dr("FullName") = filText.FullName
                    dr("Location") = txtImportLocation.Text
                    dt.Rows.Add(dr)
                Next

            Catch ex As Exception

            End Try

            ' Neither pattern found a file, so the error is attached to the folder box and nothing
            ' in the grid changes.
            If dt.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            Dim FundId As String = ""
            Dim EntityCode As String = ""
            Dim intCol As Integer
            Dim intTotalSelected As Integer

            ' Exit For stops at the first ticked row, so intTotalSelected ends as 0 or 1 and only
            ' decides which branch runs below.
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intCol = 0 To .Rows.Count - 1
                        If .Rows(intCol).Cells("Select").Value = True Then
                            intTotalSelected = intTotalSelected + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            Dim intTotalSelectedNow As Integer = 0
            ' With nothing ticked, every grid row is tried, and rows that find a file are ticked
            ' automatically.
            If intTotalSelected = 0 Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intCol = 0 To .Rows.Count - 1
                            FundId = .Rows(intCol).Cells("Fin_Entity_Main_Code").Value
                            EntityCode = ""
                            ' Looks up the entity's short description by its code, doubling quotes
                            ' for the DataTable filter syntax.
                            rows = dsRef.Tables(0).Select("Fin_Entity_Main_Code = '" & FundId.Replace("'", "''") & "'")
                            If rows.Length > 0 Then
                                EntityCode = rows(0)("Short_Description")

                                gs_ReplaceFileNameNotAllowSpecialChar(EntityCode)

                                ' Lowercased to compare against the lowercased file names.
                                EntityCode = EntityCode.ToLower

                                ' Example: entity "alpha" matches " cash alpha flow " through '%
                                ' alpha %' but not " alphabet ". When several files match, rows(0)
                                ' is taken, which favours .xls files because they were added
                                ' first.
                                rows = dt.Select("FileNameNoExtWithSpace LIKE '% " & EntityCode.Replace("'", "''") & " %' OR FileNameNoExtWithSpace = ' " & EntityCode.Replace("'", "''") & " ' OR FileNameNoExtWithSpace LIKE '% " & EntityCode.Replace("'", "''") & " '")

                                If rows.Length > 0 Then
                                    .Rows(intCol).Cells("FileName").Value = rows(0)("FileName")
                                    .Rows(intCol).Cells("Select").Value = True
                                    intTotalSelectedNow = intTotalSelectedNow + 1
                                End If
                            End If
                        Next
                    End If
                End With
            Else
                ' With at least one row ticked, only ticked rows are refreshed. Their ticks are
                ' kept even when no file matches, but the FileName cell is blanked.
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intCol = 0 To .Rows.Count - 1
                            If .Rows(intCol).Cells("Select").Value = True Then
                                FundId = .Rows(intCol).Cells("Fin_Entity_Main_Code").Value
                                EntityCode = ""
                                rows = dsRef.Tables(0).Select("Fin_Entity_Main_Code = '" & FundId.Replace("'", "''") & "'")
                                If rows.Length > 0 Then
                                    EntityCode = rows(0)("Short_Description")

                                    gs_ReplaceFileNameNotAllowSpecialChar(EntityCode)

                                    EntityCode = EntityCode.ToLower

                                    rows = dt.Select("FileNameNoExtWithSpace LIKE '% " & EntityCode.Replace("'", "''") & " %' OR FileNameNoExtWithSpace = ' " & EntityCode.Replace("'", "''") & " ' OR FileNameNoExtWithSpace LIKE '% " & EntityCode.Replace("'", "''") & " '")

                                    If rows.Length > 0 Then
                                        .Rows(intCol).Cells("FileName").Value = rows(0)("FileName")
                                        intTotalSelectedNow = intTotalSelectedNow + 1
                                    Else
                                        .Rows(intCol).Cells("FileName").Value = ""
                                    End If

                                End If
                            End If
                        Next
                    End If
                End With
            End If

            ' No row found a file, so a warning is shown and ChkAll stays ticked.
            If intTotalSelectedNow = 0 Then
                gclsError.gf_ErrorHandler("NoFileNameMatch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            Else
                ChkAll.Checked = False
            End If

        Catch ex As Exception
            ' Any other failure in the matching run is reported through gclsError, with True
            ' passed instead of the False used in the permission check.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


#End Region

End Class
