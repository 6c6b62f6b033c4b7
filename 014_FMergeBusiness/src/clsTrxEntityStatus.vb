' Builds a tree of a group's companies for a chosen period, gives each entity a readiness status,
' and counts how many entities are ready or missing. gf_IntializeForm binds the group and period
' lookups and sets up the two tree columns. gf_Load_Hierachical then runs the hierarchy stored
' procedure and adds its first row as the root. It passes each later row to pf_AddNode, which
' searches the tree for the node whose Tag equals the row's ParentID. Each node's status text
' comes from pf_EntityStatusVerify, which looks for imported balances through pf_ExecuteDataset.
' The SQL parameter fields and the counters intReady and intMissing are shared state, so the
' counters mean something only after gf_Load_Hierachical has run.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeCore.clsCore
Imports FMergeCore.clsFinStdDataset
Imports DrateTix.clsExtendedInternal
Imports DrateTix.clsExtended
Imports DrateTix.clsExtendedInternal.clsExtendedInternal
Imports DrateTix


''' <summary>
''' Inherits clsData, but the five record overrides below have no body, so all work goes through the
''' overloaded initialise method and the load method.
''' </summary>
Public Class clsTrxEntityStatus
    Inherits clsData

    ''' <summary>
    ''' Number of nodes whose trimmed status text equals "Ready". gf_Load_Hierachical resets it to
    ''' zero, and both gf_Load_Hierachical and pf_AddNode increment it.
    ''' </summary>
    Public intReady As Integer
    ''' <summary>
    ''' Number of nodes whose status equals the TrxStatus_Missing resource text. It is reset and
    ''' incremented in the same places as intReady.
    ''' </summary>
    Public intMissing As Integer

    ''' <summary>
    ''' These parameters feed Finproc_Trx_Entity_Hierachy. They are kept as fields because
    ''' pf_AddNode later reads the selected period from paramToPeriod.Value after
    ''' gf_Load_Hierachical has set it.
    ''' </summary>
    Dim paramGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
    Dim paramFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
    Dim paramEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
    Dim paramToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
    Dim paramNested As New SqlParameter("@Nested", SqlDbType.Int)
    ''' <summary>
    ''' Copied from gTransactionYearType in gf_IntializeForm and shown in the from-period label.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Used by the private gf_RetrieveRecord overload to look up a period's EndDate.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod

    ''' <summary>
    ''' With no body, these overrides return the default value: False for the Boolean ones and
    ''' Nothing for the DataSet one.
    ''' </summary>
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
    ''' Prepares the form: sets the group lookup query, fills the period lookup, sets the period
    ''' label, and resets the tree's columns. The tree itself is not filled until
    ''' gf_Load_Hierachical runs.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef TrvHierachical As FMerge_TreeListView, _
                                        ByRef cboGroup As FMerge_LookUp, _
                                        ByRef cboPeriod As FMerge_LookUp, _
                                        ByRef lblFromPeriod As Label) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType

            'Fills the Group Combobox with Data
            With cboGroup
                .ConnectionString = strConnection
                ' Joins the main and details entity tables so the lookup can show each entity's
                ' description next to its code.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description" & _
                                  " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK)" & _
                                  " ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code"

                ' Limits the list to group entities (IsGroup='True') that belong to the current
                ' company.
                .WhereClause = "Where Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "

                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' The displayed value is Description. gf_Load_Hierachical reads the code back
                ' through cboGroup.Text("Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With

            'Fills the Period Combobox with Data
            gf_retrieveLookUpPeriod(cboPeriod, "")

            'Intializes the Period Label with the Periods 
            lblFromPeriod.Text = pgTransactionYearType


            ' Clearing first means repeated initialisation does not stack duplicate columns. The
            ' status text added to each node's Items fills the second column.
            TrvHierachical.Columns.Clear()
            TrvHierachical.Columns.Add("Company/Group", 200)
            TrvHierachical.Columns.Add("Status", 150)


        Catch ex As Exception

            ' Errors go to the shared handler, and the function then returns its default value of
            ' False.
            gclsError.gf_ErrorHandler(ex, True)

        End Try


    End Function

    'Add child nodes to the group.
    Private Sub pf_AddNode(ByRef inNode As Node, ByRef strEntityId As String, ByRef strEntity As String, _
                           ByRef strParentId As String, ByRef sPeriodCode As String, _
                           ByRef blnIsOpeningYear As Boolean)
        ' nodNode is the new child node created when the parent is found. str holds its status
        ' text so the counters can be updated.
        Dim nodNode As Node
        Dim str As String
        Dim sEntityTypeCode As String
        Dim blnIsDisposalPeriod As Boolean
        Dim intCount As Integer

        Try
            ' The entity's type code at the period end is looked up once per row. It is 0 when no
            ' history row matches, and under Option Strict Off it is compared numerically with 2
            ' to 5 below.
            sEntityTypeCode = gf_RetrieveRecord(strEntityId, sPeriodCode)
            ' Each child of a node with children is searched recursively, as long as an entity
            ' name was given. In this way every subtree is visited to find the node whose Tag
            ' equals strParentId.
            If inNode.HasChildren Then
                For intCount = 0 To inNode.Nodes.Count - 1

                    If Not inNode.HasChildren Then
                        If inNode.Tag = strParentId Then
                            blnIsDisposalPeriod = gf_isCurPeriodDisposal(strEntityId, sPeriodCode)
                            If (sEntityTypeCode = 2 Or sEntityTypeCode = 3 _
                                               Or sEntityTypeCode = 4 Or sEntityTypeCode = 5 _
                                               Or blnIsDisposalPeriod = True) Then
                                nodNode = inNode.Nodes.Add(strEntity)
                                nodNode.Tag = strEntityId
                                With nodNode
                                    .Items.Add(pf_EntityStatusVerify(.Tag, _
                                                        paramToPeriod.Value, sEntityTypeCode, blnIsOpeningYear, blnIsDisposalPeriod))
                                    nodNode.Expand()

                                    str = Trim(nodNode.Items(1).Text)
                                    If str = clsError.resourcesError.GetString("TrxStatus_Missing") Then
                                        intMissing = intMissing + 1
                                    ElseIf str = "Ready" Then
                                        intReady = intReady + 1
                                    End If
                                End With
                            End If
                        End If
                        ' Search recursively through each child level.
                    Else 'Has Child Nodes
                        If strEntity <> "" Then
                            ' The recursive call passes the same row data. Each level ends with
                            ' its own Tag check below, so the entity is attached wherever a
                            ' matching node is reached.
                            pf_AddNode(inNode.Nodes(intCount), strEntityId, strEntity, strParentId, sPeriodCode, blnIsOpeningYear)
                        End If
                    End If
                Next intCount

            End If
            ' The current node itself is always compared with the parent ID, whether or not its
            ' children were searched. This is how a row attaches directly under the root or under
            ' a leaf node.
            If inNode.Tag = strParentId Then
                ' The disposal check runs only when a matching parent is found, so there is one
                ' query per match rather than one per visited node.
                blnIsDisposalPeriod = gf_isCurPeriodDisposal(strEntityId, sPeriodCode)
                ' Only entity types 2, 3, 4 and 5, or an entity disposed in this period, are
                ' shown. For example, a type 0 or type 1 entity with no disposal row is neither
                ' added nor counted.
                If (sEntityTypeCode = 2 Or sEntityTypeCode = 3 _
                                   Or sEntityTypeCode = 4 Or sEntityTypeCode = 5 _
                                   Or blnIsDisposalPeriod = True) Then
                    nodNode = inNode.Nodes.Add(strEntity)
                    nodNode.Tag = strEntityId
                    With nodNode
                        ' The status uses the period stored in paramToPeriod by
                        ' gf_Load_Hierachical and the disposal flag just computed, so a type 3
                        ' entity can take the "DispAss" branch.
                        .Items.Add(pf_EntityStatusVerify(.Tag, _
                                            paramToPeriod.Value, sEntityTypeCode, blnIsOpeningYear, blnIsDisposalPeriod))
                        nodNode.Expand()

                        ' Items(0) is the status text that was just added, and the counters are
                        ' updated from it.
                        str = Trim(nodNode.Items(0).Text)
                        If str = clsError.resourcesError.GetString("TrxStatus_Missing") Then
                            intMissing = intMissing + 1
                        ElseIf str = "Ready" Then
                            intReady = intReady + 1
                        End If
                    End With
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the tree for the selected group and period and recounts ready and missing entities.
    ''' A row is attached only if its ParentID matches a node already in the tree, so the
    ''' procedure's row order decides where each row appears.
    ''' </summary>
    Public Function gf_Load_Hierachical(ByRef TrvHierachical As FMerge_TreeListView, _
                                         ByRef cboGroup As FMerge_LookUp, _
                                         ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim dst As DataSet
        Dim nodeNode As Node
        Dim dummy As Integer
        Dim intStatus As Integer
        Dim pTable As DataTable
        Dim blnIsOpeningYear As Boolean

        Try
            ' The opening-year flag is worked out once for the selected period and passed to every
            ' status check.
            blnIsOpeningYear = gf_checkOpeningYear(cboPeriod.Text("Fin_Period_Code"))
            ' The counters are reset here so each load counts only its own nodes.
            intReady = 0
            intMissing = 0

            paramGroup.Value = gCompanyCode
            ' The procedure is called with no parent value and with Nested set to 0. The entity is
            ' the selected group and the period is the selected period.
            paramFinParent.Value = Nothing
            paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            paramToPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            paramNested.Value = 0

            dst = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_Entity_Hierachy", _
                                                    paramGroup, paramFinParent, _
                                                    paramEntity, paramToPeriod, paramNested)

            ' When the procedure returns no rows, the tree is not cleared and keeps any nodes from
            ' an earlier load.
            If dst.Tables(0).Rows.Count > 0 Then
                pTable = dst.Tables(0)
                TrvHierachical.Nodes.Clear()
                ' Row 0 is taken as the root node. Its Tag holds EntityID, and pf_AddNode compares
                ' later rows' ParentID against that Tag.
                nodeNode = TrvHierachical.Nodes.Add(pTable.Rows(0).Item("Entity").ToString())
                nodeNode.Tag = pTable.Rows(0).Item("EntityID").ToString()
                ' The root's type code is looked up for the period end. The disposal flag is not
                ' passed, so it defaults to False.
                intStatus = gf_RetrieveRecord(IsDBStrNull(pTable.Rows(0).Item("EntityID")), paramToPeriod.Value)

                nodeNode.Items.Add(pf_EntityStatusVerify(nodeNode.Tag, _
                                            paramToPeriod.Value, intStatus, blnIsOpeningYear))
                If (Trim(nodeNode.Items(0).Text) = clsError.resourcesError.GetString("TrxStatus_Missing")) Then
                    intMissing = intMissing + 1
                ElseIf Trim(nodeNode.Items(0).Text) = "Ready" Then
                    intReady = intReady + 1
                End If

                ' The remaining rows start at index 1 because row 0 is already the root.
                For dummy = 1 To pTable.Rows.Count - 1
                    pf_AddNode(nodeNode, pTable.Rows(dummy).Item("EntityID").ToString(), pTable.Rows(dummy).Item("Entity").ToString(), _
                                             pTable.Rows(dummy).Item("ParentID").ToString(), paramToPeriod.Value, blnIsOpeningYear)
                Next
                TrvHierachical.Nodes(0).Expand()
                pTable = Nothing
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Returns the TrxStatus_Ready or TrxStatus_Missing resource text for one entity and period. It
    ''' returns an empty string when the query gives no table or when an error occurs.
    ''' </summary>
    Private Function pf_EntityStatusVerify(ByRef strEntity As String, _
                                           ByRef strPeriod As String, _
                                           ByRef sEntityTypeCode As String, _
                                           ByRef blnIsOpeningYear As Boolean, _
                                           Optional ByRef blnIsDisposalPeriod As Boolean = False) As String
        Dim dstTemp As DataSet
        Dim strSQL As String
        Dim strAssociateType As String

        Try
            pf_EntityStatusVerify = ""
            strAssociateType = ""

            ' Type 3 entities are checked against associate imports. The AssociateType is chosen
            ' as follows: a disposal in the period gives "DispAss", otherwise an opening year
            ' gives "OpenAss", and any other case gives "AddAss".
            If sEntityTypeCode = 3 Then
                If blnIsDisposalPeriod = False Then
                    If blnIsOpeningYear = False Then
                        strAssociateType = "AddAss"
                    Else
                        strAssociateType = "OpenAss"
                    End If
                Else
                    strAssociateType = "DispAss"
                End If

                ' A row counts only if the forex debit or the forex credit is above zero. Rows
                ' with all-zero amounts leave the entity Missing.
                strSQL = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) " & _
                         "WHERE GroupCode = @GroupCode AND " & _
                         "EntityCode = @EntityCode AND " & _
                         "      AssociateType = @AssociateType AND " & _
                         "Fin_Period_Code = @PeriodCode AND " & _
                         "      (Forex_Debit > 0 Or Forex_Credit > 0)"
                dstTemp = pf_ExecuteDataset(strSQL, _
                                            pf_Param("@GroupCode", gCompanyCode), _
                                            pf_Param("@EntityCode", strEntity), _
                                            pf_Param("@AssociateType", strAssociateType), _
                                            pf_Param("@PeriodCode", strPeriod))

                With dstTemp
                    ' If no table comes back, the function keeps the empty string set at the
                    ' start.
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                pf_EntityStatusVerify = clsError.resourcesError.GetString("TrxStatus_Ready")
                                Exit Function
                            Else
                                pf_EntityStatusVerify = clsError.resourcesError.GetString("TrxStatus_Missing")
                                Exit Function
                            End If
                        End With
                    End If
                End With
            Else
                'Checks if the Entity has trans or not
                strSQL = "SELECT DISTINCT EntityCode " & _
                         "FROM Trx_COA_Summary WITH (NOLOCK) " & _
                         "WHERE GroupCode = @GroupCode AND " & _
                         "      EntityCode = @EntityCode AND " & _
                         "Fin_Period_Code = @PeriodCode AND "

                ' Other types look for positive import amounts in Trx_COA_Summary first. If none
                ' are found, the check falls back to gf_RetrieveTBRecord against Trx_TBImport, and
                ' a positive amount in either source gives Ready.
                dstTemp = pf_ExecuteDataset(strSQL & "(ImportDebit>0 OR ImportCredit>0)", _
                                            pf_Param("@GroupCode", gCompanyCode), _
                                            pf_Param("@EntityCode", strEntity), _
                                            pf_Param("@PeriodCode", strPeriod))
                With dstTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                pf_EntityStatusVerify = clsError.resourcesError.GetString("TrxStatus_Ready")
                                Exit Function
                            Else
                                If gf_RetrieveTBRecord(strEntity, strPeriod) = True Then
                                    pf_EntityStatusVerify = clsError.resourcesError.GetString("TrxStatus_Ready")
                                    Exit Function
                                Else
                                    pf_EntityStatusVerify = clsError.resourcesError.GetString("TrxStatus_Missing")
                                    Exit Function
                                End If

                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            ' After an error the node shows a blank status, so it adds to neither counter.
            gclsError.gf_ErrorHandler(ex, True)
            pf_EntityStatusVerify = ""

        End Try
    End Function

    ''' <summary>
    ''' Tells whether Trx_TBImport has a positive debit or credit for the entity and period. The
    ''' result starts as True and is cleared when there is no row, when the first value is DBNull,
    ''' or when an error occurs.
    ''' </summary>
    Private Function gf_RetrieveTBRecord(ByRef strEntity As String, _
                                         ByRef strPeriod As String) As Boolean
        Dim dstTemp As DataSet
        Dim sTemp As String

        Try
            gf_RetrieveTBRecord = True

            dstTemp = New DataSet
            sTemp = "SELECT DISTINCT EntityCode " & _
                                     "FROM Trx_TBImport WITH (NOLOCK) " & _
                                     "WHERE GroupCode = @GroupCode AND " & _
                                     "EntityCode = @EntityCode AND " & _
                                     "      Fin_Period_Code = @PeriodCode AND " & _
                                     "(Debit > 0 OR Credit > 0)"

            dstTemp = pf_ExecuteDataset(sTemp, _
                                        pf_Param("@GroupCode", gCompanyCode), _
                                        pf_Param("@EntityCode", strEntity), _
                                        pf_Param("@PeriodCode", strPeriod))
            With dstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The query selects DISTINCT EntityCode filtered to the one entity, so
                            ' at most one row is expected. A null value in that row is treated as
                            ' no record.
                            If .Rows(0).Item(0).Equals(DBNull.Value) Then
                                gf_RetrieveTBRecord = False
                            End If
                        Else
                            gf_RetrieveTBRecord = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveTBRecord = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function


    ''' <summary>
    ''' Returns True when the entity has a type '6' history row whose TrxDate falls within the
    ''' period's StartDate and EndDate. That row's EndDate must also be later than the period end; a
    ''' null EndDate is treated as 99 years from now.
    ''' </summary>
    Private Function gf_isCurPeriodDisposal(ByRef strEntity As String, _
                                        ByRef strPeriod As String) As Boolean
        Dim dstTemp As DataSet
        Dim sTemp As String

        Try
            gf_isCurPeriodDisposal = False

            dstTemp = New DataSet
            sTemp = "SELECT * FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                    "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                    "     INNER JOIN M_Period WITH (NOLOCK) ON Group_Code = GroupCode AND " & _
                    "     CONVERT(DATETIME, CONVERT(CHAR(35), TrxDate, 106)) >= CONVERT(DATETIME, CONVERT(CHAR(35), StartDate, 106)) AND " & _
                    "     CONVERT(DATETIME, CONVERT(CHAR(35), TrxDate, 106)) <= CONVERT(DATETIME, CONVERT(CHAR(35), M_Period.EndDate, 106)) " & _
                    "WHERE EntityTypeCode = '6' AND Trx_Entity_History.Fin_Entity_Main_Code = @EntityCode AND " & _
                    "      CONVERT(DATETIME, CONVERT(CHAR(35), ISNULL(Trx_Entity_History.EndDate, DATEADD(year,99,getdate())), 106)) > " & _
                    "      CONVERT(DATETIME, CONVERT(CHAR(35), M_Period.EndDate, 106)) AND Fin_Period_Code = @PeriodCode AND " & _
                    "      Group_Code = @GroupCode"
            dstTemp = pf_ExecuteDataset(sTemp, _
                                        pf_Param("@EntityCode", strEntity), _
                                        pf_Param("@PeriodCode", strPeriod), _
                                        pf_Param("@GroupCode", gCompanyCode))

            With dstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_isCurPeriodDisposal = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_isCurPeriodDisposal = False

        End Try
    End Function

    ''' <summary>
    ''' Returns the EntityTypeCode in effect at the period's end date. A history row qualifies when
    ''' its TrxDate is on or before that date and its EndDate is after it, with a null EndDate
    ''' counted as 99 years ahead. It returns 0 when no row matches or on any error.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinEntityCode As String, _
                                       ByRef sFinPeriodCode As String) As Integer
        Dim dtEndDate As Date
        Dim dstTemp As DataSet
        Dim sTemp As String

        Try
            gf_RetrieveRecord = 0
            ' The period's end date comes from clsPeriod, and every comparison in the query below
            ' is made against it.
            dtEndDate = pclsPeriod.gf_RetrieveRecord(sFinPeriodCode, "EndDate")

            ' For a period ending 31 Mar, a row with TrxDate 1 Jan and a null EndDate qualifies,
            ' but a row with TrxDate 15 Apr does not.
            sTemp = "SELECT EntityTypeCode FROM Trx_Entity_History WITH (NOLOCK) " & _
                    "WHERE Fin_Entity_Main_Code = @EntityCode AND " & _
                    "      ISNULL(EndDate,DATEADD(year,99,getdate())) > " & _
                    "      CONVERT(DATETIME, CONVERT(CHAR(15), '" & dtEndDate.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 101)) AND " & _
                    "      CONVERT(DATETIME, CONVERT(CHAR(15), TrxDate, 101)) <= CONVERT(DATETIME, CONVERT(CHAR(15), '" & dtEndDate.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 101))"
            dstTemp = pf_ExecuteDataset(sTemp, pf_Param("@EntityCode", sFinEntityCode))

            With dstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row's value is used, and Option Strict Off lets it
                            ' convert to Integer implicitly.
                            gf_RetrieveRecord = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = 0

        End Try
    End Function

    ''' <summary>
    ''' Returns True when the selected period belongs to the same fiscal year as the company's
    ''' lowest Fin_Year_Code. This is how the first book year is told apart from later years.
    ''' </summary>
    Private Function gf_checkOpeningYear(ByRef sPeriodCode As String) As Boolean
        Dim dstTemp As DataSet
        Dim sSQL As String
        Dim sStartFiscalYear As String
        Dim sCurrentFiscalYear As String
        Dim sCurrentYearCode As String

        Try
            gf_checkOpeningYear = False
            dstTemp = New DataSet
            sSQL = ""
            sStartFiscalYear = ""
            ' If the period is not found, sCurrentFiscalYear keeps "0". Any error also leaves the
            ' result False.
            sCurrentYearCode = "0"
            sCurrentFiscalYear = "0"
            'Get Fin_Year_Code for the BookStartDate
            sSQL = "SELECT MIN(Fin_Year_Code) AS Fin_Year_Code " & _
                   "FROM M_Year WITH (NOLOCK) " & _
                   "WHERE GroupCode = @GroupCode"

            dstTemp = pf_ExecuteDataset(sSQL, pf_Param("@GroupCode", gCompanyCode))

            With dstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCurrentYearCode = IsDBStrNull(.Rows(0).Item("Fin_Year_Code"))
                        End If
                    End With
                End If
            End With
            'Get the FiscalYear for the Fin_Year_Code
            sSQL = "SELECT FiscalYear FROM M_Year WITH (NOLOCK) " & _
                   "WHERE Fin_Year_Code = @YearCode"

            ' Each DataSet is disposed before its variable is reused for the next query.
            dstTemp.Dispose()
            dstTemp = pf_ExecuteDataset(sSQL, pf_Param("@YearCode", sCurrentYearCode))

            With dstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sStartFiscalYear = IsDBStrNull(.Rows(0).Item("FiscalYear"))
                        End If
                    End With
                End If
            End With

            'Get Fin_Year_Code for the UpToPeriod
            sSQL = "SELECT FiscalYear FROM M_Period A WITH (NOLOCK) INNER JOIN " & _
                   "M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                   "WHERE A.GroupCode = @GroupCode AND Fin_Period_Code = @PeriodCode"

            dstTemp.Dispose()
            dstTemp = pf_ExecuteDataset(sSQL, _
                                        pf_Param("@GroupCode", gCompanyCode), _
                                        pf_Param("@PeriodCode", sPeriodCode))

            With dstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCurrentFiscalYear = IsDBStrNull(.Rows(0).Item("FiscalYear"))
                        End If
                    End With
                End If
            End With

            ' The two fiscal years are compared as strings after IsDBStrNull.
            If sCurrentFiscalYear = sStartFiscalYear Then
                gf_checkOpeningYear = True
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds a string parameter typed NVarChar, converting the value with CStr. A Nothing value
    ''' becomes String.Empty, so no parameter is left without a value.
    ''' </summary>
    Private Function pf_Param(ByVal sName As String, ByVal oValue As Object) As SqlParameter
        Dim param As New SqlParameter(sName, SqlDbType.NVarChar)
        If oValue Is Nothing Then
            param.Value = String.Empty
        Else
            param.Value = CStr(oValue)
        End If
        Return param
    End Function

    ''' <summary>
    ''' Runs a parameterised query on a new connection and returns the filled DataSet, even when it
    ''' has no rows. The adapter opens the connection itself, the Using blocks dispose it, and any
    ''' exception passes to the caller's Try block.
    ''' </summary>
    Private Function pf_ExecuteDataset(ByVal sSQL As String, ByVal ParamArray params() As SqlParameter) As DataSet
        Dim dstResult As New DataSet
        Using conn As New SqlConnection(strConnection)
            Using cmd As New SqlCommand(sSQL, conn)
                cmd.Parameters.AddRange(params)
                Using adapter As New SqlDataAdapter(cmd)
                    adapter.Fill(dstResult)
                End Using
            End Using
        End Using
        Return dstResult
    End Function


End Class
