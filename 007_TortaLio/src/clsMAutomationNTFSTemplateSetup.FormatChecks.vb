' Checks option descriptions against lookup rows in M_SystemParameter, and rebuilds the column
' layouts of the export DataTables held by this class. Each gf_Validated* function runs one query
' filtered by a fixed ParameterType. When iType is 0, it looks up a single description and returns
' its ParameterID through the ByRef sParameterID. Any other iType fills sParameterID with a
' message listing every allowed description and returns False. gf_ClearDatatable removes every row
' and column from fourteen export tables and then adds their columns again, so it can be called
' repeatedly and always yields the same empty schemas.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports FMergeBusiness

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData
#Region "Declaration"

#End Region
#Region "Retrieval"
#End Region
#Region "Function"
#Region "Check"
    ''' <summary>
    ''' Checks a font style description against the 'Notes_Row_FontStyle' lookup rows. With iType 0,
    ''' it returns True and writes the matching ParameterID into sParameterID when the description
    ''' exists. With any other iType, it always returns False and writes into sParameterID a message
    ''' naming the allowed descriptions. iType and sDesc are passed ByRef but are only read. The
    ''' five functions after this one follow the same steps and differ only in their ParameterType
    ''' filter.
    ''' </summary>
    Private Function gf_ValidatedNTFSFontStyle(ByRef iType As Integer, ByRef sDesc As String, ByRef sParameterID As String) As Boolean
        Try
            ' Assigning the function name sets the default result, so every path that never
            ' reaches the True assignment returns False. These paths include no matching row, an
            ' empty result and the listing mode.
            gf_ValidatedNTFSFontStyle = False

            Dim sSQL As String = ""
            Dim sStatus As String = ""
            Dim ds As New DataSet

            ' WITH (NOLOCK) reads the lookup rows without waiting on locks. The base query selects
            ' every row of this parameter type and is reused unchanged in listing mode.
            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_FontStyle'"
            ' Only the lookup mode narrows the query to one description. Any iType other than 0,
            ' such as 1 or -1, falls through to the unfiltered list.
            If iType = 0 Then
                sStatus = sDesc
                ' Each single quote is doubled so that the description stays inside the SQL string
                ' literal. For example, Bold'x becomes Bold''x, and the database compares it as
                ' Bold'x.
                sStatus = sStatus.Replace("'", "''")
                sSQL = sSQL & " AND Description = '" & sStatus & "'"
            Else
                ' The assignment leaves the query unchanged, so listing mode reads every row of
                ' the parameter type.
                sSQL = sSQL
            End If
            ' A SqlException raised while the dataset is filled reaches the rethrow below. Any
            ' other exception from this call ends in a False result.
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                ' With no table or no rows, nothing is written to sParameterID, so the caller
                ' keeps whatever value it passed in. In lookup mode the result is also False.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedNTFSFontStyle = True
                                ' Only the first returned row is used, and the query has no ORDER
                                ' BY. If a description appears twice, the row chosen depends on
                                ' the order the database returns. A DBNull ParameterID makes CStr
                                ' throw, and that exception becomes a False result.
                                sParameterID = CStr(.Rows(0).Item("ParameterID"))
                            Else
                                ' In listing mode, sParameterID carries a user-facing message
                                ' rather than an ID. The caller must therefore read it according
                                ' to the iType it passed.
                                sParameterID = "You are just allowed to define "
                                For i As Integer = 0 To .Rows.Count - 1
                                    ' Each description is wrapped in two single-quote characters
                                    ' on each side and followed by " or ". The trailing separator
                                    ' is trimmed after the last row.
                                    sParameterID = sParameterID & "''" & .Rows(i).Item("Description") & "''" & " or "
                                    ' On the last row, the final three characters "or " are
                                    ' removed, leaving one space before the suffix. For example,
                                    ' rows Bold and Italic give "You are just allowed to define
                                    ' ''Bold'' or ''Italic'' on this field". With a single row
                                    ' Bold, the result is "You are just allowed to define ''Bold''
                                    ' on this field".
                                    If i = .Rows.Count - 1 Then
                                        sParameterID = sParameterID.Remove(sParameterID.Length - 3, 3)
                                        sParameterID = sParameterID & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As SqlException
            ' Database errors are not turned into False. A caller therefore sees a query failure
            ' as an exception, while an unknown description returns False.
            Throw
        Catch ex As Exception
            ' A database error from the query is passed on to the caller. Any other exception,
            ' such as from reading the rows, is reported only as False, the same result as an
            ' unknown description.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks a style option description against the 'Notes_Row_StyleOption' lookup rows. It has
    ''' the same modes as the font style check: iType 0 returns True and the ParameterID on a match,
    ''' and other values return False with the allowed-values message in sParameterID.
    ''' </summary>
    Private Function gf_ValidatedNTFSBorder(ByRef iType As Integer, ByRef sDesc As String, ByRef sParameterID As String) As Boolean
        Try
            gf_ValidatedNTFSBorder = False

            Dim sSQL As String = ""
            Dim sStatus As String = ""
            Dim ds As New DataSet

            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_StyleOption'"
            If iType = 0 Then
                sStatus = sDesc
                sStatus = sStatus.Replace("'", "''")
                sSQL = sSQL & " AND Description = '" & sStatus & "'"
            Else
                sSQL = sSQL
            End If
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' In lookup mode, the first matching row supplies the ParameterID. A
                            ' DBNull value there makes CStr throw, which ends in the False branch
                            ' below.
                            If iType = 0 Then
                                gf_ValidatedNTFSBorder = True
                                sParameterID = CStr(.Rows(0).Item("ParameterID"))
                            Else
                                sParameterID = "You are just allowed to define "
                                For i As Integer = 0 To .Rows.Count - 1
                                    sParameterID = sParameterID & "''" & .Rows(i).Item("Description") & "''" & " or "
                                    If i = .Rows.Count - 1 Then
                                        sParameterID = sParameterID.Remove(sParameterID.Length - 3, 3)
                                        sParameterID = sParameterID & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As SqlException
            ' Query failures go back to the caller. Every other exception, including one from CStr
            ' on a DBNull ParameterID, becomes False.
            Throw
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks a rate option description against the 'Notes_Row_RateOption' lookup rows, with the
    ''' same two modes. iType 0 returns the matched ParameterID through sParameterID. Other values
    ''' build the "You are just allowed to define" message from every row of that type.
    ''' </summary>
    Private Function gf_ValidatedNTFSRate(ByRef iType As Integer, ByRef sDesc As String, ByRef sParameterID As String) As Boolean
        Try
            gf_ValidatedNTFSRate = False
            Dim sSQL As String = ""
            Dim sStatus As String = ""
            Dim ds As New DataSet

            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_RateOption'"
            If iType = 0 Then
                sStatus = sDesc
                sStatus = sStatus.Replace("'", "''")
                ' The doubled quotes keep a description containing an apostrophe inside the
                ' literal. Matching is an equality test on Description, so surrounding spaces in
                ' sDesc prevent a match.
                sSQL = sSQL & " AND Description = '" & sStatus & "'"
            Else
                sSQL = sSQL
            End If
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedNTFSRate = True
                                sParameterID = CStr(.Rows(0).Item("ParameterID"))
                            Else
                                sParameterID = "You are just allowed to define "
                                For i As Integer = 0 To .Rows.Count - 1
                                    sParameterID = sParameterID & "''" & .Rows(i).Item("Description") & "''" & " or "
                                    If i = .Rows.Count - 1 Then
                                        sParameterID = sParameterID.Remove(sParameterID.Length - 3, 3)
                                        sParameterID = sParameterID & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As SqlException
            Throw
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks a row visibility description against the 'Notes_Row_HiddenStyle' lookup rows. It has
    ''' the same two modes, and its query has one extra condition.
    ''' </summary>
    Private Function gf_ValidatedNTFSRowVisible(ByRef iType As Integer, ByRef sDesc As String, ByRef sParameterID As String) As Boolean
        Try
            gf_ValidatedNTFSRowVisible = False

            Dim sSQL As String = ""
            Dim sStatus As String = ""
            Dim ds As New DataSet

            ' The ParameterID <> '3' condition applies in both modes. The row with that ID is
            ' never accepted as a match and never listed in the allowed-values message.
            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_HiddenStyle' AND ParameterID <> '3'"
            If iType = 0 Then
                sStatus = sDesc
                sStatus = sStatus.Replace("'", "''")
                sSQL = sSQL & " AND Description = '" & sStatus & "'"
            Else
                sSQL = sSQL
            End If
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedNTFSRowVisible = True
                                sParameterID = CStr(.Rows(0).Item("ParameterID"))
                            Else
                                sParameterID = "You are just allowed to define "
                                For i As Integer = 0 To .Rows.Count - 1
                                    sParameterID = sParameterID & "''" & .Rows(i).Item("Description") & "''" & " or "
                                    If i = .Rows.Count - 1 Then
                                        sParameterID = sParameterID.Remove(sParameterID.Length - 3, 3)
                                        sParameterID = sParameterID & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As SqlException
            Throw
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks a forward option description against the 'Notes_Row_ForwardOption' lookup rows. iType
    ''' 0 returns the matching ParameterID and True, and other values return False with the list of
    ''' allowed descriptions.
    ''' </summary>
    Private Function gf_ValidatedNTFSForawardOption(ByRef iType As Integer, ByRef sDesc As String, ByRef sParameterID As String) As Boolean
        Try
            gf_ValidatedNTFSForawardOption = False

            Dim sSQL As String = ""
            Dim sStatus As String = ""
            Dim ds As New DataSet

            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_ForwardOption'"
            If iType = 0 Then
                sStatus = sDesc
                sStatus = sStatus.Replace("'", "''")
                sSQL = sSQL & " AND Description = '" & sStatus & "'"
            Else
                sSQL = sSQL
            End If
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedNTFSForawardOption = True
                                sParameterID = CStr(.Rows(0).Item("ParameterID"))
                            Else
                                sParameterID = "You are just allowed to define "
                                For i As Integer = 0 To .Rows.Count - 1
                                    ' Each allowed forward option is added between the doubled
                                    ' quote characters with an " or " separator. The separator is
                                    ' trimmed on the last row.
                                    sParameterID = sParameterID & "''" & .Rows(i).Item("Description") & "''" & " or "
                                    If i = .Rows.Count - 1 Then
                                        sParameterID = sParameterID.Remove(sParameterID.Length - 3, 3)
                                        sParameterID = sParameterID & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As SqlException
            Throw
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks a decimal place description against the 'Notes_Row_Values_Setting2' lookup rows. The
    ''' two modes and the message format are the same as in the other checks.
    ''' </summary>
    Private Function gf_ValidatedNTFSDecimalPlace(ByRef iType As Integer, ByRef sDesc As String, ByRef sParameterID As String) As Boolean
        Try
            gf_ValidatedNTFSDecimalPlace = False

            Dim sSQL As String = ""
            Dim sStatus As String = ""
            Dim ds As New DataSet

            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values_Setting2'"
            If iType = 0 Then
                sStatus = sDesc
                sStatus = sStatus.Replace("'", "''")
                sSQL = sSQL & " AND Description = '" & sStatus & "'"
            Else
                sSQL = sSQL
            End If
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A True result always comes with an updated sParameterID. A False
                            ' result in lookup mode leaves sParameterID as the caller passed it.
                            If iType = 0 Then
                                gf_ValidatedNTFSDecimalPlace = True
                                sParameterID = CStr(.Rows(0).Item("ParameterID"))
                            Else
                                sParameterID = "You are just allowed to define "
                                For i As Integer = 0 To .Rows.Count - 1
                                    sParameterID = sParameterID & "''" & .Rows(i).Item("Description") & "''" & " or "
                                    If i = .Rows.Count - 1 Then
                                        sParameterID = sParameterID.Remove(sParameterID.Length - 3, 3)
                                        sParameterID = sParameterID & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As SqlException
            Throw
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#End Region
#Region "Methodology"
    ''' <summary>
    ''' Resets all fourteen export tables to empty tables with fixed columns. Rows are cleared
    ''' before columns, and the columns are then added again. Calling it twice is allowed, because
    ''' each Columns.Add runs on an empty column collection and so never meets an existing name,
    ''' which would throw DuplicateNameException.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            ' For each table, the rows are removed first and then the column definitions. This
            ' leaves no data and no schema before the columns are rebuilt below.
            Me.dtExportTemplate.Rows.Clear()
            Me.dtExportTemplate.Columns.Clear()
            Me.dtExportMain.Rows.Clear()
            Me.dtExportMain.Columns.Clear()
            Me.dtExportAccount.Rows.Clear()
            Me.dtExportAccount.Columns.Clear()
            Me.dtExportDynamicForex.Rows.Clear()
            Me.dtExportDynamicForex.Columns.Clear()
            Me.dtExportColForex.Rows.Clear()
            Me.dtExportColForex.Columns.Clear()
            Me.dtExportDynamicFormula.Rows.Clear()
            Me.dtExportDynamicFormula.Columns.Clear()
            Me.dtExportRowFormula.Rows.Clear()
            Me.dtExportRowFormula.Columns.Clear()
            Me.dtExportColFormula.Rows.Clear()
            Me.dtExportColFormula.Columns.Clear()
            Me.dtExportUserInput.Rows.Clear()
            Me.dtExportUserInput.Columns.Clear()
            Me.dtExportUIMinMax.Rows.Clear()
            Me.dtExportUIMinMax.Columns.Clear()
            Me.dtExportNTFSSubCat.Rows.Clear()
            Me.dtExportNTFSSubCat.Columns.Clear()
            Me.dtExportNTFSSubTranx.Rows.Clear()
            Me.dtExportNTFSSubTranx.Columns.Clear()
            Me.dtExportOption.Rows.Clear()
            Me.dtExportOption.Columns.Clear()
            Me.dtExportCOA.Rows.Clear()
            Me.dtExportCOA.Columns.Clear()

            ' From here on, only the columns are added back, and every table stays without rows.
            ' Any exception stops the rebuild at that point and is swallowed by the empty Catch,
            ' so the tables not yet reached can be left with no columns.
            With Me.dtExportTemplate
                ' The template table holds only the code and description pair that also opens the
                ' main table's columns.
                .Columns.Add("Notes_Main_Code", GetType(String))
                .Columns.Add("Notes_Main_Description", GetType(String))
            End With

            With Me.dtExportMain
                .Columns.Add("Notes_Main_Code", GetType(String))
                .Columns.Add("Notes_Main_Description", GetType(String))
                ' Column_Code and Row_Code are Integer columns, unlike the String columns
                ' everywhere else. A value stored in them must convert to an integer, or the row
                ' assignment throws.
                .Columns.Add("Column_Code", GetType(Integer))
                .Columns.Add("Column_Description", GetType(String))
                .Columns.Add("Row_Code", GetType(Integer))
                .Columns.Add("Row_Description", GetType(String))
                .Columns.Add("Values", GetType(String))
                .Columns.Add("BackColor", GetType(String))
                .Columns.Add("ForeColor", GetType(String))
            End With

            ' The account table starts with the four subcategory and sub-transaction code and name
            ' columns that most of the following tables also use. It adds the RangeFrom and
            ' RangeTo bounds and the section account code flags.
            With Me.dtExportAccount
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
                .Columns.Add("Type", GetType(String))
                .Columns.Add("RangeFrom", GetType(String))
                .Columns.Add("RangeTo", GetType(String))
                .Columns.Add("ForwardOption", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("Nature", GetType(String))
                .Columns.Add("IsSectionAccCode", GetType(String))
                .Columns.Add("SameAsSectionAccCode", GetType(String))
            End With

            ' The dynamic forex table pairs each subcategory and sub-transaction with a forex
            ' subcategory and sub-transaction.
            With Me.dtExportDynamicForex
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
                .Columns.Add("Type", GetType(String))
                .Columns.Add("ForexSubCatCode", GetType(String))
                .Columns.Add("ForexSubCat", GetType(String))
                .Columns.Add("ForexSubTranxCode", GetType(String))
                .Columns.Add("ForexSubTranx", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("Nature", GetType(String))
            End With

            ' The column forex table keeps only the forex sub-transaction pair and has no forex
            ' subcategory.
            With Me.dtExportColForex
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
                .Columns.Add("Type", GetType(String))
                .Columns.Add("ForexSubTranxCode", GetType(String))
                .Columns.Add("ForexSubTranx", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("Nature", GetType(String))
            End With

            ' The three formula tables share the ValidatedZero column. The dynamic formula table
            ' holds both the total subcategory and the total sub-transaction pair.
            With Me.dtExportDynamicFormula
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
                .Columns.Add("Type", GetType(String))
                .Columns.Add("TotalSubCatCode", GetType(String))
                .Columns.Add("TotalSubCat", GetType(String))
                .Columns.Add("TotalSubTranxCode", GetType(String))
                .Columns.Add("TotalSubTranx", GetType(String))
                .Columns.Add("Nature", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("ValidatedZero", GetType(String))
            End With

            ' The row formula table holds only the total subcategory pair.
            With Me.dtExportRowFormula
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
                .Columns.Add("Type", GetType(String))
                .Columns.Add("TotalSubCatCode", GetType(String))
                .Columns.Add("TotalSubCat", GetType(String))
                .Columns.Add("Nature", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("ValidatedZero", GetType(String))
            End With

            ' The column formula table holds only the total sub-transaction pair.
            With Me.dtExportColFormula
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
                .Columns.Add("Type", GetType(String))
                .Columns.Add("TotalSubTranxCode", GetType(String))
                .Columns.Add("TotalSubTranx", GetType(String))
                .Columns.Add("Nature", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("ValidatedZero", GetType(String))
            End With

            ' The user input table and the min/max table below have identical column lists.
            With Me.dtExportUserInput
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
                .Columns.Add("Type", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("Nature", GetType(String))
            End With

            With Me.dtExportUIMinMax
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
                .Columns.Add("Type", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("Nature", GetType(String))
            End With

            ' This table holds the category hierarchy, from category type through main category
            ' down to subcategory, each as a code and name pair.
            With Me.dtExportNTFSSubCat
                .Columns.Add("CategoryTypeCode", GetType(String))
                .Columns.Add("CategoryType", GetType(String))
                .Columns.Add("MainCatCode", GetType(String))
                .Columns.Add("MainCat", GetType(String))
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))
            End With

            ' This table holds the transaction hierarchy, from section through main transaction
            ' down to sub-transaction, each as a code and name pair.
            With Me.dtExportNTFSSubTranx
                .Columns.Add("SectionCode", GetType(String))
                .Columns.Add("Section", GetType(String))
                .Columns.Add("MainTranxCode", GetType(String))
                .Columns.Add("MainTranx", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))
            End With

            ' Most of these option columns share their names with the ParameterType suffixes
            ' checked by the validation functions above, such as FontStyle, StyleOption,
            ' RateOption and ForwardOption.
            With Me.dtExportOption
                .Columns.Add("Row_Values", GetType(String))
                .Columns.Add("FontStyle", GetType(String))
                .Columns.Add("StyleOption", GetType(String))
                .Columns.Add("RateOption", GetType(String))
                .Columns.Add("ForwardOption", GetType(String))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("Nature", GetType(String))
                .Columns.Add("RowVisibleOption", GetType(String))
            End With

            ' The chart of accounts table holds only an account code and its description.
            With Me.dtExportCOA
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("Desc", GetType(String))
            End With

        Catch ex As Exception
        End Try

    End Sub
#End Region
End Class
