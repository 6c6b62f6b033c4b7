' Checks the flag columns of three kinds of imported worksheet: cash-flow intercompany,
' intercompany and journal. Each function walks every row of the first table in the dataset. It
' first runs pf_ImportDEEFirstTwoColExcelValidation on the row, then requires each flag cell to be
' either blank or "y" in any case. A failure is written to tblErrorLog through
' pclsAutomationEntReference.ps_ImportRefEntityExcelValidation, with the sheet column letter and
' the row number. Entries are added to the caller's log, which is never cleared here, and a False
' result means at least one row failed.
Imports FBM = FMergeBusiness.clsMain
Imports FMergeBusiness

Partial Public Class clsAutomationDEETemptSetup
    Inherits clsData

#Region "Properties"
#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns True only when every row passes. A single bad row sets the result to False, but the
    ''' loop keeps going so that every failing row is logged, not just the first. If the dataset has
    ''' no tables, or its first table has no rows, nothing is checked and True is returned.
    ''' </summary>
    Private Function pf_ImportDEECFExcelValidation(ByRef lExcelDataset As DataSet, _
                                                   ByRef tblErrorLog As DataTable, _
                                                   ByRef sOriWsName As String) As Boolean

        Try
            Const col_PrimaryIntercoCF1 As Integer = 2
            Const col_PrimaryIntercoCF2 As Integer = 3
            Const col_PrimaryIntercoCF3 As Integer = 4
            Const col_PrimaryIntercoCF4 As Integer = 5
            Const col_PrimaryIntercoCF5 As Integer = 6
            Const col_PrimaryIntercoCF6 As Integer = 7
            Const col_PrimaryIntercoCF7 As Integer = 8
            Const col_PrimaryIntercoCF8 As Integer = 9
            Const col_PrimaryIntercoCF9 As Integer = 10

            ' The result starts as True and is only ever lowered to False, so a later row that
            ' passes cannot undo an earlier failure.
            pf_ImportDEECFExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            Dim n As Integer
                            ' n is the zero-based DataTable row index. Each error call passes n +
                            ' 1, so the row at index 0 is reported as row 1.
                            For n = 0 To .Rows.Count - 1
                                ' lRowOK gates every later check for this row. Once one check
                                ' fails, the remaining columns are skipped, so each row gets at
                                ' most one flag error on top of whatever the first-two-column
                                ' check logs.
                                Dim lRowOK As Boolean = True

                                ' The shared first-two-column check runs before any flag column.
                                ' If it fails, none of this row's flag columns are examined.
                                If Not pf_ImportDEEFirstTwoColExcelValidation(lExcelDataset, n, tblErrorLog, sOriWsName) Then
                                    pf_ImportDEECFExcelValidation = False
                                    lRowOK = False
                                End If

                                If lRowOK Then
                                    ' A blank cell, as returned by IsDBStrNull, is accepted and
                                    ' means the flag is not set. Only non-blank values go on to
                                    ' the "y" test.
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF1")) <> "" Then
                                        ' The comparison uses ToLower, so "Y" and "y" both pass.
                                        ' Any other text fails, including values with surrounding
                                        ' spaces such as " y", because nothing trims the value.
                                        ' Example: a row with CF1 "Y", CF2 "n" and CF3 "x" passes
                                        ' CF1, fails CF2 and logs column E, and never looks at
                                        ' CF3.
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF1")).ToLower <> "y" Then
                                            ' Reports the sheet column letter of the failing cell.
                                            ' PrimaryIntercoCF1 through CF9 map in order to
                                            ' letters D through L, and each call passes the same
                                            ' code 50 with an empty final argument.
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                ' The blocks for CF2 to CF9 repeat the CF1 pattern, each with the
                                ' next column letter. Adding or moving a column means keeping the
                                ' item name and the letter in step.
                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF2")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF2")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF3")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF3")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF4")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF4")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF5")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF5")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF6")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF6")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF7")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF7")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF8")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF8")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                ' PrimaryIntercoCF9 is the last flag checked and is reported as
                                ' column L.
                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF9")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("PrimaryIntercoCF9")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "L", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEECFExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                            Next n

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, such as a missing column name in the table, makes the whole
            ' validation return False. Errors already logged for earlier rows stay in tblErrorLog.
            pf_ImportDEECFExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Intercompany sheet variant of the same row loop, with a single flag column. Its result
    ''' follows the same rules: True only if every row passes, and every failing row is logged.
    ''' </summary>
    Private Function pf_ImportDEEInterCoExcelValidation(ByRef lExcelDataset As DataSet, _
                                                        ByRef tblErrorLog As DataTable, _
                                                        ByRef sOriWsName As String) As Boolean

        Try
            Const col_InterCoExcludeGrpJr As Integer = 2

            pf_ImportDEEInterCoExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            Dim n As Integer
                            For n = 0 To .Rows.Count - 1
                                Dim lRowOK As Boolean = True

                                ' The first-two-column check must pass before the
                                ' InterCoExcludeGrpJr flag is read.
                                If Not pf_ImportDEEFirstTwoColExcelValidation(lExcelDataset, n, tblErrorLog, sOriWsName) Then
                                    pf_ImportDEEInterCoExcelValidation = False
                                    lRowOK = False
                                End If

                                If lRowOK Then
                                    ' A blank value is allowed. Otherwise the value must lowercase
                                    ' to exactly "y".
                                    If IsDBStrNull(.Rows(n).Item("InterCoExcludeGrpJr")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("InterCoExcludeGrpJr")).ToLower <> "y" Then
                                            ' InterCoExcludeGrpJr is reported as sheet column C,
                                            ' with the row number given as n + 1.
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEEInterCoExcelValidation = False
                                            lRowOK = False

                                        End If
                                    End If
                                End If

                            Next n

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception turns the result to False but leaves existing log entries in place.
            pf_ImportDEEInterCoExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Journal sheet variant with two flag columns, checked in order. The second is skipped for a
    ''' row whose first flag already failed.
    ''' </summary>
    Private Function pf_ImportDEEJrExcelValidation(ByRef lExcelDataset As DataSet, _
                                                   ByRef tblErrorLog As DataTable, _
                                                   ByRef sOriWsName As String) As Boolean

        Try
            Const col_JrExcludeAutoReversal As Integer = 2
            Const col_JrChangePLDivtoRE As Integer = 3

            pf_ImportDEEJrExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            Dim n As Integer
                            For n = 0 To .Rows.Count - 1
                                Dim lRowOK As Boolean = True

                                ' A failure in the shared first-two-column check stops both flag
                                ' checks for this row.
                                If Not pf_ImportDEEFirstTwoColExcelValidation(lExcelDataset, n, tblErrorLog, sOriWsName) Then
                                    pf_ImportDEEJrExcelValidation = False
                                    lRowOK = False
                                End If

                                ' JrExcludeAutoReversal is reported as column C when it is neither
                                ' blank nor "y"/"Y".
                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("JrExcludeAutoReversal")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("JrExcludeAutoReversal")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEEJrExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If

                                ' JrChangePLDivtoRE is only read when the row is still OK. A bad
                                ' value is reported as column D.
                                If lRowOK Then
                                    If IsDBStrNull(.Rows(n).Item("JrChangePLDivtoRE")) <> "" Then
                                        If IsDBStrNull(.Rows(n).Item("JrChangePLDivtoRE")).ToLower <> "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", n + 1, sOriWsName, 50, "")

                                            pf_ImportDEEJrExcelValidation = False
                                            lRowOK = False
                                        End If
                                    End If
                                End If
                            Next n

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' As in the other two functions, any exception makes the result False without removing
            ' errors already logged.
            pf_ImportDEEJrExcelValidation = False
        End Try

    End Function

#End Region

End Class
