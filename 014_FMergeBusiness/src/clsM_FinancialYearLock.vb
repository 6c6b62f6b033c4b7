' Loads, checks and saves the lock flag of one financial year for the current company, using the
' M_Year and M_Period tables. gf_IntializeForm fills the year lookup, then fills the date, quarter
' and lock controls for the selected year. gf_Validate makes sure a year is selected, and
' gf_SaveRecord writes an audit entry before updating YearLock. Every query filters by
' gCompanyCode and doubles single quotes in the values it embeds, so they stay inside their SQL
' string literals.
Option Strict Off
Imports System.Windows.Forms
Imports DrateTix
Public Class clsM_FinancialYearLock
    Inherits clsData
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
    ''' The lookup is set up first because both later queries read the selected year code from it.
    ''' When sType is "Initialize" the current year is selected; otherwise the lookup keeps its
    ''' existing selection.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtStartDate As TextBox, ByRef txtEndDate As TextBox, ByRef txtNoOfQuarter As TextBox, ByRef cboYearLock As FMerge_LookUp, ByRef chkYearLock As CheckBox, ByRef sType As String) As Boolean
        Dim sSql As String
        Dim DS As DataSet
        Dim DT As DataTable
        Dim DR As DataRow
        Try

            With cboYearLock
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' "
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalYear"
            End With

            If sType = "Initialize" Then
                cboYearLock.ReturnID(gCurrentYear, "FiscalYear")
            End If


            ' Style 106 of CONVERT gives dates as day, abbreviated month name and year. Only the
            ' first returned row is used to fill the controls.
            sSql = "SELECT Fin_Year_Code, convert(char(20), StartDate, 106) as StartDate, convert(char(20), EndDate, 106) as EndDate, YearLock, FiscalYear FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Year_Code = '" & Replace(cboYearLock.Text("Fin_Year_Code"), "'", "''") & "' "

            DS = gf_ExecuteDataset(sSql)
            If DS.Tables.Count > 0 Then
                DT = DS.Tables(0)
                If DT.Rows.Count > 0 Then
                    DR = DT.Rows(0)
                    txtStartDate.Text = IsDBStrNull(DR("StartDate"))
                    txtEndDate.Text = IsDBStrNull(DR("EndDate"))
                    If IsDBStrNull(DR("YearLock")) Then
                        chkYearLock.Checked = True
                    Else
                        chkYearLock.Checked = False
                    End If
                End If
            End If

            ' The highest quarter code is shown as the number of quarters. If the year has no
            ' period rows, the aggregate still returns one row, holding NULL.
            sSql = "SELECT MAX(Fin_Quater_Code) AS NoQuater FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Year_Code = '" & Replace(cboYearLock.Text("Fin_Year_Code"), "'", "''") & "' "

            DS = gf_ExecuteDataset(sSql)
            If DS.Tables.Count > 0 Then
                DT = DS.Tables(0)
                If DT.Rows.Count > 0 Then
                    DR = DT.Rows(0)
                    txtNoOfQuarter.Text = IsDBStrNull(DR("NoQuater"))
                End If
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboYearLock As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            ' Only an empty selection fails. The message shown beside the lookup comes from the
            ' error resource string keyed InvalidtxtfiscalYear.
            If cboYearLock.Text = "" Then
                ErrorProvider.SetError(cboYearLock, clsError.resourcesError.GetString("InvalidtxtfiscalYear"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    Public Overloads Function gf_SaveRecord(ByRef chkYearLock As CheckBox, ByRef cboYearLock As FMerge_LookUp) As Boolean
        Dim sSql As String
        Dim sYearCode As String
        Dim sDescription As String

        Try

            sDescription = ""

            sYearCode = cboYearLock.Text("Fin_Year_Code")

            If chkYearLock.Checked = True Then
                sDescription = "Set Year Lock"
            Else
                sDescription = "Clear Year Lock"
            End If

            ' The audit entry is written before the update. If it returns False, the save stops
            ' and returns False, so YearLock is not changed without its audit record.
            If gf_AuditTrialInsert("M_FinancialSetup", "", "", "", "", "", "", "", "", "", "", cboYearLock.Text, "", sDescription, "Update", False, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' The Boolean is joined in its VB string form, so a checked box stores 'True' and an
            ' unchecked box stores 'False'. The year code comes from the lookup's Fin_Year_Code,
            ' read before the audit call.
            sSql = "UPDATE M_Year SET YearLock = '" & chkYearLock.Checked & "' WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Year_Code = '" & Replace(sYearCode, "'", "''") & "'"

            gf_ExecuteDataset(sSql)
            gf_SaveRecord = True

        Catch ex As Exception
            ' An exception goes to the shared handler, and the function then returns its default
            ' value, False.
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function
    ''' <summary>
    ''' Counts the financial years defined for the current company. It returns 0 both when no row
    ''' comes back and when any exception occurs, so a caller cannot tell an error from a company
    ''' with no years.
    ''' </summary>
    Public Function gf_CountYear() As Integer
        Dim sSql As String
        Dim DS As DataSet

        Try
            DS = New DataSet
            gf_CountYear = 0
            sSql = "SELECT COUNT(Fin_Year_Code) as NoOfYearLock FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"


            DS = gf_ExecuteDataset(sSql)
            If DS.Tables.Count > 0 Then
                Dim DT As DataTable
                DT = DS.Tables(0)
                If DT.Rows.Count > 0 Then
                    gf_CountYear = DT.Rows(0).Item("NoOfYearLock")
                End If
            End If

        Catch ex As Exception

            gf_CountYear = 0
        End Try
    End Function
End Class
