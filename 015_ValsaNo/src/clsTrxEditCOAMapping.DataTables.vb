' Sets up the grids and in-memory tables for editing chart-of-accounts mappings across levels 2, 3
' and 4. Two grid initializers each rebuild an entry grid as two read-only text columns and a
' button column. gf_BuildDataTable creates nine empty tables for trial balance, mapping, system
' amounts, per-level amounts and per-level notes. gf_InitializeDTBL runs a stored procedure and
' passes the resulting DataSet and the same nine ByRef tables to gf_InitializeDTBLDetail. Grid
' errors go to gclsError, while the loader reports through sErrorMsg and its Boolean result.
Option Explicit On

Imports System.Data.SqlClient
Imports DrateTix
Imports RalviRel

Partial Public Class clsTrxEditCOAMapping
    Inherits FMergeBusiness.clsData


#Region "Function"
    ''' <summary>
    ''' Lays out the level-2-to-level-3 grid as code at index 0, description at 1 and a button at 2;
    ''' both text columns carry the same Tag, the level-3 key column name used in the mapping and
    ''' amount tables.
    ''' </summary>
    Public Function gf_InitializeDGVL2L3(ByRef dgvL2L3 As FMerge_DataGridViewEntry) As Boolean

        Try

            ' UseColumnTextForButtonValue makes every row's button show the fixed caption "L3",
            ' and the empty DataPropertyName leaves the column unbound from any data source.
            Dim dgbL3 As DataGridViewButtonColumn = New DataGridViewButtonColumn()
            With dgbL3
                .HeaderText = "L3"
                .Text = "L3"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvL2L3
                ' Rows are cleared before columns; the column clear sits in its own Try so any
                ' exception there is swallowed and the new columns are still inserted.
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try


                ' Inserting at explicit indexes keeps positions 0 to 2 fixed, which the
                ' index-based property and width settings below depend on.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "COA L3 Code"
                .Columns(0).Tag = "Fin_COA_LevelThree_Code"
                .Columns(0).Name = "COA_LevelThree_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "COA Level 3 Description"
                .Columns(1).Tag = "Fin_COA_LevelThree_Code"
                .Columns(1).Name = "Level3"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, dgbL3)

                ' Widths are set only after the button column is inserted, because Columns(2) does
                ' not exist before that.
                .Columns(0).Width = 100
                .Columns(1).Width = 200
                .Columns(2).Width = 30
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Same layout as the level-3 grid, but for level 4; both text columns are tagged with
    ''' Fin_COA_Code, the level-4 key used in the tables built below.
    ''' </summary>
    Public Function gf_InitializeDGVL3L4(ByRef dgvL3L4 As FMerge_DataGridViewEntry) As Boolean

        Try

            Dim dgbL4 As DataGridViewButtonColumn = New DataGridViewButtonColumn()
            With dgbL4
                .HeaderText = "L4"
                .Text = "L4"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvL3L4
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try


                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "COA L4 Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "COA_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "COA Level 4 Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "Level4"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, dgbL4)

                .Columns(0).Width = 100
                .Columns(1).Width = 200
                .Columns(2).Width = 30
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Sub gf_BuildDataTable(ByRef dtblTB As DataTable, ByRef dtblMapping As DataTable, ByRef dtblSysAmt As DataTable, ByRef dtblL2 As DataTable, ByRef dtblL3 As DataTable, ByRef dtblL4 As DataTable, ByRef dtblL2Note As DataTable, ByRef dtblL3Note As DataTable, ByRef dtblL4Note As DataTable)
        ' Each of the nine ByRef tables is replaced by a new instance, so any reference the caller
        ' kept to an earlier table no longer points at the one filled later.
        dtblTB = New DataTable
        dtblMapping = New DataTable
        dtblSysAmt = New DataTable
        dtblL2 = New DataTable
        dtblL3 = New DataTable
        dtblL4 = New DataTable
        dtblL2Note = New DataTable
        dtblL3Note = New DataTable
        dtblL4Note = New DataTable

        With dtblTB
            ' Every amount column in these tables, including Debit and Credit, is typed String.
            .Columns.Add("AccSource", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Debit", GetType(String))
            .Columns.Add("Credit", GetType(String))
        End With

        With dtblMapping
            ' Each mapping row links a source account to its level-4, level-3 and level-2 keys
            ' plus industry, segment, location and asset fields, with description columns beside
            ' the location and asset codes.
            .Columns.Add("AccSource", GetType(String))
            .Columns.Add("AccSouceDesc", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("Fin_IndustriesCode", GetType(String))
            .Columns.Add("BizSegment", GetType(String))
            .Columns.Add("Fin_Customer_Location", GetType(String))
            .Columns.Add("CLDesc", GetType(String))
            .Columns.Add("Fin_Customer_Assets", GetType(String))
            .Columns.Add("CADesc", GetType(String))
        End With

        With dtblSysAmt
            ' System amounts are keyed by the level-4 code and also carry the level-3 and level-2
            ' codes.
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Level4", GetType(String))
            .Columns.Add("SysAmt", GetType(String))
        End With

        With dtblL2
            ' Each level row holds a draft amount, a system/manual amount and a Variance column,
            ' all as strings.
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("COA_LevelTwo_Code", GetType(String))
            .Columns.Add("Level2", GetType(String))
            .Columns.Add("DraftL2Amt", GetType(String))
            .Columns.Add("SysManAmt", GetType(String))
            .Columns.Add("Variance", GetType(String))

        End With

        With dtblL3
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            ' Level-3 rows carry Fin_COA_LevelTwo_Code alongside their own key, and level-4 rows
            ' carry Fin_COA_LevelThree_Code the same way.
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("COA_LevelThree_Code", GetType(String))
            .Columns.Add("Level3", GetType(String))
            .Columns.Add("DraftL3Amt", GetType(String))
            .Columns.Add("SysManAmt", GetType(String))
            .Columns.Add("Variance", GetType(String))
        End With

        With dtblL4
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Level4", GetType(String))
            .Columns.Add("DraftL4Amt", GetType(String))
            .Columns.Add("SysManAmt", GetType(String))
            ' Edit is the only column in any of these tables that is not typed String.
            .Columns.Add("Edit", GetType(Boolean))
            .Columns.Add("Variance", GetType(String))
        End With

        With dtblL2Note
            ' Each note table pairs one level key with a free-text Note.
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("Note", GetType(String))
        End With

        With dtblL3Note
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("Note", GetType(String))
        End With

        With dtblL4Note
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Note", GetType(String))
        End With

    End Sub

    ''' <summary>
    ''' Returns True unless the detail step reports failure or an exception is caught; in both cases
    ''' sErrorMsg holds the reason.
    ''' </summary>
    Public Function gf_InitializeDTBL(ByRef sEntityCode As String, ByRef cboPeriod As FMerge_LookUp, ByRef cboTBType As FMerge_LookUp, ByRef sErrorMsg As String, ByRef dtblTB As DataTable, ByRef dtblMapping As DataTable, ByRef dtblSysAmt As DataTable, ByRef dtblL2 As DataTable, ByRef dtblL3 As DataTable, ByRef dtblL4 As DataTable, ByRef dtblL2Note As DataTable, ByRef dtblL3Note As DataTable, ByRef dtblL4Note As DataTable) As Boolean
        Try
            gf_InitializeDTBL = True

            Dim dts As New DataSet

            ' All four parameters are declared Int, so the string entity code and the lookup
            ' values are converted when the command is sent.
            Dim sqlParamGroupCode As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlParamEntityCode As SqlParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sqlParamPeriod As SqlParameter = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim sqlParamTBType As SqlParameter = New SqlParameter("@EditTBType", SqlDbType.Int)

            sqlParamGroupCode.Value = GroupId
            sqlParamEntityCode.Value = sEntityCode
            ' Period and TB type are read from the two lookups by the column names Fin_Period_Code
            ' and ParameterID.
            sqlParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            sqlParamTBType.Value = cboTBType.Text("ParameterID")

            ' The DataSet created above is discarded and replaced by the stored procedure's
            ' result.
            dts = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_EditCOA_IniDataTable", sqlParamGroupCode, sqlParamEntityCode, sqlParamPeriod, sqlParamTBType)

            ' A False result here returns without raising an exception, so sErrorMsg holds
            ' whatever the detail step wrote into it.
            If gf_InitializeDTBLDetail(dts, sErrorMsg, dtblTB, dtblMapping, dtblSysAmt, dtblL2, dtblL3, dtblL4, dtblL2Note, dtblL3Note, dtblL4Note) = False Then
                gf_InitializeDTBL = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception from building the parameters, the query or the detail step ends up
            ' here, and its message overwrites sErrorMsg.
            sErrorMsg = ex.Message
            gf_InitializeDTBL = False
        End Try
    End Function
#End Region

End Class
