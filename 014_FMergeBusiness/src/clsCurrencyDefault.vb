' Lets the user view and edit a default rate for each currency of the current group, gCompanyCode.
' gf_IntializeForm builds four named grid columns and fills one row per M_Currency record.
' gf_Validate marks each rate that reads as zero or less. gf_SaveRecord writes an audit entry,
' then updates M_Currency one row at a time. The last two look up cells by the column names that
' gf_IntializeForm sets, so it must run first on the same grid.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Security
Imports System.Windows.Forms
Imports DrateTix

Public Class clsCurrencyDefault
    Inherits clsData

#Region "MEMBER FUNCTION"
    ''' <summary>
    ''' These five overrides have no body, so each returns False, or Nothing for gf_RetrieveRecord.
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

    Public Overloads Function gf_IntializeForm(ByRef dgvCurrency As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvCurrency
                If .Columns.Count > 0 Then .Columns.Clear()

                ' Column 0 holds the M_Currency key out of sight; gf_SaveRecord uses it in the
                ' WHERE clause of each UPDATE.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Fin_CurrencyCode"
                .Columns(0).Name = "Fin_CurrencyCode"
                .Columns(0).Visible = False

                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Currency Code"
                .Columns(1).Name = "CurrencyCode"
                ' Widths scale with header length: "Currency Code" has 13 characters, giving 39;
                ' "Description" is 11 × 30 = 330; "Default Rate" is 12 × 12 = 144.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 3
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Name = "Description"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 30
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Default Rate"
                .Columns(3).Name = "Rate"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 12
                .AddNumberBox(True, 13, 0)

                ' Without the new-row placeholder, Rows.Count equals the number of currencies, so
                ' the validate and save loops visit only data rows.
                .AllowUserToAddRows = False
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End With

            Dim sSQL As String = ""
            Dim dsData As New DataSet
            Dim tmpCellRate As DataGridViewRow

            sSQL = "SELECT Fin_CurrencyCode, CurrencyCode, Description, Rate FROM M_Currency WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' ORDER BY Description"
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all the blank rows in one call, then fills them by index, so
                            ' grid rows follow the ORDER BY Description result.
                            dgvCurrency.Rows.Add(dsData.Tables(0).Rows.Count)

                            For iCnt As Integer = 0 To .Rows.Count - 1
                                tmpCellRate = dgvCurrency.Rows(iCnt)

                                tmpCellRate.Cells.Item("Fin_CurrencyCode").Value = .Rows(iCnt).Item("Fin_CurrencyCode")
                                tmpCellRate.Cells.Item("CurrencyCode").Value = .Rows(iCnt).Item("CurrencyCode")
                                tmpCellRate.Cells.Item("Description").Value = .Rows(iCnt).Item("Description")
                                tmpCellRate.Cells.Item("Rate").Value = clsExtend.gf_NumBoxFormatNumber(.Rows(iCnt).Item("Rate"))
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears old marks, then flags each Rate cell that reads as zero or less. If any cell was
    ''' flagged, it sets one grid-level ErrorProvider message. An exception gives False without any
    ''' message.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvCurrency As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            Dim iCount As Integer = 0

            With dgvCurrency
                If .Rows.Count > 0 Then
                    For iCnt As Integer = 0 To .Rows.Count - 1
                        ' The cell error is reset before each test, so a rate corrected since the
                        ' last validation loses its old mark.
                        .Rows(iCnt).Cells("Rate").ErrorText = ""
                        If clsExtended.IsDBNumberNull(.Rows(iCnt).Cells("Rate").Value) <= 0 Then
                            .Rows(iCnt).Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvalidForex")
                            iCount = iCount + 1
                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then
                ErrorProvider.SetError(dgvCurrency, clsError.resourcesError.GetString("SolveErr"))
                gf_Validate = False
            End If

        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Writes one audit entry marked "Update" first; if that insert fails, no rate is written. An
    ''' exception partway through the loop leaves the earlier UPDATEs in place, is reported through
    ''' gclsError, and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvCurrency As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        Try
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", "", "", "", "Update", False, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            Dim sSQL As String
            Dim iCnt As Integer
            Dim sRate As String

            With dgvCurrency
                If .Rows.Count > 0 Then
                    For iCnt = 0 To .RowCount - 1
                        sRate = clsExtended.IsDBStrNull(.Rows(iCnt).Cells("Rate").Value)
                        ' A blank rate cell is saved as 0.
                        If sRate = "" Then
                            sRate = "0"
                        End If

                        ' Each row gets its own UPDATE, keyed on the current group and that row's
                        ' hidden Fin_CurrencyCode.
                        sSQL = "UPDATE M_Currency SET Rate = '" & Replace(sRate, "'", "''") & "' " & _
                               "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                               "      Fin_CurrencyCode = '" & Replace(clsExtended.IsDBStrNull(.Rows(iCnt).Cells("Fin_CurrencyCode").Value), "'", "''") & "'"
                        clsConnection.gf_ExecuteDataset(sSQL)
                    Next
                End If
            End With

            gf_SaveRecord = True

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

End Class
