' Checks the goodwill schedule entry form before it is saved, and holds a set of one-table
' DataSets for the goodwill workings. The header overload of gf_Validate runs its checks in a
' fixed order: entity, type, shareholding percentage, then aggregate code 2 for certain working
' types. It then checks the year lock on the chosen date and, through gf_validateRecord, on the
' period already stored for the record. The other overload and gf_ValidateInvComp each check one
' lookup. Every check stops at the first failure and puts the message on the failing control
' through the ErrorProvider.
Imports FMergeBusiness.clsCOA_LevelFour
Imports FMergeBusiness.clsJournalEntitySetup
Imports FMergeBusiness.clsWComputationMinorityInterest

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Declaration"
    Private clsCOA_LevelFour As New clsCOA_LevelFour
    Private pclsChartOfAccount As New clsCOA_LevelFour

    Private gclsReport As New MelbeTor.clsReportView
    Private pclsWComputationMinorityInterest As New clsWComputationMinorityInterest
    Private pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill

    Private pclsWProcessAssociate As New clsWProcessAssociate
    ''' <summary>
    ''' Each DataSet here is built in a field initialiser with exactly one named table, so the table
    ''' field refers to a live table as soon as the object is constructed.
    ''' </summary>
    Private GoodwillDS As DataSet = New DataSet("Goodwill")
    Private dtGW As DataTable = GoodwillDS.Tables.Add("GW")
#End Region

    Dim GoodwillDS_PiecemealGW As DataSet = New DataSet("GoodwillPGW")
    Dim dtPiecemealGW As DataTable = GoodwillDS_PiecemealGW.Tables.Add("PGW")

    Dim GoodwillDS2 As DataSet = New DataSet("Goodwill2")
    Dim dtGW2 As DataTable = GoodwillDS2.Tables.Add("GW2")

    'Added field GW_PartialDisposal & GW_PartialDisposalDate
    Dim GoodwillDS3 As DataSet = New DataSet("Goodwill3")
    Dim dtGW3 As DataTable = GoodwillDS3.Tables.Add("GW3")

    Dim GoodwillDS4 As DataSet = New DataSet("Goodwill4")
    Dim dtGW4 As DataTable = GoodwillDS4.Tables.Add("GW4")

    Dim GoodwillDS5 As DataSet = New DataSet("Goodwill5")
    Dim dtGW5 As DataTable = GoodwillDS5.Tables.Add("GW5")

    Dim GoodwillDS8 As DataSet = New DataSet("Goodwill8")
    Dim dtGW8 As DataTable = GoodwillDS8.Tables.Add("GW8")

    Dim dsGoodwill9 As DataSet = New DataSet("Goodwill9")
    Dim dtblGW9 As DataTable = dsGoodwill9.Tables.Add("GW9")

    '---------------------Goodwill Post Acquisition: Start'
    Dim GoodwillDS10 As New System.Data.DataSet("Goodwill10")
    Dim dtGW10 As System.Data.DataTable = GoodwillDS10.Tables.Add("GW10")
    '---------------------Goodwill Post Acquisition: End'

#Region "Delete"
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
#End Region

#Region "IntializeForm"
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function
#End Region

#Region "RetrieveRecord"
    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function
#End Region

#Region "SaveRecord n AddRecord"
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function
#End Region

