' Lets the user edit the account-code range for each line of one ratio report. On load, the form
' asks clsTrxRatio for the report's lines, chosen by the number passed through Fin_RatioReport,
' and builds one row of five controls per line inside tblFormula. The save handler later finds
' those controls again by their position in the collection, so both handlers depend on the add
' order and on the five-per-row layout. Fin_RatioReport must be set before the form loads. The
' audit entry and every line save run in one transaction that is committed only when all of them
' succeed.
#Region "clsTrxRatio"
Public Class Trx_Ratio_Formula
    Private pclsTrxRatio As New clsTrxRatio

    ''' <summary>
    ''' Ratio report number, used both to fetch the lines at load and in every gf_SaveRecord call;
    ''' it stays 0 if Fin_RatioReport is never set.
    ''' </summary>
    Private intRatio As Integer
    Public WriteOnly Property Fin_RatioReport() As Integer
        Set(ByVal Value As Integer)
            intRatio = Value
        End Set
    End Property

    Private strFormula As String
    Public WriteOnly Property RatioFormula() As String
        Set(ByVal Value As String)
            strFormula = Value
            ' Setting the property updates the label straight away, so it can be assigned before
            ' or after the form is shown.
            lblFormula.Text = strFormula
        End Set
    End Property

#Region "Drop down event"
    ''' <summary>
    ''' Runs when a lookup's grid finishes binding; it hides the internal key and row-number columns
    ''' and relabels the code column, so those three columns must exist in the bound data.
    ''' </summary>
    Private Sub cboLookup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs)
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub
#End Region

    Private Sub Trx_Ratio_Formula_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim blnAllowToView As Boolean
            Dim dsList As DataSet
            ' A Nothing result skips building rows, but the view-permission check below still
            ' runs.
            dsList = pclsTrxRatio.gf_IntializeForm(intRatio)
            If Not (dsList Is Nothing) Then
                Dim intTabindex As Integer = 1

                For intX As Integer = 0 To dsList.Tables(0).Rows.Count - 1

                    Dim lblRatioDescription As New Label
                    Dim cboRatioFrom As New DrateTix.FMerge_LookUp
                    Dim cboRatioTo As New DrateTix.FMerge_LookUp
                    Dim lblFrom As New Label
                    Dim lblTo As New Label


                    ' The two new lookups go through the clsTrxRatio overload before their text
                    ' and binding handlers are set.
                    pclsTrxRatio.gf_IntializeForm(cboRatioFrom, cboRatioTo)
                    lblRatioDescription.Text = dsList.Tables(0).Rows(intX).Item("RatioDescription").ToString
                    lblRatioDescription.TextAlign = ContentAlignment.MiddleCenter
                    ' RatioRow and RatioGroup ride on the description label so the save handler
                    ' can send them back without another query.
                    lblRatioDescription.Tag = dsList.Tables(0).Rows(intX).Item("RatioRow").ToString
                    lblRatioDescription.AccessibleDescription = dsList.Tables(0).Rows(intX).Item("RatioGroup").ToString
                    ' The lookup text holds the stored account code, and the save handler reads
                    ' that text back.
                    cboRatioFrom.Text = dsList.Tables(0).Rows(intX).Item("FromCOA").ToString
                    AddHandler cboRatioFrom.DataCompleteBinding, AddressOf cboLookup_DataCompleteBinding
                    cboRatioTo.Text = dsList.Tables(0).Rows(intX).Item("ToCOA").ToString
                    AddHandler cboRatioTo.DataCompleteBinding, AddressOf cboLookup_DataCompleteBinding
                    lblFrom.Text = "From :"
                    lblTo.Text = "To   :"

                    lblRatioDescription.TextAlign = ContentAlignment.MiddleLeft

                    lblFrom.TextAlign = ContentAlignment.MiddleRight
                    lblTo.TextAlign = ContentAlignment.MiddleRight

                    lblRatioDescription.TabIndex = intTabindex

                    lblFrom.TabIndex = intTabindex + 1
                    cboRatioFrom.TabIndex = intTabindex + 1

                    lblRatioDescription.Width = 250

                    cboRatioFrom.Width = 200
                    cboRatioFrom.Name = "FromCOA" + CStr(cboRatioFrom.TabIndex)

                    lblTo.TabIndex = intTabindex + 1
                    cboRatioTo.TabIndex = intTabindex + 1
                    cboRatioTo.Width = 200
                    cboRatioTo.Name = "ToCOA" + CStr(cboRatioTo.TabIndex)

                    ' The add order (description, From label, From lookup, To label, To lookup)
                    ' fixes the offsets 0, 2 and 4 that the save loop relies on.
                    tblFormula.Controls.Add(lblRatioDescription)
                    tblFormula.Controls.Add(lblFrom)
                    tblFormula.Controls.Add(cboRatioFrom)
                    tblFormula.Controls.Add(lblTo)
                    tblFormula.Controls.Add(cboRatioTo)

                Next
            End If


            ' Permission is checked only after the rows are built; a user without view rights has
            ' the form closed from inside Load.
            blnAllowToView = FMergeBusiness.clsData.gf_ValidateAllowViewForm("RatioAnalysis", FMergeBusiness.clsData.UserGroupId, False)

            If Not blnAllowToView Then
                Close()
                Exit Sub
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            Dim intCount As Integer = 0
            If pclsTrxRatio.gf_ValidateUserSecurities Then
                FMergeBusiness.clsConnection.gf_BeginTrans()
                Dim strFormName As String = Me.Name
                Dim strLink As String = ""
                Dim strRefNo As String = ""
                Dim strDescription As String = ""
                Dim strComment As String = ""
                Dim Formtext As String = Me.Text
                Dim strUsr_Flg_1 As String = ""
                Dim strPeriod As String = ""
                Dim strYear As String = ""
                Dim strVersion As String = ""
                Dim strChangeTime As String = ""
                Dim strFromCOACode As String = ""
                Dim strToCOACode As String = ""
                Dim strLineRow As String = ""
                Dim strAction As String = "Update"
                Dim blnUpdateFormTextGrid As Boolean = True
                Dim strTransKey As String = ""
                ' The audit-trail entry is written inside the transaction, so a failed insert
                ' rolls back before any line is saved.
                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert _
                                    (strFormName, strLink, strRefNo, strDescription _
                                    , strComment, Formtext, strUsr_Flg_1, strPeriod, strYear _
                                    , strVersion, strChangeTime, strFromCOACode, strToCOACode _
                                    , strLineRow, strAction, blnUpdateFormTextGrid, strTransKey) Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Exit Sub
                End If


             
                For intX As Integer = intCount To Me.tblFormula.RowCount - 1

                    Dim cboRatioFrom As New DrateTix.FMerge_LookUp
                    Dim cboRatioTo As New DrateTix.FMerge_LookUp
                    Dim lblRatioDescription As New Label

                    ' The index is intCount + intX, and intCount grows by 4 while intX grows by 1,
                    ' so each pass moves 5 controls. Pass 0 reads indexes 0, 2 and 4; pass 1 reads
                    ' 5, 7 and 9.
                    If intCount + intX > CInt(Me.tblFormula.Controls.Count) - 1 Then Exit For
                    lblRatioDescription = CType(Me.tblFormula.Controls.Item(CInt((intCount + intX))), Label) 'tolabel 1

                    cboRatioFrom = CType(Me.tblFormula.Controls.Item(CInt((intCount + intX + 2))), DrateTix.FMerge_LookUp) 'tocbo2
                    cboRatioTo = CType(Me.tblFormula.Controls.Item(CInt((intCount + intX + 4))), DrateTix.FMerge_LookUp) 'tocbo3

                    ' Any single failed line rolls back the audit entry and every earlier line,
                    ' and leaves the form open.
                    If Not pclsTrxRatio.gf_SaveRecord(intRatio, CStr(lblRatioDescription.Tag), CStr(lblRatioDescription.AccessibleDescription), cboRatioFrom.Text, cboRatioTo.Text) Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        Exit Sub
                    End If

                    intCount = intCount + 4
                Next


                ' The commit happens only after every row's save has returned True.
                FMergeBusiness.clsConnection.gf_CommitTrans()
                Me.Close()
            End If
        Catch ex As Exception
            ' An exception at any step also rolls back, so no partial save stays in the database.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
#End Region
