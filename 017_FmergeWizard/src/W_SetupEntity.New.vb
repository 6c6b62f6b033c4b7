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

End Class
