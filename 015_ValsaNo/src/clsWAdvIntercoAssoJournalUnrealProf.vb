' Builds journal lines for unrealised profit for a chosen dealing type and period, shows them in a
' grid and totals their debit and credit sides. gf_IntializeForm must run first. It points each
' lookup control at the connection and at a query limited to the current group, loads the period
' lookup and keeps the transaction year type. gf_Generate_UnrealProf_Journal then passes the
' chosen type, period and entities to the private report routine. That routine turns them into
' stored procedure parameters and returns a DataSet, whose first table is copied row by row into
' the grid before the Debit and Credit columns are summed.
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel.clsTranslation
Imports System.Drawing.Printing
Imports System.Windows.Forms


Public Class clsWAdvIntercoAssoJournalUnrealProf

    '*** Public Variable use to Changing Year 
    Public pgTransactionYearType As String

    '*****************************************
#Region "Function Intialize From"
    '****************************************
    '   FUNCTION NAME           :   gf_IntializeForm
    '   PARAMETER               :   cboType         - Object
    '                           :   cboEntity       - Object
    '                           :   cboPeriod       - Object
    '                           :   lblPeriod       - Object
    '                           :   cboGroup        - Object
    '                           :   cboEntitySec    - Object
    '   DESCRIPTION             :   Intialize Form
    '   MODIFIED DATE           :   09 Oct 2008
    '****************************************
    Public Function gf_IntializeForm( _
    ByRef cboType As DrateTix.FMerge_LookUp, _
    ByRef cboEntity As DrateTix.FMerge_LookUp, _
    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
    ByRef lblPeriod As Label, _
    ByRef cboGroup As DrateTix.FMerge_LookUp, _
    ByRef cboEntitySec As DrateTix.FMerge_LookUp) _
    As Boolean

        ' The year type is read once per initialisation and kept in the public field; the same
        ' value is shown on lblPeriod at the end of this method.
        pgTransactionYearType = clsData.TransactionYearType

        '*** To Get Dealing Type into cboType 
        With cboType
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_AdvIntercoAsso_Code, Fin_Interco_Description FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK)"
            ' Only dealing types belonging to the current group are listed, ordered by
            ' description; ReturnValue names the description column.
            .WhereClause = "WHERE Groupcode='" & clsData.GroupId & "'"
            .OrderBy = "ORDER BY Fin_Interco_Description"
            .ReturnValue = "Fin_Interco_Description"
        End With

        '**** To Get Entity List into cboEntity Combo 
        With cboEntity
            .ConnectionString = clsConnection.strConnection
            ' The CTE merges entities and entity references into one list. Each key gets a suffix,
            ' "|No" for M_Entity_Main rows and "|Yes" for M_EntityReference rows, so code 12 from
            ' references becomes "12|Yes". gf_ProcessUnrealisedProfitReport splits on the bar to
            ' recover the code and the reference flag.
            .SetQuerry = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference, EnReference) AS " & _
                          "  ( " & _
                          "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description, CAST('False' AS BIT), 'No' " & _
                          "      FROM M_Entity_Main WITH (NOLOCK) " & _
                          "      WHERE Group_Code = '" & clsData.GroupId & "' " & _
                          "      UNION ALL " & _
                          "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description, CAST('True' AS BIT), 'Yes' " & _
                          "      FROM M_EntityReference WITH (NOLOCK) " & _
                          "      WHERE GroupCode = '" & clsData.GroupId & "' " & _
                          "  ) " & _
                          "SELECT * FROM tblTemp"
            ' No outer filter is needed because both halves of the CTE already filter on the
            ' group.
            .WhereClause = ""
            ' EntityReference is a BIT, so plain entities (False) sort ahead of references (True),
            ' each block by description.
            .OrderBy = "ORDER BY EntityReference, Description"
            .ReturnValue = "Description"
        End With

        '**** To Assign Entity Elimination into cboEntitySec 
        With cboEntitySec
            .ConnectionString = clsConnection.strConnection
            ' Lists only entities that have rows in Trx_Entity_History, with a null SubGroup_Code
            ' returned as an empty string.
            .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                         "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                         "FROM Trx_Entity_History WITH (NOLOCK) Inner Join M_Entity_Main WITH (NOLOCK) " & _
                         "ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
            ' The GROUP BY sits in the where clause and collapses repeated history rows to one row
            ' per entity.
            .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        '**** To Assign Group List into cboGroup 
        With cboGroup
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK)  " & _
            "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
            ' Only entities flagged IsGroup in the current group are offered; their text comes
            ' from M_Entity_Details rather than M_Entity_Main.
            .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup='True' "
            .OrderBy = "ORDER BY M_Entity_Details.Description"
            .ReturnValue = "Description"
        End With

        ' *** To Retrieve Period Look Up
        clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
        lblPeriod.Text = pgTransactionYearType

    End Function

