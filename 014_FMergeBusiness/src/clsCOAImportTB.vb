' Configures the lookup controls of a trial-balance import screen and loads trial-balance rows
' into an editable grid. Initialisation copies the global year type into pgTransactionYearType and
' fills the group, entity and period lookups. Retrieval passes the period and entity lookups to a
' clsTrialBalance instance and binds the first returned table. It then adds three Edit button
' columns and sets headers, widths, read-only flags, visibility and number formats. Both overloads
' send exceptions to gclsError.gf_ErrorHandler instead of rethrowing them.
Imports System.Windows.Forms
Imports DrateTix
Public Class clsCOAImportTB
    Inherits clsData
    ''' <summary>
    ''' Set from gTransactionYearType during initialisation and shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Created with the object and reused by every retrieval to build the trial-balance DataSet.
    ''' </summary>
    Private pclsTrialBalance As New clsTrialBalance

    Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Overrides Function gf_IntializeForm() As Boolean

    End Function

    Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Overrides Function gf_SaveRecord() As Boolean

    End Function

    Overrides Function gf_Validate() As Boolean

    End Function
    ''' <summary>
    ''' Both entity lookups are scoped to gCompanyCode. The group lookup also requires IsGroup =
    ''' 'True'. Both return the Description column.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, _
                               ByRef cboEntity As FMerge_LookUp, _
                               ByRef cboPeriod As FMerge_LookUp, _
                               ByRef lblPeriod As Label) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' The join takes the description from M_Entity_Details, while the entity lookup
                ' reads Description straight from M_Entity_Main. NOLOCK reads without taking
                ' shared locks, so uncommitted rows may appear.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
                ' Only the entity lookup gets assemblyName and AddFormName; the group lookup
                ' leaves them unset.
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' The same period lookup is passed as both the first and second argument of gf_ProcessReport.
    ''' Only Tables(0) of the result is shown.
    ''' </summary>
    Overloads Function gf_RetrieveRecord(ByRef dgvImportedTB As FMerge_DataGridViewEntry, _
                                            ByRef cboGroup As FMerge_LookUp, _
                                            ByRef cboEntity As FMerge_LookUp, _
                                            ByRef cboPeriod As FMerge_LookUp) As DataSet
        Try
            Dim Pds As New DataSet
            dgvImportedTB.Columns.Clear()
            Pds = pclsTrialBalance.gf_ProcessReport(cboPeriod, cboPeriod, cboEntity)
            ' Columns are cleared again just before binding, so the grid's columns come from the
            ' bound table's fields. The code below then addresses them by field name.
            dgvImportedTB.Columns.Clear()
            dgvImportedTB.DataSource = Pds.Tables(0)
            dgvImportedTB.Refresh()

            ' The button columns are appended after the bound columns. UseColumnTextForButtonValue
            ' makes every row show "Edit", although all three columns are bound to COAMap_Code.
            With dgvImportedTB.Columns
                Dim colBusinessSegment As New DataGridViewButtonColumn
                Dim colCustomerLocation As New DataGridViewButtonColumn
                Dim colAssetsLocation As New DataGridViewButtonColumn
                colBusinessSegment.HeaderText = "Business Segment"
                colBusinessSegment.Text = "Edit"
                colBusinessSegment.UseColumnTextForButtonValue = True
                colBusinessSegment.DataPropertyName = "COAMap_Code"
                colCustomerLocation.HeaderText = "Customer Location"
                colCustomerLocation.Text = "Edit"
                colCustomerLocation.UseColumnTextForButtonValue = True
                colCustomerLocation.DataPropertyName = "COAMap_Code"
                colAssetsLocation.HeaderText = "Assets Location"
                colAssetsLocation.Text = "Edit"
                colAssetsLocation.UseColumnTextForButtonValue = True
                colAssetsLocation.DataPropertyName = "COAMap_Code"
                .Add(colBusinessSegment)
                .Add(colCustomerLocation)
                .Add(colAssetsLocation)
            End With

            ' Every named column must exist in the bound table. A missing name makes Columns(name)
            ' return Nothing, and the resulting exception goes to the error handler, leaving the
            ' later layout steps undone.
            dgvImportedTB.Columns("COA_Code").HeaderText = "Account Code"
            dgvImportedTB.Columns("Description").HeaderText = "Description"
            dgvImportedTB.Columns("ImportDebit").HeaderText = "TB Debit"
            dgvImportedTB.Columns("ImportCredit").HeaderText = "TB Credit"
            dgvImportedTB.Columns("Forex_ImportRate").HeaderText = "Exchange Rate"
            dgvImportedTB.Columns("Forex_ImportDebit").HeaderText = "Debit"
            dgvImportedTB.Columns("Forex_ImportCredit").HeaderText = "Credit"

            dgvImportedTB.Columns("COA_Code").Width = 50
            dgvImportedTB.Columns("Description").Width = 170
            dgvImportedTB.Columns("ImportDebit").Width = 60
            dgvImportedTB.Columns("ImportCredit").Width = 60
            dgvImportedTB.Columns("Forex_ImportDebit").Width = 60
            dgvImportedTB.Columns("Forex_ImportCredit").Width = 60
            dgvImportedTB.Columns("Forex_ImportRate").Width = 60

            dgvImportedTB.Columns("ImportDebit").ReadOnly = True
            dgvImportedTB.Columns("ImportCredit").ReadOnly = True
            dgvImportedTB.Columns("Forex_ImportRate").ReadOnly = True
            dgvImportedTB.Columns("Forex_ImportDebit").ReadOnly = True
            dgvImportedTB.Columns("Forex_ImportCredit").ReadOnly = True
            dgvImportedTB.Columns("COA_Code").ReadOnly = True
            dgvImportedTB.Columns("Description").ReadOnly = True

            ' Hidden columns stay in the grid and its data source, so their key values remain
            ' readable from each row.
            dgvImportedTB.Columns("Fin_COA_Summary_Code").Visible = False
            dgvImportedTB.Columns("Fin_COA_Code").Visible = False
            ' Forex_ImportRate is given a header, width and format above but is not displayed.
            dgvImportedTB.Columns("Forex_ImportRate").Visible = False

            dgvImportedTB.Columns("ImportDebit").DefaultCellStyle.Format = FinmergeDecimalFormat
            dgvImportedTB.Columns("ImportCredit").DefaultCellStyle.Format = FinmergeDecimalFormat
            dgvImportedTB.Columns("Forex_ImportRate").DefaultCellStyle.Format = FinmergeExRateDecimalFormat
            ' The forex amounts use the integer format, while the TB amounts use the decimal
            ' format.
            dgvImportedTB.Columns("Forex_ImportDebit").DefaultCellStyle.Format = FinmergeIntegerFormat
            dgvImportedTB.Columns("Forex_ImportCredit").DefaultCellStyle.Format = FinmergeIntegerFormat

            ' Stops the grid from showing a blank row for new entries, so it holds only imported
            ' rows.
            dgvImportedTB.AllowUserToAddRows = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
