' Loads cash flow working details and movement bottom data from the database into entry grids. The
' public gf_RetrieveRecord asks its private overload to run a stored procedure keyed by the
' working code and a type number. It then copies each returned row into a grid row. The type
' number decides which columns are filled, which are made editable (white background, not
' read-only) and which cell is selected. gf_RetrieveCFMvBottom hands a procedure name, the
' screen's lookups and nine checkboxes to another gf_RetrieveRecord overload to get its data set,
' then fills a movement grid whose columns depend on group or entity level. Any exception goes to
' gclsError.gf_ErrorHandler.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Imports DrateTix
Imports System.Windows.Forms
Imports System.Drawing
Imports RalviRel.cProFunction

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Cells are looked up by column name, so the grid must define every column the chosen iType
    ''' writes. For example, type 4 needs DrAccCode, DrAccDesc, CrAccCode, CrAccDesc and Amount, and
    ''' type 1 also needs Rate, LocalAmount, Forex, EquityRate, EquityAmount and EquityForex.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFin_CashFlow_Working_Code As String, ByRef iType As Integer, ByRef dgDataGrid As FMerge_DataGridViewEntry, ByRef bIsGroupLevel As Boolean) As Boolean
        Try
            Dim lDataSet As DataSet
            Dim lDataTable As DataTable
            Dim sColumnName As String = ""
            Dim i, iRow As Integer

            lDataSet = New DataSet

            'to add extra column for group level
            If bIsGroupLevel = True Then
                ' The same name is used for the grid column and the data table column, so at group
                ' level both must have SubGroup and otherwise both must have Entity.
                sColumnName = "SubGroup"
            Else
                sColumnName = "Entity"
            End If

            ' The DataSet is passed ByRef, so the private overload replaces lDataSet with the
            ' procedure's result. If that call fails, lDataSet stays the empty set made above,
            ' Tables.Count is 0 and nothing below runs.
            gf_RetrieveRecord(sFin_CashFlow_Working_Code, iType, lDataSet)
            With lDataSet
                If .Tables.Count > 0 Then
                    lDataTable = .Tables(0)
                    ' When no rows come back the grid keeps whatever rows it already had; it is
                    ' cleared only when there is data to replace them.
                    If lDataTable.Rows.Count > 0 Then
                        dgDataGrid.Rows.Clear()
                        ' One call adds a blank row for every data row, so grid row iRow always
                        ' lines up with table row iRow in the loop.
                        dgDataGrid.Rows.Add(lDataTable.Rows.Count)
                        For iRow = 0 To lDataTable.Rows.Count - 1

                            ' Type 10 has no entity or subgroup column. Every other type fills it
                            ' and keeps the entity main code in the cell's Tag.
                            If iType <> 10 Then
                                dgDataGrid.Rows(iRow).Cells(sColumnName).Value = lDataTable.Rows(iRow).Item(sColumnName)
                                dgDataGrid.Rows(iRow).Cells(sColumnName).Tag = lDataTable.Rows(iRow).Item("Fin_Entity_Main_Code")
                            End If

                            ' Types 0 and 1 show the header and the transaction header as
                            ' descriptions, each Tag holding the code behind it, and both cells
                            ' are unlocked.
                            If iType = 0 Or iType = 1 Then
                                dgDataGrid.Rows(iRow).Cells("Header").Value = lDataTable.Rows(iRow).Item("Header")
                                dgDataGrid.Rows(iRow).Cells("Header").Tag = lDataTable.Rows(iRow).Item("Fin_HeaderCode")

                                If iType = 0 Or iType = 1 Then
                                    dgDataGrid.Rows(iRow).Cells("Header").Style.BackColor = Color.White
                                    ' The Integer 0 converts to False here, making the cell
                                    ' editable.
                                    dgDataGrid.Rows(iRow).Cells("Header").ReadOnly = 0
                                End If

                                dgDataGrid.Rows(iRow).Cells("TransDesc").Value = lDataTable.Rows(iRow).Item("TransactionHeader")
                                dgDataGrid.Rows(iRow).Cells("TransDesc").Tag = lDataTable.Rows(iRow).Item("Fin_TransactionHeaderCode")
                                If iType = 0 Or iType = 1 Then
                                    dgDataGrid.Rows(iRow).Cells("TransDesc").Style.BackColor = Color.White
                                    dgDataGrid.Rows(iRow).Cells("TransDesc").ReadOnly = 0
                                End If
                            End If

                            ' Types 4 to 7 carry a debit and a credit account. Only 4 and 5 unlock
                            ' them, so 6 and 7 show the same columns locked. A code cell and its
                            ' description cell share one COA code in their Tags.
                            If iType = 4 Or iType = 5 _
                               Or iType = 6 Or iType = 7 Then
                                dgDataGrid.Rows(iRow).Cells("DrAccCode").Value = lDataTable.Rows(iRow).Item("DrCode")
                                dgDataGrid.Rows(iRow).Cells("DrAccCode").Tag = lDataTable.Rows(iRow).Item("DrFin_COA_Code")

                                If iType = 4 Or iType = 5 Then
                                    dgDataGrid.Rows(iRow).Cells("DrAccCode").Style.BackColor = Color.White
                                    dgDataGrid.Rows(iRow).Cells("DrAccCode").ReadOnly = 0
                                End If

                                dgDataGrid.Rows(iRow).Cells("DrAccDesc").Value = lDataTable.Rows(iRow).Item("DrDesc")
                                dgDataGrid.Rows(iRow).Cells("DrAccDesc").Tag = lDataTable.Rows(iRow).Item("DrFin_COA_Code")

                                If iType = 4 Or iType = 5 Then
                                    dgDataGrid.Rows(iRow).Cells("DrAccDesc").Style.BackColor = Color.White
                                    dgDataGrid.Rows(iRow).Cells("DrAccDesc").ReadOnly = 0
                                End If

                                dgDataGrid.Rows(iRow).Cells("CrAccCode").Value = lDataTable.Rows(iRow).Item("CrCode")
                                dgDataGrid.Rows(iRow).Cells("CrAccCode").Tag = lDataTable.Rows(iRow).Item("CrFin_COA_Code")

                                If iType = 4 Or iType = 5 Then
                                    dgDataGrid.Rows(iRow).Cells("CrAccCode").Style.BackColor = Color.White
                                    dgDataGrid.Rows(iRow).Cells("CrAccCode").ReadOnly = 0
                                End If

                                dgDataGrid.Rows(iRow).Cells("CrAccDesc").Value = lDataTable.Rows(iRow).Item("CrDesc")
                                dgDataGrid.Rows(iRow).Cells("CrAccDesc").Tag = lDataTable.Rows(iRow).Item("CrFin_COA_Code")

                                If iType = 4 Or iType = 5 Then
                                    dgDataGrid.Rows(iRow).Cells("CrAccDesc").Style.BackColor = Color.White
                                    dgDataGrid.Rows(iRow).Cells("CrAccDesc").ReadOnly = 0
                                End If
                            End If

                            ' Types 8 and 9 show a single account, left locked, with both cells
                            ' tagged by its COA code.
                            If iType = 8 Or iType = 9 Then
                                dgDataGrid.Rows(iRow).Cells("AccCode").Value = lDataTable.Rows(iRow).Item("COA_Code")
                                dgDataGrid.Rows(iRow).Cells("AccCode").Tag = lDataTable.Rows(iRow).Item("Fin_COA_Code")

                                dgDataGrid.Rows(iRow).Cells("AccDesc").Value = lDataTable.Rows(iRow).Item("Level4")
                                dgDataGrid.Rows(iRow).Cells("AccDesc").Tag = lDataTable.Rows(iRow).Item("Fin_COA_Code")
                            End If

                            ' Types 10, 11 and 12 show a cash flow extra code and description,
                            ' both tagged with the same extra code key.
                            If iType = 10 Or iType = 11 Or iType = 12 Then
                                dgDataGrid.Rows(iRow).Cells("Code").Value = lDataTable.Rows(iRow).Item("CashFlow_Extra_Code")
                                dgDataGrid.Rows(iRow).Cells("Code").Tag = lDataTable.Rows(iRow).Item("Fin_CashFlow_Extra_Code")

                                dgDataGrid.Rows(iRow).Cells("Description").Value = lDataTable.Rows(iRow).Item("Description")
                                dgDataGrid.Rows(iRow).Cells("Description").Tag = lDataTable.Rows(iRow).Item("Fin_CashFlow_Extra_Code")
                            End If

                            '-----------Amount Part-------------
                            dgDataGrid.Rows(iRow).Cells("Amount").Value = FormatNumber(lDataTable.Rows(iRow).Item("Amount"), False)
                            ' Amount is filled for every type but unlocked only for types 0, 1, 4
                            ' and 5, the same types whose descriptive cells are unlocked.
                            dgDataGrid.Rows(iRow).Cells("Amount").Selected = True

                            If iType = 0 Or iType = 1 _
                               Or iType = 4 Or iType = 5 Then
                                dgDataGrid.Rows(iRow).Cells("Amount").Style.BackColor = Color.White
                                dgDataGrid.Rows(iRow).Cells("Amount").ReadOnly = 0
                            End If

                            ''''''  For Movemnet Only  '''''
                            If iType = 1 Or iType = 5 Or iType = 7 Then
                                ' Types 1, 5 and 7 are the movement types. The rate uses
                                ' gf_NumBoxFormatNumber, while amounts use FormatNumber. The rate
                                ' is unlocked for 1 and 5, and the local amount stays locked for
                                ' all three.
                                dgDataGrid.Rows(iRow).Cells("Rate").Value = gf_NumBoxFormatNumber(lDataTable.Rows(iRow).Item("Forex_Rate"))
                                If iType = 1 Or iType = 5 Then
                                    dgDataGrid.Rows(iRow).Cells("Rate").Style.BackColor = Color.White : dgDataGrid.Rows(iRow).Cells("Rate").ReadOnly = 0
                                End If

                                dgDataGrid.Rows(iRow).Cells("LocalAmount").Value = FormatNumber(lDataTable.Rows(iRow).Item("Forex_Amount"), False)
                                dgDataGrid.Rows(iRow).Cells("LocalAmount").Selected = True
                            End If

                            ' The forex difference column is also filled for type 9. Type 1
                            ' reselects Amount here, while types 5, 7 and 9 select the Forex cell.
                            If iType = 1 Or iType = 5 Or iType = 7 _
                                Or iType = 9 Then
                                dgDataGrid.Rows(iRow).Cells("Forex").Value = FormatNumber(lDataTable.Rows(iRow).Item("ForexDifferent"), False)
                                If iType = 1 Then
                                    dgDataGrid.Rows(iRow).Cells("Amount").Selected = True
                                Else
                                    dgDataGrid.Rows(iRow).Cells("Forex").Selected = True
                                End If
                            End If

                            '''  For Movemnet Only 
                            If iType = 1 Or iType = 5 Or iType = 7 Then
                                'Equity Rate
                                dgDataGrid.Rows(iRow).Cells("EquityRate").Value = gf_NumBoxFormatNumber(lDataTable.Rows(iRow).Item("EquityRate"))
                                ' As with Rate, the equity rate is unlocked for types 1 and 5 but
                                ' not for type 7.
                                If iType <> 7 Then dgDataGrid.Rows(iRow).Cells("EquityRate").Style.BackColor = Color.White
                                If iType <> 7 Then dgDataGrid.Rows(iRow).Cells("EquityRate").ReadOnly = 0

                                'Equity Amount
                                dgDataGrid.Rows(iRow).Cells("EquityAmount").Value = FormatNumber(lDataTable.Rows(iRow).Item("EquityAmount"), False)
                                dgDataGrid.Rows(iRow).Cells("EquityAmount").Selected = True

                                'Equity Forex
                                dgDataGrid.Rows(iRow).Cells("EquityForex").Value = FormatNumber(lDataTable.Rows(iRow).Item("EquityForex"), False)
                                ' For the movement types, Amount is the last cell selected in each
                                ' row.
                                dgDataGrid.Rows(iRow).Cells("Amount").Selected = True

                            End If
                        Next iRow
                    End If
                End If
            End With

            Exit Function

        Catch ex As Exception
            ' An error on any row stops the loop, and rows already written stay in the grid.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_Trx_CashFlow_Working_Details_Select with the working code and type, and hands
    ''' the resulting DataSet back through the ByRef parameter.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFin_CashFlow_Working_Code As String, _
                         ByRef iType As Integer, _
                         ByRef lDataSet As DataSet) As Boolean
        Try
            Dim sSQL As String
            Dim sParam_iType As SqlClient.SqlParameter
            Dim sParam_sFin_CashFlow_Working_Code As SqlClient.SqlParameter

            sSQL = "Finproc_Trx_CashFlow_Working_Details_Select"

            ' The working code arrives as a String but is declared Int. The provider converts it
            ' when the procedure runs, so a non-numeric code raises an exception there, which is
            ' caught below.
            sParam_sFin_CashFlow_Working_Code = New SqlClient.SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            sParam_iType = New SqlClient.SqlParameter("@iType", SqlDbType.Int)

            sParam_sFin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
            sParam_iType.Value = iType

            ' Assigning the ByRef parameter is how the result reaches the public overload; the
            ' caller's own New DataSet is replaced, not filled.
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQL, _
                                                         New SqlClient.SqlParameter() _
                                                         {sParam_sFin_CashFlow_Working_Code, sParam_iType})

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the movement bottom grid from Movement_CashFlow_Wizard_Movement_BottomData, filtered
    ''' by the screen's group, entity, period and subcategory lookups and nine intercompany
    ''' checkboxes.
    ''' </summary>
    Public Function gf_RetrieveCFMvBottom(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                            ByRef cboSubCategory As FMerge_LookUp, ByRef dgCashFlowMvBottom As FMerge_DataGridViewEntry, ByRef bIsGroupLevel As Boolean, _
                                            ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, _
                                            ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, _
                                            ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox) As Boolean
        Try


            Dim lDataSet As DataSet
            Dim lDataTable As DataTable
            Dim sSQL As String
            Dim iRow As Integer

            ' The procedure name is passed as the first argument of the overload below, not
            ' executed here.
            sSQL = "Movement_CashFlow_Wizard_Movement_BottomData"
            lDataSet = New DataSet

            ' This overload takes the procedure name, the lookup and checkbox controls, the level
            ' flag and lDataSet by reference, which it fills; the final True is passed as given.
            gf_RetrieveRecord(sSQL, cboGroup, cboEntity, cboPeriod, cboSubCategory, bIsGroupLevel, chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, _
                              chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9, lDataSet, True)

            With lDataSet
                If .Tables.Count > 0 Then
                    lDataTable = .Tables(0)
                    If lDataTable.Rows.Count > 0 Then
                        ' The grid is not cleared first. Rows are appended, but values are written
                        ' from index 0, so the filled rows are the grid's first rows and the
                        ' method relies on the grid starting empty.
                        dgCashFlowMvBottom.Rows.Add(lDataTable.Rows.Count)
                        For iRow = 0 To lDataTable.Rows.Count - 1

                            ' The level flag picks the key column, and both choices tag the cell
                            ' with the entity main code.
                            If bIsGroupLevel = True Then
                                dgCashFlowMvBottom.Rows(iRow).Cells("SubGroup").Value = lDataTable.Rows(iRow).Item("SubGroup")
                                dgCashFlowMvBottom.Rows(iRow).Cells("SubGroup").Tag = lDataTable.Rows(iRow).Item("Fin_Entity_Main_Code")
                            Else
                                dgCashFlowMvBottom.Rows(iRow).Cells("Entity").Value = lDataTable.Rows(iRow).Item("Entity")
                                dgCashFlowMvBottom.Rows(iRow).Cells("Entity").Tag = lDataTable.Rows(iRow).Item("Fin_Entity_Main_Code")
                            End If

                            dgCashFlowMvBottom.Rows(iRow).Cells("Header").Value = lDataTable.Rows(iRow).Item("Header")
                            dgCashFlowMvBottom.Rows(iRow).Cells("Header").Tag = lDataTable.Rows(iRow).Item("Fin_HeaderCode")

                            dgCashFlowMvBottom.Rows(iRow).Cells("TransDesc").Value = lDataTable.Rows(iRow).Item("TransactionHeader")
                            dgCashFlowMvBottom.Rows(iRow).Cells("TransDesc").Tag = lDataTable.Rows(iRow).Item("Fin_TransactionHeaderCode")

                            '------------------Amount------------------------
                            dgCashFlowMvBottom.Rows(iRow).Cells("Amount").Value = FormatNumber(lDataTable.Rows(iRow).Item("Amount"), False)

                            ' Rate, LocalAmount and EquityRate are filled only at entity level.
                            ' Their source columns here are ExchangeRate and LocalAmount, unlike
                            ' Forex_Rate and Forex_Amount in the working detail procedure.
                            If bIsGroupLevel = False Then
                                dgCashFlowMvBottom.Rows(iRow).Cells("Rate").Value = gf_NumBoxFormatNumber(lDataTable.Rows(iRow).Item("ExchangeRate"))

                                dgCashFlowMvBottom.Rows(iRow).Cells("LocalAmount").Value = FormatNumber(lDataTable.Rows(iRow).Item("LocalAmount"), False)

                                dgCashFlowMvBottom.Rows(iRow).Cells("EquityRate").Value = gf_NumBoxFormatNumber(lDataTable.Rows(iRow).Item("EquityRate"))
                            End If
                            '--------------------------------------------------------
                            dgCashFlowMvBottom.Rows(iRow).Cells("SType").Value = lDataTable.Rows(iRow).Item("SType")

                        Next iRow
                    End If
                End If
            End With

        Catch ex As Exception
            ' Failures from the data call or from a missing column name end the fill here, and
            ' rows already written stay in the grid.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
