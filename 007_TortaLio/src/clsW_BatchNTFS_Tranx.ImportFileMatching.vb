' Matches Excel workbooks in a chosen folder to the entity rows of a grid and writes each match
' into the row's FileName cell. gf_AISelect loads the group's entity codes and short descriptions,
' lists every .xls and .xlsx file into an in-memory table of lowercased, space-padded names, then
' searches that table for each entity's short description as a whole word. If no grid row is
' selected, every row is searched and matched rows get ticked; otherwise only the selected rows
' are searched and unmatched ones are blanked. EscapeLikeValue makes the short description literal
' inside the DataTable LIKE filters.
Imports FMergeBusiness
Imports ValsaNo
Imports Microsoft.Office.Interop
Imports MelbeTor
Imports RalviRel
Imports System.Data.SqlClient

Imports System.IO
Imports System.Data.OleDb

Partial Public Class clsW_BatchNTFS_Tranx
    Inherits clsData


    ''' <summary>
    ''' Fills the FileName cell of entity grid rows with a matching workbook from the chosen folder.
    ''' A file matches when the entity's short name appears in the file name as a whole
    ''' space-separated word.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, _
                         ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                         ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef ChkAll As CheckBox)
        Try
            ErrorProvider.Clear()
            ' A failed validation exits here, before ChkAll or any grid cell is touched.
            If Not gf_Validate(ErrorProvider, txtImportLocation) Then Exit Sub

            ' ChkAll is ticked up front and cleared again only when at least one file matches, so
            ' any early exit or a zero-match run leaves it ticked.
            ChkAll.Checked = True

            Dim sSQL As String
            Dim drEach() As DataRow
            Dim dsEntity As New DataSet

            ' Builds the code-to-short-description lookup that the grid loops query with
            ' DataTable.Select by Fin_Entity_Main_Code.
            sSQL = "SELECT Fin_Entity_Main_Code," _
                 & " Short_Description" _
                 & " FROM M_Entity_Main WITH (NOLOCK)" _
                 & " WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "'" _
                 & " ORDER BY EntityFrontCode "

            dsEntity = clsConnection.gf_ExecuteDataset(sSQL)
            With dsEntity
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty entity list ends the method silently, with no message.
                        If .Rows.Count = 0 Then Exit Sub
                    End With
                End If
            End With

            Dim sExcel_Group_Name As String = ""


            Dim dirFolder As New DirectoryInfo(txtImportLocation.Text)
            Dim fileFiles As FileInfo() = Nothing
            Dim fi As FileInfo
            Dim sFileName As String
            Dim sExtName As String
            Dim sFileNameNoExt As String

            Dim drNew As DataRow
            Dim dtList As New DataTable

            With dtList
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))
            End With


            Try
                fileFiles = dirFolder.GetFiles("*.xls")

                For Each fi In fileFiles
                    ' A three-character "*.xls" pattern in GetFiles also returns files whose
                    ' extension only starts with .xls, such as .xlsx. This exact test keeps those
                    ' files out of this loop, so the second loop adds them once.
                    If String.Equals(fi.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        sFileName = fi.Name
                        sExtName = fi.Extension
                        sFileNameNoExt = fi.Name
                        ' Strips the extension text and lowercases the rest, so "Acme Q1.xls"
                        ' becomes "acme q1".
                        sFileNameNoExt = sFileNameNoExt.Replace(sExtName, "")
                        sFileNameNoExt = sFileNameNoExt.ToLower

                        drNew = dtList.NewRow
                        drNew.Item("FileName") = sFileName
                        drNew.Item("ExtName") = sExtName
                        drNew.Item("FileNameNoExt") = sFileNameNoExt
                        ' Padding with one space on each side lets a single "% name %" pattern
                        ' find the name as a whole word at the start, middle or end. For example,
                        ' " acme q1 " matches "% acme %", while " acmecorp q1 " does not.
                        drNew.Item("FileNameNoExtWithSpace") = " " & sFileNameNoExt & " "
                        drNew.Item("FullName") = fi.FullName
                        drNew.Item("Location") = txtImportLocation.Text
                        dtList.Rows.Add(drNew)
                    End If
                Next

                fileFiles = dirFolder.GetFiles("*.xlsx")

                For Each fi In fileFiles
                    sFileName = fi.Name
                    sExtName = fi.Extension
                    sFileNameNoExt = fi.Name
                    sFileNameNoExt = sFileNameNoExt.Replace(sExtName, "")
                    sFileNameNoExt = sFileNameNoExt.ToLower

                    drNew = dtList.NewRow
                    drNew.Item("FileName") = sFileName
                    drNew.Item("ExtName") = sExtName
                    drNew.Item("FileNameNoExt") = sFileNameNoExt
                    drNew.Item("FileNameNoExtWithSpace") = " " & sFileNameNoExt & " "
                    drNew.Item("FullName") = fi.FullName
                    drNew.Item("Location") = txtImportLocation.Text
                    dtList.Rows.Add(drNew)
                Next

            Catch ex As Exception
            End Try

            ' This branch is also reached when the folder cannot be read, because the empty Catch
            ' above swallows directory errors and leaves dtList empty.
            If dtList.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            Dim sTmp As String = ""
            Dim sEntity As String = ""

            Dim i As Integer

            Dim icount As Integer

            With dgvDetails

                ' Only detects whether any row is ticked; the loop stops at the first one, so
                ' icount ends as 0 or 1.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            icount = icount + 1
                            Exit For
                        End If
                    Next
                End If


            End With


            Dim iCount_Match As Integer = 0

            ' With nothing ticked, every grid row is searched. With some rows ticked, only those
            ' rows are searched.
            If icount = 0 Then

                'If the EntityGrid does not have any record select
                'Then will search every entity

                With dgvDetails
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            sExcel_Group_Name = CStr(.Rows(i).Cells("Fin_Entity_Main_Code").Value)
                            sEntity = ""
                            ' Entity codes absent from the lookup are skipped, and their FileName
                            ' cells keep whatever they already held.
                            drEach = dsEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & sExcel_Group_Name & "'")
                            If drEach.Length > 0 Then
                                sEntity = drEach(0).Item("Short_Description")

                                clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sEntity)
                                ' Lowercasing matches the lowercased file names, so the comparison
                                ' ignores case.
                                sEntity = sEntity.ToLower

                                Dim drSearch() As DataRow
                                ' The first matching row wins. Because .xls files were added
                                ' before .xlsx files, a workbook of each kind with the same name
                                ' resolves to the .xls file.
                                drSearch = dtList.Select("FileNameNoExtWithSpace LIKE '% " & EscapeLikeValue(sEntity) & " %' OR FileNameNoExtWithSpace = ' " & sEntity.Replace("'", "''") & " ' OR FileNameNoExtWithSpace LIKE '% " & EscapeLikeValue(sEntity) & " '")
                                If drSearch.Length > 0 Then
                                    .Rows(i).Cells("FileName").Value = drSearch(0).Item("FileName")
                                    ' In this all-rows mode a matched row is ticked, while an
                                    ' unmatched row keeps its previous FileName and tick state.
                                    .Rows(i).Cells("Select").Value = True

                                    iCount_Match = iCount_Match + 1
                                End If
                            End If
                        Next
                    End If
                End With

            Else
                'If the EntityGrid have select some records
                'Then will search the selected entity only
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                sExcel_Group_Name = CStr(.Rows(i).Cells("Fin_Entity_Main_Code").Value)
                                sEntity = ""
                                drEach = dsEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & sExcel_Group_Name & "'")
                                If drEach.Length > 0 Then
                                    sEntity = drEach(0).Item("Short_Description")

                                    clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sEntity)
                                    sEntity = sEntity.ToLower

                                    Dim drSearch() As DataRow
                                    drSearch = dtList.Select("FileNameNoExtWithSpace LIKE '% " & EscapeLikeValue(sEntity) & " %' OR FileNameNoExtWithSpace = ' " & sEntity.Replace("'", "''") & " ' OR FileNameNoExtWithSpace LIKE '% " & EscapeLikeValue(sEntity) & " '")
                                    If drSearch.Length > 0 Then
                                        .Rows(i).Cells("FileName").Value = drSearch(0).Item("FileName")
                                        iCount_Match = iCount_Match + 1
                                    Else
                                        ' In this selected-rows mode an unmatched row is cleared,
                                        ' so a file name from an earlier run does not remain.
                                        .Rows(i).Cells("FileName").Value = ""
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If


            ' iCount_Match counts grid rows that received a file, not distinct files. Two entities
            ' can therefore point to the same workbook.
            If iCount_Match = 0 Then
                gclsError.gf_ErrorHandler("NoFileNameMatch", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            Else
                ChkAll.Checked = False
            End If



        Catch ex As Exception
            ' Any exception not handled above, including one from the SQL call or from grid cell
            ' access, is reported through the shared error handler.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares a value for a DataTable filter pattern. It wraps the wildcard characters * and %,
    ''' and the bracket characters, in brackets so they match literally, and it doubles single
    ''' quotes for the string literal. For example, "50% o'neil" becomes "50[%] o''neil".
    ''' </summary>
    Private Shared Function EscapeLikeValue(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In s
            Select Case c
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        ' Empty input returns an empty string, which makes the caller's pattern "%  %". That
        ' pattern matches any padded name containing two adjacent spaces.
        Return sb.ToString()
    End Function

End Class
