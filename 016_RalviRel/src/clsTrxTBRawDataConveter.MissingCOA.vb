' Checks an imported trial balance against the entity's account mapping in Trx_COAMap and records
' each unmapped account code through a stored procedure. It can also test whether an import maps
' to the retained-earnings account. The public gf_TBValidation loads the map rows for GroupId and
' the entity, then tests each trial-balance row with the private overload. It gathers the distinct
' missing codes in memory and saves each one, filling its fields from an optional caller-supplied
' map table or from "0". Every method catches its exceptions and returns False, except the map
' loader, which rethrows to its caller.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports System.Data.SqlClient

Partial Public Class clsTrxTBRawDataConveter
    Inherits clsData

    ''' <summary>
    ''' Returns True unless saving a missing code fails. blnMissingCOA is only ever set to True,
    ''' never reset, so the caller must start it at False. The first table of TBDataset needs COA
    ''' and Level4 columns. dtblCOAMap may be Nothing; otherwise it needs Code, Fin_COA_Code,
    ''' Fin_IndustriesCode, CLocationCode and ALocationCode columns.
    ''' </summary>
    Public Function gf_TBValidation(ByRef sEntityCode As String, ByRef TBDataset As DataSet, ByRef sFin_TBRawData_Import_Code As String, ByRef blnMissingCOA As Boolean, ByRef dtblCOAMap As DataTable) As Boolean
        Try
            Dim blnRet As Boolean = True
            Dim i As Integer
            Dim dtbCheckCOACode As DataTable
            Dim drf() As DataRow
            Dim drw As DataRow
            Dim sFinCOACode As String
            ' Holds one row per distinct missing code, with the row's Level4 text as its
            ' description.
            dtbCheckCOACode = New DataTable("ErrorList")
            dtbCheckCOACode.Rows.Clear()
            dtbCheckCOACode.Columns.Clear()
            dtbCheckCOACode.Columns.Add("Code", GetType(String))
            dtbCheckCOACode.Columns.Add("Description", GetType(String))
            Dim iMissCOACount As Integer = 0
            Dim dsMap As DataSet = New DataSet
            ' If the map query fails, the error is raised here and the whole check returns
            ' False.
            gf_RetrieveTBValidation(dsMap, sEntityCode)
            With TBDataset.Tables(0)
                For i = 0 To .Rows.Count - 1
                    ' Calls the private overload, chosen by its DataSet first argument. A DBNull
                    ' COA cannot convert to the String parameter, so it raises an error and the
                    ' whole check returns False.
                    If (Not gf_TBValidation(dsMap, .Rows(i)("COA"))) Then
                        ' Counts every missing row, duplicates included. The count is only used to
                        ' set blnMissingCOA.
                        iMissCOACount = iMissCOACount + 1
                        sFinCOACode = .Rows(i)("COA")
                        ' Apostrophes are doubled so the Select filter still parses; for example,
                        ' A'1 becomes A''1.
                        sFinCOACode = sFinCOACode.Replace("'", "''")
                        drf = dtbCheckCOACode.Select("Code = '" & sFinCOACode & "'")
                        ' When a code repeats, only the Level4 of its first missing row is kept.
                        If drf.Length = 0 Then
                            drw = dtbCheckCOACode.NewRow
                            drw("Code") = .Rows(i)("COA")
                            drw("Description") = .Rows(i)("Level4")
                            dtbCheckCOACode.Rows.Add(drw)
                        End If
                    End If
                Next
            End With
            With dtbCheckCOACode
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        Dim sFin_COA_Code As String
                        Dim sFin_IndustriesCode As String
                        Dim sFin_Customer_Location As String
                        Dim sFin_Customer_Assets As String
                        ' "0" is what gets saved for any field with no mapping row or a blank
                        ' mapped value.
                        sFin_COA_Code = "0"
                        sFin_IndustriesCode = "0"
                        sFin_Customer_Location = "0"
                        sFin_Customer_Assets = "0"

                        If Not dtblCOAMap Is Nothing Then
                            Dim AccSource As String
                            AccSource = .Rows(i).Item("Code")
                            AccSource = AccSource.Replace("'", "''")

                            ' Matches the mapping table's Code column against the missing code,
                            ' with apostrophes doubled as above.
                            Dim COAMapArr() = dtblCOAMap.Select("Code = '" & AccSource & "'")

                            If COAMapArr.Length > 0 Then
                                ' Only the first matching map row is used. Each field is copied
                                ' only when IsDBStrNull gives a non-empty result, so blank fields
                                ' keep "0".
                                If IsDBStrNull(COAMapArr(0)("Fin_COA_Code")) <> "" Then
                                    sFin_COA_Code = COAMapArr(0)("Fin_COA_Code")
                                End If
                                If IsDBStrNull(COAMapArr(0)("Fin_IndustriesCode")) <> "" Then
                                    sFin_IndustriesCode = COAMapArr(0)("Fin_IndustriesCode")
                                End If
                                If IsDBStrNull(COAMapArr(0)("CLocationCode")) <> "" Then
                                    sFin_Customer_Location = COAMapArr(0)("CLocationCode")
                                End If
                                If IsDBStrNull(COAMapArr(0)("ALocationCode")) <> "" Then
                                    sFin_Customer_Assets = COAMapArr(0)("ALocationCode")
                                End If
                            End If
                        End If

                        ' The first failed save stops the loop and makes the result False. Codes
                        ' already saved stay saved, since nothing here undoes them.
                        If (Not gf_SaveTBRawDataMissCOADetail(sFin_TBRawData_Import_Code, .Rows(i)("Code"), .Rows(i)("Description"), sFin_COA_Code, sFin_IndustriesCode, sFin_Customer_Location, sFin_Customer_Assets)) Then
                            blnRet = False
                            Exit For
                        End If
                    Next
                End If
            End With

            If iMissCOACount > 0 Then
                blnMissingCOA = True
            End If
            Return blnRet
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' dsMap is ByRef, so the dataset returned by the query replaces the caller's empty one. The
    ''' entity code has its apostrophes doubled before it is put into the SQL.
    ''' </summary>
    Private Sub gf_RetrieveTBValidation(ByRef dsMap As DataSet, ByRef sEntityCode As String)
        Try
            Dim sql As String
            sql = "SELECT * FROM Trx_COAMap WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" & " AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "'"
            dsMap = gf_ExecuteDataset(sql)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the map's first table has a row whose AccSource equals the given
    ''' code. A missing table, an empty table or an error all give False. As a result, an entity
    ''' with no map rows makes every trial-balance row count as missing.
    ''' </summary>
    Private Function gf_TBValidation(ByRef dsMap As DataSet, ByRef sAccSource As String) As Boolean

        Try
            Dim sSearch() As DataRow
            Dim sSearchValue As String


            With dsMap
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sSearchValue = sAccSource
                            sSearchValue = sSearchValue.Replace("'", "''")
                            sSearch = .Select("AccSource = '" & sSearchValue & "'")
                            If sSearch.Length > 0 Then
                                Return True
                            Else
                                Return False
                            End If


                        Else
                            Return False
                        End If
                    End With
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Inserts one missing-code row through Finproc_Trx_TBRawData_Import_MissCOA_Insert. It returns
    ''' True once the call completes and False on any error.
    ''' </summary>
    Public Function gf_SaveTBRawDataMissCOADetail(ByRef sFin_TBRawData_Import_Code As String, ByRef sAccSource As String, ByRef sAccSourceSaveDesc As String, ByRef sFin_COA_Code As String, ByRef sFin_IndustriesCode As String, ByRef sFin_Customer_Location As String, ByRef sFin_Customer_Assets As String) As Boolean

        Try
            Dim prmFin_TBRawData_Import_Code As SqlParameter
            Dim prmAccSource As SqlParameter
            Dim prmAccSourceSaveDesc As SqlParameter
            Dim prmFin_COA_Code As SqlParameter
            Dim prmFin_IndustriesCode As SqlParameter
            Dim prmFin_Customer_Location As SqlParameter
            Dim prmFin_Customer_Assets As SqlParameter

            Dim _strStoredProc As String = "Finproc_Trx_TBRawData_Import_MissCOA_Insert"

            ' Blank codes become "0" before they are bound to Int parameters. Because the
            ' arguments are ByRef, the caller's variables change too.
            If IsDBStrNull(sFin_COA_Code) = "" Then sFin_COA_Code = "0"
            If IsDBStrNull(sFin_IndustriesCode) = "" Then sFin_IndustriesCode = "0"
            If IsDBStrNull(sFin_Customer_Location) = "" Then sFin_Customer_Location = "0"
            If IsDBStrNull(sFin_Customer_Assets) = "" Then sFin_Customer_Assets = "0"

            prmFin_TBRawData_Import_Code = New SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            prmAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            prmAccSourceSaveDesc = New SqlParameter("@AccSourceSaveDesc", SqlDbType.NVarChar, 100)
            prmFin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmFin_IndustriesCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            prmFin_Customer_Location = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            prmFin_Customer_Assets = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            ' String values are given to Int parameters, so non-numeric text fails when the
            ' command runs, and the method returns False.
            prmFin_TBRawData_Import_Code.Value = sFin_TBRawData_Import_Code
            prmAccSource.Value = sAccSource
            prmAccSourceSaveDesc.Value = sAccSourceSaveDesc
            prmFin_COA_Code.Value = sFin_COA_Code
            prmFin_IndustriesCode.Value = sFin_IndustriesCode
            prmFin_Customer_Location.Value = sFin_Customer_Location
            prmFin_Customer_Assets.Value = sFin_Customer_Assets

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _strStoredProc, New SqlParameter() {prmFin_TBRawData_Import_Code, prmAccSource, prmAccSourceSaveDesc, prmFin_COA_Code, prmFin_IndustriesCode, prmFin_Customer_Location, prmFin_Customer_Assets})

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when this import has at least one trial-balance row whose AccSource is mapped,
    ''' for this group and entity, to the COA code held in gRetainedEarning. A query error also
    ''' returns False, so it looks the same as no match.
    ''' </summary>
    Public Function gf_ValidateTBExcelFileGotRE(ByRef sEntityCode As String, ByRef sFin_TBRawData_Import_Code As String) As Boolean

        Try
            Dim strSQL As String
            Dim dsList As DataSet
            Dim bIsGotRE As Boolean = False


            strSQL = ""
            dsList = New DataSet

            ' Fin_TBRawData_Import_Code and Fin_COA_Code are not prefixed with a table alias. They
            ' must therefore exist in only one of the two joined tables, or the query fails and
            ' the method returns False.
            strSQL = "SELECT " &
                                   "* FROM Trx_TBRawData_Import_TB A WITH (NOLOCK)" &
                                    " INNER JOIN Trx_COAMap B WITH (NOLOCK) ON A.AccSource = B.AccSource" &
                                    " WHERE B.GroupCode = '" & GroupId & "' AND B.EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " &
                                   "      Fin_TBRawData_Import_Code = '" & Replace(sFin_TBRawData_Import_Code, "'", "''") & "' AND " &
                                   "      Fin_COA_Code = '" & gRetainedEarning & "'"
            dsList = gf_ExecuteDataset(strSQL)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' One matching row is enough; the rows themselves are not read.
                        If .Rows.Count > 0 Then
                            bIsGotRE = True
                        End If
                    End With
                End If
            End With

            Return bIsGotRE
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
