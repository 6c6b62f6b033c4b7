' Database lookups and permission checks used while setting up Excel formats and entity segments.
' Most methods build SQL from the current GroupId or gCompanyCode plus caller values, run it
' through gf_ExecuteDataset or a stored-procedure helper, and turn the first table into a flag, a
' code or filled arrays. The segment arrays from gf_SegmentDataIntializeForm are the kind of list
' gf_ValidateDgDetailSegment checks a grid row against. Nearly every method catches its own
' exceptions and returns a fallback value instead of throwing.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Imports DrateTix

Partial Public Class clsEntity
    Inherits clsData

#Region "FUNCTION"

#Region "Retrieve Data"

    ''' <summary>
    ''' Returns 1 when at least one Trx_FormatExcel_Default row matches the current GroupId and the
    ''' given file name, otherwise 0. A query failure also gives 0, so callers cannot tell "no
    ''' record" from an error.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecordFormatTB(ByRef sBatchName As String) As Integer
        'Purpose: Check Record
        Dim ds As DataSet
        Dim sSQLstmt As String
        Dim iCount As Integer
        Dim sMapID As String

        Try
            ds = New DataSet
            gf_RetrieveDeleteRecordFormatTB = 0
            ' Doubling single quotes keeps the name inside the SQL string literal, e.g. O'Neil
            ' becomes O''Neil.
            sMapID = sBatchName.Replace("'", "''")

            sSQLstmt = "SELECT COUNT(*) as NoOfBatch " & _
                        "FROM Trx_FormatExcel_Default WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "'" & _
                        " AND FileName = '" & sMapID & "' "

            ds = gf_ExecuteDataset(sSQLstmt)

            If ds.Tables.Count > 0 Then
                With ds.Tables(0)
                    If .Rows.Count > 0 Then
                        ' COUNT(*) returns exactly one row, so when the query succeeds, row 0
                        ' exists and iCount holds the number of matches.
                        iCount = .Rows(0).Item("NoOfBatch")

                        If iCount > 0 Then
                            gf_RetrieveDeleteRecordFormatTB = 1
                        Else
                            gf_RetrieveDeleteRecordFormatTB = 0
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            gf_RetrieveDeleteRecordFormatTB = 0
        End Try

    End Function

    ''' <summary>
    ''' Sends the company code and the lookup's displayed text to the stored procedure and returns
    ''' its DataSet. Any exception gives Nothing, so callers must test for Nothing before reading
    ''' tables.
    ''' </summary>
    Public Function gf_RetrieveRecordFromExcel(ByRef cboDescription As FMerge_LookUp) As DataSet
        'Purpose: Populate Data to specific textbox from Trx_FormatExcel_Default

        Dim sSQLCmd As String
        ' Bound 1 gives two elements, indexes 0 and 1, one for each parameter below.
        Dim SQLParameter(1) As SqlParameter

        Try

            sSQLCmd = "Finproc_Trx_FormatExcel_DefaultSelect"

            SQLParameter(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
            SQLParameter(1) = New SqlParameter("@FileName", SqlDbType.NVarChar, 250)

            SQLParameter(0).Value = gCompanyCode
            SQLParameter(1).Value = cboDescription.Text

            gf_RetrieveRecordFromExcel = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQLCmd, SQLParameter)
        Catch ex As Exception
            gf_RetrieveRecordFromExcel = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Fills three ByRef arrays with the distinct segment codes already mapped for this entity:
    ''' industries, country assets and country location. An empty result still leaves a one-element
    ''' array holding "0". Returns True only if all three queries succeed. On an exception it
    ''' returns False, and any array already filled keeps its new contents.
    ''' </summary>
    Public Function gf_SegmentDataIntializeForm(ByRef sBusinessData() As String, ByRef sCountryData() As String, ByRef sRegionData() As String, ByRef sFinEntityCode As String) As Boolean
        'Purpose: Control the initialize data of form 

        Dim ds As DataSet
        Dim sSQLstmt, sWhereClause As String
        Dim iCounter_R, iCounter_C, iCounter_B As Integer

        Try
            sSQLstmt = ""
            sWhereClause = ""

            ' CLng throws on a non-numeric entity code. The Catch then returns False and leaves the
            ' arrays as passed in.
            sWhereClause = "GroupCode = " & gCompanyCode & " AND EntityCode = " & CLng(sFinEntityCode)

            'get data for Business Segment
            sSQLstmt = "SELECT DISTINCT Fin_IndustriesCode AS SegmentCode " & _
                     "FROM Trx_COAMap A WITH (NOLOCK) LEFT JOIN Trx_COAMap_Details_Industries B WITH (NOLOCK) ON " & _
                     " A.COAMap_Code = B.COAMap_Code " & _
                    "WHERE Fin_IndustriesCode IS NOT NULL AND " & sWhereClause

            ' The code assumes the result has at least one table. A missing table throws and falls
            ' into the Catch.
            ds = gf_ExecuteDataset(sSQLstmt)

            With ds.Tables(0)
                ' With no rows this ReDim gives an empty array (bound -1), which the Else branch
                ' replaces. Example: three distinct codes give indexes 0 to 2.
                ReDim sBusinessData(.Rows.Count - 1)

                If .Rows.Count > 0 Then
                    For iCounter_B = 0 To .Rows.Count - 1
                        ' DataRow lookup by column name falls back to a case-insensitive match, so
                        ' "segmentCode" finds the SegmentCode alias.
                        sBusinessData(iCounter_B) = .Rows(iCounter_B).Item("segmentCode")
                    Next
                Else
                    ReDim sBusinessData(0)
                    ' Placeholder for "no codes". Callers comparing against this array will match
                    ' a segment code of 0.
                    sBusinessData(0) = "0"
                End If

            End With

            'get data for Country - Assets
            sSQLstmt = "SELECT DISTINCT " & _
                            "Fin_CountryCode AS SegmentCode " & _
                         "FROM Trx_COAMap A WITH (NOLOCK) " & _
                            "LEFT JOIN Trx_COAMap_Details_Country_Assets B WITH (NOLOCK) ON " & _
                            "A.COAMap_Code = B.COAMap_Code " & _
                         "WHERE Fin_CountryCode IS NOT NULL AND " & sWhereClause

            ' Releases the previous result set before the variable is pointed at the next query's
            ' DataSet.
            ds.Dispose()
            ds = gf_ExecuteDataset(sSQLstmt)

            With ds.Tables(0)
                ReDim sCountryData(.Rows.Count - 1)

                If .Rows.Count > 0 Then
                    For iCounter_C = 0 To .Rows.Count - 1
                        sCountryData(iCounter_C) = .Rows(iCounter_C).Item("segmentCode")
                    Next
                Else
                    ReDim sCountryData(0)
                    sCountryData(0) = "0"
                End If
            End With

            'get data for Country - Location
            sSQLstmt = "SELECT DISTINCT " & _
                            "Fin_CountryCode AS SegmentCode " & _
                         "FROM Trx_COAMap A WITH (NOLOCK) " & _
                            "LEFT JOIN Trx_COAMap_Details_Country_Location B WITH (NOLOCK) ON " & _
                            "A.COAMap_Code = B.COAMap_Code " & _
                         "WHERE Fin_CountryCode IS NOT NULL AND " & sWhereClause

            ds.Dispose()
            ds = gf_ExecuteDataset(sSQLstmt)

            With ds.Tables(0)
                ReDim sRegionData(.Rows.Count - 1)

                If .Rows.Count > 0 Then
                    For iCounter_R = 0 To .Rows.Count - 1
                        sRegionData(iCounter_R) = .Rows(iCounter_R).Item("segmentCode")
                    Next
                Else
                    ReDim sRegionData(0)
                    sRegionData(0) = "0"
                End If
            End With

            gf_SegmentDataIntializeForm = True

        Catch ex As Exception
            gf_SegmentDataIntializeForm = False
        End Try

    End Function


    ''' <summary>
    ''' Acts only when chkLockUnselect is checked. If the clicked row is still selected, it clears
    ''' bSegmentChanged and stops. Otherwise it looks for the clicked row's column-0 code in the
    ''' grid. If the code is found and bSegmentChanged is set, any match in sSegmentData (codes
    ''' already in use) raises an error and re-ticks the row. Exceptions are caught and ignored.
    ''' </summary>
    Public Function gf_ValidateDgDetailSegment(ByRef dgvSegment As FMerge_DataGridView, ByRef chkLockUnselect As CheckBox, ByRef iClickRow As Integer, ByRef bSegmentChanged As Boolean, ByRef sSegmentData() As String) As Boolean
        Dim iSegmentCode As Integer
        Dim iExistFlag As Integer
        Dim iCounter1, iCounter2 As Integer
        Dim iUserAnswer As DialogResult
        Try
            If chkLockUnselect.Checked = True Then
                ' Column 0 holds the segment code that the later loops compare against.
                iSegmentCode = dgvSegment.Rows(iClickRow).Cells(0).Value
                iExistFlag = 0

                'Check if the user checks in the segment code right away or else unselect the deleted segment code
                If dgvSegment.Rows(iClickRow).Cells("Select").Value = True Then
                    bSegmentChanged = False
                    Exit Function
                End If

                With dgvSegment
                    If .Rows.Count() > 0 Then
                        For iCounter1 = 0 To .Rows.Count() - 1
                            ' Each column-0 value goes through IsDBNumberNull before the
                            ' comparison. The first match sets the flag and ends the search.
                            If IsDBNumberNull(.Rows(iCounter1).Cells(0).Value) = iSegmentCode Then
                                iExistFlag = 1
                                Exit For
                            End If
                        Next

                    End If
                End With

                'Check if the user inserts new segment code and already used in the Fin_COAMap table.  Warning.
                If iExistFlag > 0 Then
                    If bSegmentChanged = True Then
                        If sSegmentData.Length > 0 Then
                            For iCounter2 = 0 To sSegmentData.Length - 1
                                ' Under late binding the string element is converted for a numeric
                                ' comparison, so "12" matches 12.
                                If sSegmentData(iCounter2) = iSegmentCode Then
                                    iUserAnswer = gclsError.gf_ErrorHandler("InvalidSegmentExist", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    ' Only an OK answer re-ticks the row, restoring the selection
                                    ' of a segment that is already in use.
                                    If iUserAnswer = DialogResult.OK Then dgvSegment.Rows(iClickRow).Cells("Select").Value = True
                                    bSegmentChanged = False
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If

            End If


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Proposes the next entity back-end code as MAX(Fin_Entity_Main_Code)+1 across all entities.
    ''' If that value is already an EntityFrontCode in the current group, it uses the group's
    ''' MAX(EntityFrontCode)+1 instead. Example: max main code 41 gives "42". If "42" is a front
    ''' code and the highest front code is 57, the result is "58". On an exception the error goes to
    ''' gclsError and the method returns False.
    ''' </summary>
    Public Function gf_RetrieveEntityBackEndCode(ByRef sBackEndCode As String) As Boolean
        Dim ds As DataSet
        Dim sSQLstmt As String
        Dim iCount As Integer
        Dim bFoundFlag As Boolean

        Try
            ds = New DataSet
            bFoundFlag = False

            ' ISNULL turns an empty table into 0, so the first code proposed is 1.
            sSQLstmt = "SELECT ISNULL(MAX(Fin_Entity_Main_Code),0) FROM M_Entity_Main WITH (NOLOCK)"
            ds = gf_ExecuteDataset(sSQLstmt)

            If ds.Tables.Count > 0 Then
                With ds.Tables(0)
                    If .Rows.Count > 0 Then
                        ' Item(0) is an Object, and VB late-binds the +1 before CStr turns it back
                        ' into text.
                        iCount = .Rows(0).Item(0) + 1
                        sBackEndCode = CStr(iCount)
                    End If
                End With
            End If

            'Check if the new code is already used as a front code in the group.
            sSQLstmt = "SELECT * FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND EntityFrontCode = '" & sBackEndCode & "'"
            ds = gf_ExecuteDataset(sSQLstmt)

            If ds.Tables.Count > 0 Then
                With ds.Tables(0)
                    If .Rows.Count > 0 Then bFoundFlag = True
                End With
            End If

            ' The switched value is not checked again against main or front codes.
            If bFoundFlag = True Then
                sSQLstmt = "SELECT ISNULL(MAX(EntityFrontCode),0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "'"

                ds = gf_ExecuteDataset(sSQLstmt)

                If ds.Tables.Count > 0 Then
                    With ds.Tables(0)
                        If .Rows.Count > 0 Then
                            iCount = .Rows(0).Item(0) + 1
                            sBackEndCode = CStr(iCount)
                        End If
                    End With
                End If
            End If

            gf_RetrieveEntityBackEndCode = True

        Catch ex As Exception
            gf_RetrieveEntityBackEndCode = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

	' Procedure : gf_ValidateUserSecurities
	' Purpose   : Validate the user security on Saving and Deleting Configuration.
	' Inputs    : ByRef sCode As String, ByRef blnIsSave As Boolean
	' Returns   : boolean
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, ByRef blnIsSave As Boolean) As Boolean
        Try
            ' This True is always overwritten by one of the two branches below.
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                ' blnIsSave picks the save check; otherwise the delete check runs. Both are keyed
                ' on sCode and the current UserGroupId.
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If

        Catch ex As Exception
            ' Any exception is passed to gclsError and the method returns False, so the action is
            ' refused.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as gf_ValidateUserSecurities, but for permission to run a process. The result
    ''' of gf_ValidateAllowProcessForm replaces the initial True, and an exception gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        'Purpose: Validate the user security for process execution

        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(sCode, UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

#End Region


End Class