#End Region

    '----Retrieve data for report-----
    Private Function gf_ProcessUnrealisedProfitReport(ByRef cboPeriod As FMerge_LookUp, _
                                                      ByRef cboType As FMerge_LookUp, _
                                                      ByRef cboEntity As FMerge_LookUp, _
                                                      Optional ByRef sDealEntity As String = "0" _
                                             ) As DataSet
        ' Turns the lookup selections into stored procedure parameters and returns the procedure's
        ' DataSet. sDealEntity defaults to "0", which means no dealing entity.
        Try

            ' Params Control
            Dim paramGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramTypeCode As New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            Dim paramBookEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramDealEntity As New SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            Dim paramPeriodCode As New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim paramIsJournal As New SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            Dim paramRetrieveNCI As New SqlClient.SqlParameter("@RetrieveNCIPercentageJournal", SqlDbType.Bit)
            Dim paramIsCallFromOther As New SqlClient.SqlParameter("@IsCallFromOther", SqlDbType.Bit)
            Dim paramIsJournalReport As New SqlClient.SqlParameter("@IsJournalReport", SqlDbType.Bit)
            Dim paramBookIsReference As New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            Dim paramDealIsReference As New SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)

            ' Assign the Group Code value 
            paramGroupCode.Value = clsData.GroupId

            ' Assign the Dealing Type Code value 
            paramTypeCode.Value = cboType.Text("Fin_AdvIntercoAsso_Code")

            ' The book entity key has the "code|No" or "code|Yes" form built by the entity CTE.
            ' For example, "7|No" gives @FinEntity 7 and @BookEntityIsReference False, and any
            ' second part other than "No" counts as a reference.
            Dim sBookEntity() As String
            ' Assign the Book Entity code and Data Scope value 
            If Not cboEntity.Text.Trim = "" Then
                sBookEntity = Split(Trim(cboEntity.Text("Fin_Entity_Main_Code")), "|")
                If sBookEntity.Length > 0 Then
                    paramBookEntity.Value = sBookEntity(0)
                    If sBookEntity(1) = "No" Then
                        paramBookIsReference.Value = False
                    Else
                        paramBookIsReference.Value = True
                    End If
                Else
                    paramBookEntity.Value = 0
                    paramBookIsReference.Value = False
                End If
            Else
                ' With nothing chosen, the book entity is sent as 0 and is not treated as a
                ' reference.
                paramBookEntity.Value = 0
                paramBookIsReference.Value = False
            End If

            ' Assign the Deal Entity code and Data Scope value 
            If Not sDealEntity = "0" AndAlso Not Trim(sDealEntity) = "" Then
                Dim sDealEntityArr() As String
                sDealEntityArr = Split(Trim(sDealEntity), "|")
                If sDealEntityArr.Length > 0 Then
                    paramDealEntity.Value = sDealEntityArr(0)
                    If sDealEntityArr(1) = "No" Then
                        paramDealIsReference.Value = False
                    Else
                        paramDealIsReference.Value = True
                    End If
                Else
                    paramDealEntity.Value = 0
                    paramDealIsReference.Value = False
                End If
            Else
                paramDealEntity.Value = 0
                paramDealIsReference.Value = False
            End If
            ' Assign the Period value 
            paramPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            ' Assign IsJournal to 1 
            paramIsJournal.Value = 1
            ' IsJournal and RetrieveNCI are fixed at 1 for every call, so only group, type,
            ' entities and period vary between runs.
            paramRetrieveNCI.Value = 1

            ' Assign the retrieve IsCallFromOther to 0 
            paramIsCallFromOther.Value = 0
            ' IsCallFromOther and IsJournalReport are fixed at 0.
            paramIsJournalReport.Value = 0

            ' Execute SQL Querry
            If paramBookEntity.Value = Nothing Then
                ' An empty selection leaves the book entity at 0, and under late-bound comparison
                ' that equals Nothing. In that case the _All procedure runs with seven parameters
                ' and no entity or reference values. Otherwise the detail procedure receives all
                ' eleven.
                Return clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvIntercoAsso_UnrealProfit_Details_All", paramGroupCode, paramTypeCode, paramPeriodCode, paramIsJournal, paramRetrieveNCI, paramIsCallFromOther, paramIsJournalReport)
            Else
                Return clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvIntercoAsso_UnrealProfit_Details", paramGroupCode, paramTypeCode, paramBookEntity, paramDealEntity, paramPeriodCode, paramIsJournal, paramRetrieveNCI, paramIsCallFromOther, paramIsJournalReport, paramBookIsReference, paramDealIsReference)
            End If

        Catch ex As Exception
            ' Any failure is passed up to the caller, which reports it through its own error
            ' handler.
            Throw
        End Try
    End Function


    '----Retrieve data for report-----
    Public Function gf_Generate_UnrealProf_Journal(ByRef dgResult As FMerge_DataGridViewEntry, _
                                     ByRef cboPeriod As FMerge_LookUp, _
                                     ByRef cboEntity As FMerge_LookUp, _
                                     ByRef cbotype As FMerge_LookUp, _
                                     ByRef numDebit As FMerge_TextBox, _
                                     ByRef numCredit As FMerge_TextBox, _
                                     ByRef rdbtnEntity As RadioButton, _
                                     ByRef cboEntityA As FMerge_LookUp, _
                                     ByRef cboEntityB As FMerge_LookUp) As Boolean
        ' The radio button chooses the entity source. When rdbtnEntity is checked, only cboEntity
        ' is sent and the dealing entity is "0". Otherwise cboEntityA supplies the book entity and
        ' cboEntityB supplies the dealing entity.
        Try

            ' Replaced by the result of the report function; a failed fetch is passed on to the
            ' handler below.
            Dim dsResult As New DataSet

            ' Send the control with the dataset to the function to process the data accordingly
            If rdbtnEntity.Checked = True Then
                dsResult = gf_ProcessUnrealisedProfitReport(cboPeriod, cbotype, cboEntity, "0")
            Else
                ' cboEntityB's code passes through IsDBStrNull first, and the result is then split
                ' on "|" like the book entity key.
                dsResult = gf_ProcessUnrealisedProfitReport(cboPeriod, cbotype, cboEntityA, clsExtended.IsDBStrNull(cboEntityB.Text("Fin_Entity_Main_Code")))
            End If

            Dim rowIndex As Integer, rowCount As Integer
            Dim dgRows As DataGridViewRow
            Dim colPosition As Integer

            ' Clear the datagridview first before reassigning value
            dgResult.Rows.Clear()

            ' If the DataSet has no tables or the first table is empty, the grid stays cleared and
            ' both totals below come out as 0.
            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' rowCount holds the last row index, not the number of rows.
                            rowCount = .Rows.Count - 1
                            For rowIndex = 0 To rowCount

                                ' Add Row into result datagrid
                                dgResult.Rows.Add(1)
                                ' Rows.Add(1) appends one blank row, which is then picked up as
                                ' the last row of the grid and filled.
                                dgRows = dgResult.Rows(dgResult.RowCount - 1)
                                dgRows.Cells(0).Value = .Rows(rowIndex)("COA_Code")
                                dgRows.Cells(1).Value = .Rows(rowIndex)("Level4")
                                dgRows.Cells(0).Tag = .Rows(rowIndex)("Fin_COA_Code")
                                ' Columns 0 and 1 show the account code and its Level4 text, and
                                ' both carry Fin_COA_Code in their Tag.
                                dgRows.Cells(1).Tag = .Rows(rowIndex)("Fin_COA_Code")

                                ' Assign the amount into the debit or credit column
                                If clsExtended.IsDBNumberNull(.Rows(rowIndex)("JEAmount")) > 0 Then
                                    ' A positive JEAmount goes to the debit column, column 2, and
                                    ' column 3 is set to 0.
                                    dgRows.Cells(2).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(rowIndex)("JEAmount")), False)
                                    dgRows.Cells(3).Value = 0
                                Else
                                    '***** / -1 On 09Mar2014
                                    dgRows.Cells(2).Value = 0
                                    ' A zero or negative amount goes to the credit column with its
                                    ' sign flipped. For example, -150.5 shows as a credit of 150.5
                                    ' and a debit of 0.
                                    dgRows.Cells(3).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(rowIndex)("JEAmount")) * -1, False)
                                End If

                                ' The industry, location and assets columns each show descriptive
                                ' text, and the matching code is kept in the cell Tag.
                                dgRows.Cells("IndustriesCode").Value = .Rows(rowIndex)("IndustriesDesc")
                                dgRows.Cells("IndustriesCode").Tag = .Rows(rowIndex)("Fin_IndustriesCode")

                                dgRows.Cells("CustomerLocation").Value = .Rows(rowIndex)("CustomerLocation")
                                dgRows.Cells("CustomerLocation").Tag = .Rows(rowIndex)("Fin_Customer_Location")

                                dgRows.Cells("CustomerAssets").Value = .Rows(rowIndex)("CustomerAssets")
                                dgRows.Cells("CustomerAssets").Tag = .Rows(rowIndex)("Fin_Customer_Assets")

                            Next rowIndex
                        End If

                    End With
                End If
            End With

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right

            ' Assign zero to display
            numDebit.Text = 0
            ' The totals start at 0 so that the running sums below have a numeric starting value.
            numCredit.Text = 0

            ' Assign total amount into the amount textbox
            For colPosition = 0 To dgResult.RowCount - 1
                ' The sums are read back from the grid cells named Debit and Credit, and CDbl
                ' converts the text each time. For example, debit rows of 100 and 250.5 give 350.5
                ' before formatting.
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(colPosition).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(colPosition).Cells("Credit").Value)
            Next

            ' Format the total amount to 2dp
            numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
            ' Both totals are formatted with the same FormatNumber call used for the grid cells.
            numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)

        Catch ex As Exception
            ' A failure anywhere in fetching or filling is reported through gclsError, and the
            ' grid may keep whatever rows were added before the failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
