Imports FMergeBusiness

Partial Public Class W_SetupEntity

    ''' <summary>
    ''' The business objects and the three default-choice tables are made before the layout, as the
    ''' other wizards make theirs; CreateDataTable only clears and refills the tables.
    ''' </summary>
    Public Sub New()
        pclsWSetupEntity = New clsWSetupEntity
        pclsMShareOfPercentageFormula = New clsMShareOfPercentageFormula
        pclsJournal = New clsJournalEntry
        pclsEntity = New clsEntity
        dtcustLoc = New DataTable
        dtCustAsset = New DataTable
        dtBusiness = New DataTable
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets up the group and currency lookups, the region, country and business-type grids and the
    ''' default combos that the pages and the save read, as the sibling wizards do on Load.
    ''' </summary>
    Private Sub W_SetupEntity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsWSetupEntity.gf_IntializeForm(cbogroup, dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, _
                                          cboDefaultBusiness, cboCurrency, txtGroupShortName, txtShortName)
    End Sub

End Class