#Region "Validate"
    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' The ErrorProvider is cleared first, so after a failed call only the first failing control
    ''' carries a message and the later checks are not run.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                               ByRef cboType As DrateTix.FMerge_LookUp, _
                                ByRef cboPerentageShareHolding As DrateTix.FMerge_LookUp, _
                                ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, _
                               ByRef dtpDate As DateTimePicker, ByRef sFinCode As String) As Boolean
        Try
            ErrorProvider.Clear()
            Dim sSQLstmt As String
            sSQLstmt = ""
            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If
            If cboType.Text = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("GW_Type"))
                Return False
            End If
            ' A shareholding that clsExtended.IsDBNumberNull turns into 0.0 is rejected, so a zero
            ' percentage cannot be saved.
            If clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) = 0.0 Then
                ErrorProvider.SetError(cboPerentageShareHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                Return False
            End If
            ' sSQLstmt holds no SQL here; it is reused to hold the code value read from the type
            ' lookup, which is compared below.
            sSQLstmt = cboType.Text("code")

            ' Only these working types need aggregate code 2. For example, type
            ' W_AcquisitionGoodwill with an empty txtAggregateCode2 fails, while a type not in the
            ' list skips this check.
            If sSQLstmt = "W_ComputationMinorityInterestPL" _
                    Or sSQLstmt = "W_AcquisitionGoodwill" _
                    Or sSQLstmt = "W_ComputationMinorityInterest" _
                    Or sSQLstmt = "W_MinorityInterestForexExchangeReserve" _
                    Or sSQLstmt = "W_DisposalGainLoss" _
                    Or sSQLstmt = "W_MinorityInterestDisposal" _
                    Or sSQLstmt = "W_PiecemealDisposalGainLoss" _
                    Or sSQLstmt = "W_PiecemealAcquisitionGoodwill" _
                    Or sSQLstmt = "W_DisposalGainLoss_SubsiToAss" _
                     Or sSQLstmt = "W_ComputationMIPnLForPMAcqTB" _
                      Or sSQLstmt = "W_ComputationMIExchangeReservePMAcqTB" _
                      Or sSQLstmt = "W_PiecemealAssociatedDisposal" _
                    Or sSQLstmt = "W_AssociatedGoodwill" _
                    Or sSQLstmt = "W_AcquisitionGoodwill_PreSubsiShares" _
                    Or sSQLstmt = "W_ReMeasurementGainLossPreSubsi" _
                    Or sSQLstmt = "W_AssociatedGoodwill_PMAcq" _
                    Or sSQLstmt = "W_ReMeasureGainLossOthInvPreSubsi" _
                    Or sSQLstmt = "W_PiecemealMinorityInterestDisposal" Then
                If txtAggregateCode2.Text = "" Then
                    ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                    Return False
                End If
            End If
            ' The year lock on the date now entered is checked before the stored record's period.
            ' A date in a locked year therefore fails even for a record that has never been saved.
            If Not gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then
                Return False
            End If
            ' dtpDate is passed as objObject, so a lock error on the stored period is shown
            ' against the date picker.
            If Not gf_validateRecord(ErrorProvider, sFinCode, , dtpDate) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Any exception goes to the shared error handler and the form is treated as invalid.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts as True, so a record with no code passes. A blank or "0" sFinCode means the record
    ''' has not been saved yet, and the function returns True without reading the database.
    ''' </summary>
    Public Function gf_validateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, Optional ByRef bIsDelete As Boolean = Nothing, Optional ByRef objObject As Object = Nothing) As Boolean

        Try
            gf_validateRecord = True 'declare as true first

            Dim dsTemp As DataSet
            Dim sSQLstmt As String
            Dim sFinYearCode As String
            Dim dtTemp As DataTable
            If sFinCode = "" Or sFinCode = "0" Then Exit Function
            ' If the lookup finds no row, "0" is the period code passed on to the year lock check.
            sFinYearCode = "0"

            dsTemp = New DataSet
            ' Apostrophes in the goodwill code are doubled so the value stays inside its SQL
            ' string literal. The query is limited to the current group company.
            sSQLstmt = "SELECT Fin_Period_Code FROM Trx_Goodwill_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_GoodwillCode = '" & sFinCode.Replace("'", "''") & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(sSQLstmt)

            With dsTemp
                If .Tables.Count > 0 Then ' Chk Count for tables
                    dtTemp = .Tables(0)
                    If dtTemp.Rows.Count > 0 Then
                        ' Only the first row's period is used. With no tables or no rows, the "0"
                        ' default stands.
                        sFinYearCode = CStr(dtTemp.Rows(0).Item("Fin_Period_Code"))
                    End If
                    dtTemp = Nothing
                End If
            End With
            ' chk if year lock
            Dim sErrMesg As String
            sErrMesg = ""
            ' bIsDelete defaults to False when omitted. The message filled in by the lock check is
            ' placed on whatever control objObject holds.
            If Not gf_ValidateYearLockRecord(sFinYearCode, bIsDelete, True, sErrMesg) Then
                ErrorProvider.SetError(objObject, sErrMesg)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Used for the account-code tab. A blank or whitespace-only lookup fails, and the tab named
    ''' sTabPageName is selected so the marked control can be seen.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                              ByRef cboAccountCodeLookUp As DrateTix.FMerge_LookUp, ByRef TabDetails As System.Windows.Forms.TabControl, ByRef sTabPageName As String) As Boolean
        Try
            ErrorProvider.Clear()

            If cboAccountCodeLookUp.Text.Trim = "" Then
                ErrorProvider.SetError(cboAccountCodeLookUp, clsError.resourcesError.GetString("NoLevelFourCOA"))
                TabDetails.SelectTab(sTabPageName)
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    Public Function gf_ValidateInvComp(ByRef ErrorProvider As ErrorProvider, _
                             ByRef cboInvComp As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            ' Trimmed before the test, so an investment company made up only of spaces counts as
            ' missing.
            If cboInvComp.Text.Trim = "" Then
                ErrorProvider.SetError(cboInvComp, clsError.resourcesError.GetString("GW_InvComp"))
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

End Class
