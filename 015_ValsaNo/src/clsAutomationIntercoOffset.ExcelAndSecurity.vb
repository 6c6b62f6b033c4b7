Imports System.IO
Imports RalviRel.clsInput
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports System.Windows.Forms
Imports FMergeBusiness.clsError

Imports System.Data.SqlClient
Imports System.Data
Imports FMergeBusiness.clsConnection


Partial Public Class clsAutomationIntercoOffset
    Inherits clsData

#Region "Global Data Declaration"
#End Region

#Region "Excel Manipulation"
    Private Function gf_InitializeExcel(ByRef sExportOption As String, ByRef cboPeriod As FMerge_LookUp, ByRef sEntityCode As String, ByRef sErrorMsg As String) As Boolean
        Dim blnStoreData As Boolean
        Dim oDataset As DataSet
        Dim imCount As Integer
        ' These locals hide the class fields of the same names. When lDSExport holds the prepared
        ' tables, they point at those same DataTable objects, so rows added below land in
        ' lDSExport. When it has no tables, they stay as new tables with no columns, and the first
        ' column assignment ends in the Catch.
        Dim dtExportMain As DataTable
        Dim dtExportEntityList As DataTable
        Dim dtExportCOAList As DataTable
        Dim dtExportCOAAccSel As DataTable
        Dim dtExportCOAControlAcc As DataTable
        Dim dtExportCOAMap As DataTable
        Try

            blnStoreData = True

            oDataset = New DataSet

            dtExportMain = New DataTable
            dtExportEntityList = New DataTable
            dtExportCOAList = New DataTable
            dtExportCOAAccSel = New DataTable
            dtExportCOAControlAcc = New DataTable
            dtExportCOAMap = New DataTable
            With lDSExport
                If .Tables.Count > 0 Then
                    dtExportMain = .Tables.Item(.Tables.IndexOf("dtExportMain"))
                    dtExportEntityList = .Tables.Item(.Tables.IndexOf("dtExportEntityList"))
                    dtExportCOAList = .Tables.Item(.Tables.IndexOf("dtExportCOAList"))
                    dtExportCOAAccSel = .Tables.Item(.Tables.IndexOf("dtExportCOAAccSel"))
                    dtExportCOAControlAcc = .Tables.Item(.Tables.IndexOf("dtExportCOAControlAcc"))
                    dtExportCOAMap = .Tables.Item(.Tables.IndexOf("dtExportCOAMap"))
                End If
            End With

            ' Clears the previous load so a rerun for another period or entity does not append to
            ' it.
            dtExportMain.Rows.Clear()
            dtExportEntityList.Rows.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAAccSel.Rows.Clear()
            dtExportCOAControlAcc.Rows.Clear()
            dtExportCOAMap.Rows.Clear()
            Dim paraGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paraFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim paraExportOptions As New SqlParameter("@ExportOption", SqlDbType.Int)

            paraGroupCode.Value = GroupId
            ' Both values go into Int parameters, so they must hold whole numbers by the time the
            ' procedure runs.
            paraEntityCode.Value = sEntityCode
            paraFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paraExportOptions.Value = sExportOption

            oDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Interco_OffSet_Export", paraGroupCode, paraEntityCode, paraFinPeriodCode, paraExportOptions)
            With oDataset
                If .Tables.Count > 0 Then
                    ' Names are given by position, so the procedure must return exactly six result
                    ' sets in this order: offsets, entities, level-4 accounts, interco defaults,
                    ' control ledger accounts, then the COA map. Any other count is reported as a
                    ' retrieval error.
                    If .Tables.Count = 6 Then
                        For imCount = 0 To .Tables.Count - 1
                            If imCount = 0 Then
                                .Tables(imCount).TableName = "IntercoOffSet"
                            End If

                            If imCount = 1 Then
                                .Tables(imCount).TableName = "Entity"
                            End If

                            If imCount = 2 Then
                                .Tables(imCount).TableName = "COALevel4"
                            End If

                            If imCount = 3 Then
                                .Tables(imCount).TableName = "IntercoDefault"
                            End If

                            If imCount = 4 Then
                                .Tables(imCount).TableName = "IntercoControlLedger"
                            End If

                            If imCount = 5 Then
                                .Tables(imCount).TableName = "COAMap"
                            End If
                        Next
                    Else
                        sErrorMsg = "Error occur while rerieve export data"
                        blnStoreData = False
                        GoTo ExitLine
                    End If
                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    blnStoreData = False
                    GoTo ExitLine
                End If
            End With

            With oDataset
                'Main Data
                If .Tables.Count > 0 Then
                    ' Source columns are renamed on copy (COA_Code to AccCode, Level4 to AccDesc,
                    ' OffSetAmt to Amount). dtExportMain must already have the target columns.
                    Dim oDT As DataTable = .Tables.Item(.Tables.IndexOf("IntercoOffSet"))
                    Dim dr As DataRow
                    If oDT.Rows.Count > 0 Then
                        For imCount = 0 To oDT.Rows.Count - 1
                            dr = dtExportMain.NewRow
                            dr.Item("Entity") = oDT.Rows(imCount).Item("Entity")
                            dr.Item("AccCode") = oDT.Rows(imCount).Item("COA_Code")
                            dr.Item("AccDesc") = oDT.Rows(imCount).Item("Level4")
                            dr.Item("DealingEntity") = oDT.Rows(imCount).Item("DealEntity")
                            dr.Item("Amount") = oDT.Rows(imCount).Item("OffSetAmt")
                            dr.Item("CurrencyCode") = oDT.Rows(imCount).Item("CurrencyCode")
                            dr.Item("Currency") = oDT.Rows(imCount).Item("Currency")
                            dr.Item("Rate") = oDT.Rows(imCount).Item("Rate")

                            dtExportMain.Rows.Add(dr)
                        Next
                    End If
                End If
                'Entity Data
                If .Tables.Count > 0 Then
                    Dim oDT As DataTable = .Tables.Item(.Tables.IndexOf("Entity"))
                    Dim dr As DataRow
                    If oDT.Rows.Count > 0 Then
                        For imCount = 0 To oDT.Rows.Count - 1
                            dr = dtExportEntityList.NewRow
                            ' The entity list stores the entity's Description under the Entity
                            ' column.
                            dr.Item("Entity") = oDT.Rows(imCount).Item("Description")
                            dr.Item("EntityReference") = oDT.Rows(imCount).Item("EntityReference")
                            dr.Item("CurrencyCode") = oDT.Rows(imCount).Item("CurrencyCode")
                            dr.Item("Currency") = oDT.Rows(imCount).Item("Currency")

                            dtExportEntityList.Rows.Add(dr)
                        Next
                    End If
                End If
                'COA Data
                If .Tables.Count > 0 Then
                    Dim oDT As DataTable = .Tables.Item(.Tables.IndexOf("COALevel4"))
                    Dim dr As DataRow
                    If oDT.Rows.Count > 0 Then
                        For imCount = 0 To oDT.Rows.Count - 1
                            dr = dtExportCOAList.NewRow
                            dr.Item("AccCode") = oDT.Rows(imCount).Item("COA_Code")
                            dr.Item("AccDesc") = oDT.Rows(imCount).Item("Description")

                            dtExportCOAList.Rows.Add(dr)
                        Next
                    End If
                End If

                If .Tables.Count > 0 Then
                    Dim oDT As DataTable = .Tables.Item(.Tables.IndexOf("IntercoDefault"))
                    Dim dr As DataRow
                    If oDT.Rows.Count > 0 Then
                        For imCount = 0 To oDT.Rows.Count - 1
                            dr = dtExportCOAAccSel.NewRow
                            dr.Item("IntercoDesc") = oDT.Rows(imCount).Item("Fin_Interco_Description")
                            dr.Item("AccCode") = oDT.Rows(imCount).Item("COA_Code")
                            dr.Item("AccDesc") = oDT.Rows(imCount).Item("Description")

                            dtExportCOAAccSel.Rows.Add(dr)
                        Next
                    End If
                End If

                If .Tables.Count > 0 Then
                    Dim oDT As DataTable = .Tables.Item(.Tables.IndexOf("IntercoControlLedger"))
                    Dim dr As DataRow
                    If oDT.Rows.Count > 0 Then
                        For imCount = 0 To oDT.Rows.Count - 1
                            dr = dtExportCOAControlAcc.NewRow
                            dr.Item("IntercoDesc") = oDT.Rows(imCount).Item("Fin_Interco_Description")
                            dr.Item("AccCode") = oDT.Rows(imCount).Item("COA_Code")
                            dr.Item("AccDesc") = oDT.Rows(imCount).Item("Description")

                            dtExportCOAControlAcc.Rows.Add(dr)
                        Next
                    End If
                End If

                If .Tables.Count > 0 Then
                    Dim oDT As DataTable = .Tables.Item(.Tables.IndexOf("COAMap"))
                    Dim dr As DataRow
                    If oDT.Rows.Count > 0 Then
                        For imCount = 0 To oDT.Rows.Count - 1
                            dr = dtExportCOAMap.NewRow
                            dr.Item("COAMap_Code") = oDT.Rows(imCount).Item("COAMap_Code")
                            dr.Item("AccSource") = oDT.Rows(imCount).Item("AccSource")
                            ' AccSouceDesc is spelled the same on both sides, so renaming it in
                            ' only the procedure or only the prepared table breaks the copy.
                            dr.Item("AccSouceDesc") = oDT.Rows(imCount).Item("AccSouceDesc")
                            dr.Item("Fin_COA_Code") = oDT.Rows(imCount).Item("Fin_COA_Code")
                            dr.Item("COA_Code") = oDT.Rows(imCount).Item("COA_Code")
                            dr.Item("Description") = oDT.Rows(imCount).Item("Description")

                            dtExportCOAMap.Rows.Add(dr)
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' Any failure ends here with False, such as a missing prepared table or column, or a
            ' parameter that cannot be converted; sErrorMsg takes its message.
            gclsError.gf_ErrorHandler(ex, False)
            sErrorMsg = ex.Message
            blnStoreData = False
        End Try
ExitLine:
        Return blnStoreData
    End Function
#End Region

#Region "Validation"
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean, ByRef sFunction As String) As Boolean
        Dim bln_Result As Boolean
        Try
            bln_Result = True

            ' True checks the save right and False checks the delete right. Both are looked up for
            ' the current user group; the ByRef arguments are not changed.
            If blnIsSave = True Then
                bln_Result = clsData.gf_ValidateAllowSaveForm(sFunction, UserGroupId)
            Else
                bln_Result = clsData.gf_ValidateAllowDeleteForm(sFunction, UserGroupId)
            End If
        Catch ex As Exception
            ' Any error in the lookup is reported and treated as no right.
            gclsError.gf_ErrorHandler(ex)
            bln_Result = False
        End Try

        Return bln_Result
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim bln_Result As Boolean
        Try
            bln_Result = True

            ' The process right is looked up under this fixed function key as it is spelled, for
            ' the current user group.
            bln_Result = clsData.gf_ValidateAllowProcessForm("BacthImExIntercoTrnx", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            bln_Result = False
        End Try

        Return bln_Result
    End Function

#End Region

#Region "Batch Import Function"
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtImportLocation As FMerge_TextBox, _
                                ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                ByRef ChkAll As CheckBox)
        Dim i As Integer
        Dim DirInfo As DirectoryInfo
        Dim dt As System.Data.DataTable
        Dim sc As Integer 'select count
        Dim ds As DataSet
        Dim ssql As String, sFullFileName As String, sShortDescriptionLower As String
        Dim sNewString As String
        Dim aFile() As FileInfo, aXlsFile As FileInfo
        Dim sName As String, sExtName As String, sFileNameWithoutExt As String
        Dim drFile As DataRow

        Try
            ErrorProvider.Clear()

            ' Stops before touching the grid when the import location fails validation; the errors
            ' show through ErrorProvider.
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then Exit Sub

            ChkAll.Checked = True
            '------------------------------
            'find shortdesc in current entity
            '------------------------------
            ds = New DataSet
            ' The short descriptions of the group's entities are the text searched for in file
            ' names.
            ssql = "SELECT Fin_Entity_Main_Code, Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' ORDER BY EntityFrontCode "
            ds = gf_ExecuteDataset(ssql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty entity list ends the method with no message, after ChkAll has
                        ' already been checked.
                        If .Rows.Count = 0 Then
                            Exit Sub
                        End If
                    End With
                End If
            End With


            '------------------------------
            'create datatable for all import files (*.TRNX)
            'search for file contain entity shortdesc
            '------------------------------
            sFullFileName = ""
            ' If the folder does not exist or cannot be read, GetFiles throws inside the inner Try
            ' and the error is dropped. dt then stays empty and the NoExcelFolder message is shown
            ' instead.
            DirInfo = New DirectoryInfo(txtImportLocation.Text)

            dt = New System.Data.DataTable
            With dt
                .Columns.Add("FileName", GetType(System.String))
                .Columns.Add("ExtName", GetType(System.String))
                .Columns.Add("FileNameNoExt", GetType(System.String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(System.String))
                .Columns.Add("FullName", GetType(System.String))
                .Columns.Add("Location", GetType(System.String))
            End With

            'get '.xls' file to datatable
            Try
                aFile = DirInfo.GetFiles("*.xls")
                For Each aXlsFile In aFile
                    ' A three-letter extension pattern also matches longer extensions such as
                    ' .xlsx, so this exact check keeps .xlsx files out of this pass. The second
                    ' scan adds them, and without this check each one would be listed twice. The
                    ' check ignores case, so a file ending in .XLS is listed here too.
                    If String.Equals(aXlsFile.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        sName = aXlsFile.Name
                        sExtName = aXlsFile.Extension
                        sFileNameWithoutExt = aXlsFile.Name
                        sFileNameWithoutExt = sFileNameWithoutExt.Replace(sExtName, "")
                        ' Lower-casing both the file name here and the short description below
                        ' makes the match case-insensitive.
                        sFileNameWithoutExt = sFileNameWithoutExt.ToLower
                        drFile = dt.NewRow
                        drFile("FileName") = sName
                        drFile("ExtName") = sExtName
                        drFile("FileNameNoExt") = sFileNameWithoutExt
                        ''10/8/2011 added
                        drFile("FileNameNoExtWithSpace") = " " & sFileNameWithoutExt & " "
                        drFile("FullName") = aXlsFile.FullName
                        drFile("Location") = txtImportLocation.Text
                        dt.Rows.Add(drFile)
                    End If
                Next

                'get '.xlsx' file to datatable
                aFile = DirInfo.GetFiles("*.xlsx")
                For Each aXlsFile In aFile
                    sName = aXlsFile.Name
                    sExtName = aXlsFile.Extension
                    sFileNameWithoutExt = aXlsFile.Name
                    sFileNameWithoutExt = sFileNameWithoutExt.Replace(sExtName, "")
                    sFileNameWithoutExt = sFileNameWithoutExt.ToLower
                    drFile = dt.NewRow
                    drFile("FileName") = sName
                    drFile("ExtName") = sExtName
                    drFile("FileNameNoExt") = sFileNameWithoutExt
                    ''10/8/2011 added
                    drFile("FileNameNoExtWithSpace") = " " & sFileNameWithoutExt & " "
                    drFile("FullName") = aXlsFile.FullName
                    drFile("Location") = txtImportLocation.Text
                    dt.Rows.Add(drFile)
                Next
            Catch
            End Try


            If dt.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If
            '---end data table---
            '----------------------------------------------------
            'search file shortdesc that at located on dt
            'if found, copy to dgv
            ' count Select = true
            ' if counter = 0 then search all data in grid to search
            '----------------------------------------------------
            sNewString = ""
            sShortDescriptionLower = ""
            'find Select = true
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Stops at the first ticked row, so sc ends as 0 or 1 and only tells
                        ' whether any row is ticked.
                        If .Rows(i).Cells("Select").Value = True Then
                            sc += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            'use if not found Select = true
            Dim counter As Integer
            counter = 0
            ' With nothing ticked, every grid row is tried and each row that finds a file gets
            ' ticked. Otherwise only ticked rows are tried and ticking is left as it is.
            If sc = 0 Then

                With dgvDetails
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            sNewString = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                            sShortDescriptionLower = ""
                            ' The grid's entity code is matched as text against the entity list. A
                            ' code not in the group's list leaves the row untouched.
                            Dim drEntityFound() As DataRow = ds.Tables(0).Select("Fin_Entity_Main_Code = '" & Replace(sNewString, "'", "''") & "'")
                            If drEntityFound.Length > 0 Then
                                sShortDescriptionLower = drEntityFound(0).Item("Short_Description")
                                gs_ReplaceFileNameNotAllowSpecialChar(sShortDescriptionLower)
                                sShortDescriptionLower = sShortDescriptionLower.ToLower

                                Dim sFilterValue As String = sShortDescriptionLower.Replace("'", "''")
                                ' Rows come back in table order, so when several files hold the
                                ' description, the first .xls file wins over any .xlsx file.
                                ' Doubling quotes keeps a description with an apostrophe from
                                ' breaking the filter.
                                Dim drFileFound() As DataRow = dt.Select("FileNameNoExtWithSpace LIKE '% " & sFilterValue & " %' OR FileNameNoExtWithSpace = ' " & sFilterValue & " ' OR FileNameNoExtWithSpace LIKE '% " & sFilterValue & " '")
                                If drFileFound.Length > 0 Then
                                    dgvDetails.Rows(i).Cells.Item("FileName").Value = drFileFound(0).Item("FileName")
                                    dgvDetails.Rows(i).Cells.Item("Select").Value = True
                                    counter = counter + 1
                                End If
                            End If
                        Next
                    End If
                End With
                'if search all data in grid 
            Else


                'find Select = true
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then


                                sNewString = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                sShortDescriptionLower = ""
                                Dim drEntityFound() As DataRow = ds.Tables(0).Select("Fin_Entity_Main_Code = '" & Replace(sNewString, "'", "''") & "'")
                                If drEntityFound.Length > 0 Then
                                    sShortDescriptionLower = drEntityFound(0).Item("Short_Description")
                                    gs_ReplaceFileNameNotAllowSpecialChar(sShortDescriptionLower)
                                    sShortDescriptionLower = sShortDescriptionLower.ToLower

                                    'also search entity that not found file
                                    Dim sFilterValue As String = sShortDescriptionLower.Replace("'", "''")
                                    Dim drFileFound() As DataRow = dt.Select("FileNameNoExtWithSpace LIKE '% " & sFilterValue & " %' OR FileNameNoExtWithSpace = ' " & sFilterValue & " ' OR FileNameNoExtWithSpace LIKE '% " & sFilterValue & " '")
                                    If drFileFound.Length > 0 Then
                                        dgvDetails.Rows(i).Cells.Item("FileName").Value = drFileFound(0).Item("FileName")
                                        counter = counter + 1
                                    Else


                                        ' Clears a file name left from an earlier run, so a ticked
                                        ' entity with no matching file shows no file.
                                        dgvDetails.Rows(i).Cells.Item("FileName").Value = ""
                                    End If
                                End If

                            End If
                        Next
                    End If
                End With

            End If


            ' counter holds the number of rows given a file. ChkAll stays checked from the start
            ' of the method only when nothing matched.
            If counter = 0 Then
                gclsError.gf_ErrorHandler("NoFileNameMatch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ChkAll.Checked = False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region

End Class
