' Checks a description typed by the user against the allowed values for segment option types, data
' extract export segments, segment listings and CF methods. Every function runs in one of two
' modes chosen by iType. When iType is 0, it looks up the exact description, returns True on a
' match and puts the matching code in sReturnMsg. Any other iType returns False and fills
' sReturnMsg with a message listing every allowed description. Three functions query
' M_SystemParameter by ParameterType, while gf_ValidatedSegmentListing searches one of three
' DataTables the caller passes in.
Imports FMergeBusiness

Partial Public Class clsAutomationDEETemptSetup
    Inherits clsData

#Region "Private functions"

    ''' <summary>
    ''' Checks against rows whose ParameterType is 'SegmentOptionType'. Only sReturnMsg is written
    ''' back, even though every parameter is ByRef.
    ''' </summary>
    Private Function gf_ValidatedSegmentType(ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Try
            ' False is the default, so listing mode, no match, an empty result set and any
            ' exception all return False.
            gf_ValidatedSegmentType = False
            Dim strSql As String = ""
            Dim dsData As New DataSet
            strSql = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'SegmentOptionType'"
            ' Only lookup mode filters by description. Listing mode fetches every row of this
            ' parameter type.
            If iType = 0 Then
                Dim sTmp As String = sDesc
                ' Doubling each apostrophe keeps a description such as O'Brien inside the SQL
                ' string literal.
                sTmp = sTmp.Replace("'", "''")
                strSql += " AND Description = '" & sTmp & "'"
            End If
            ' Because rows are ordered by ParameterID, Rows(0) is the lowest ParameterID when
            ' descriptions repeat. The listing message uses the same order.
            strSql += " ORDER BY ParameterID"
            dsData = clsConnection.gf_ExecuteDataset(strSql)
            Dim dtbData As DataTable
            With dsData
                If .Tables.Count > 0 Then
                    dtbData = .Tables(0)
                    If dtbData.Rows.Count > 0 Then
                        If iType = 0 Then
                            gf_ValidatedSegmentType = True
                            ' On success sReturnMsg holds the ParameterID, not a message, so
                            ' callers read it as the resolved code.
                            sReturnMsg = dtbData.Rows(0).Item("ParameterID")
                        Else
                            ' With descriptions A and B, the message becomes "You are just allowed
                            ' to define ''A'' or ''B'' on this field". The doubled apostrophes
                            ' here are literal text in the message.
                            sReturnMsg = "You are just allowed to define "
                            For index As Integer = 0 To dtbData.Rows.Count - 1
                                sReturnMsg += "''" & dtbData.Rows(index).Item("Description") & "''" & " or "
                                If index = dtbData.Rows.Count - 1 Then
                                    ' Removes the trailing "or " but keeps its leading space, so
                                    ' "on this field" follows a single space.
                                    sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                    sReturnMsg += "on this field"
                                End If
                            Next
                        End If
                    End If
                    dtbData = Nothing
                End If
            End With
        Catch ex As Exception
            ' If the query or the row access throws, sReturnMsg keeps whatever it held when the
            ' exception happened, which may be partly built text.
            gf_ValidatedSegmentType = False
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as gf_ValidatedSegmentType, but uses rows whose ParameterType is
    ''' 'DataExtractExportSegment'.
    ''' </summary>
    Private Function gf_ValidatedSegment(ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedSegment = False
            Dim strSql As String = ""
            Dim dsData As New DataSet
            strSql = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'DataExtractExportSegment'"
            If iType = 0 Then
                Dim sTmp As String = sDesc
                sTmp = sTmp.Replace("'", "''")
                strSql += " AND Description = '" & sTmp & "'"
            End If
            strSql += " ORDER BY ParameterID"
            ' If no table comes back, or the table is empty, sReturnMsg is left unchanged and the
            ' function returns False.
            dsData = clsConnection.gf_ExecuteDataset(strSql)
            Dim dtbData As DataTable
            With dsData
                If .Tables.Count > 0 Then
                    dtbData = .Tables(0)
                    If dtbData.Rows.Count > 0 Then
                        If iType = 0 Then
                            gf_ValidatedSegment = True
                            sReturnMsg = dtbData.Rows(0).Item("ParameterID")
                        Else
                            sReturnMsg = "You are just allowed to define "
                            For index As Integer = 0 To dtbData.Rows.Count - 1
                                sReturnMsg += "''" & dtbData.Rows(index).Item("Description") & "''" & " or "
                                If index = dtbData.Rows.Count - 1 Then
                                    sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                    sReturnMsg += "on this field"
                                End If
                            Next
                        End If
                    End If
                    dtbData = Nothing
                End If
            End With
        Catch ex As Exception
            gf_ValidatedSegment = False
        End Try
    End Function
    ''' <summary>
    ''' Checks against in-memory segment tables instead of the database. sSegmentType picks the
    ''' table, and a match returns its Fin_SegmentationCode.
    ''' </summary>
    Private Function gf_ValidatedSegmentListing(ByRef sSegmentType As String, ByRef dtblBizSegment As DataTable, ByRef dtblCustSegment As DataTable, ByRef dtblAssetsSegment As DataTable, ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedSegmentListing = False
            ' The apostrophes are escaped up front because DataTable.Select filter strings also
            ' quote text with doubled apostrophes.
            Dim sTmp As String = sDesc
            sTmp = sTmp.Replace("'", "''")
            ' Copying into one three-column table lets the matching and listing steps below treat
            ' all three segment sources the same way.
            Dim dtblSegment As New DataTable
            With dtblSegment
                .Columns.Add("Fin_SegmentationCode", Type.GetType("System.String"))
                .Columns.Add("SegmentCode", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With
            ' Any value other than "1", "2" or "3" leaves dtblSegment empty. The function then
            ' returns False with sReturnMsg unchanged.
            Select Case sSegmentType
                Case "1"
                    With dtblBizSegment
                        If .Rows.Count > 0 Then
                            Dim drowNew As DataRow
                            For iRow As Integer = 0 To .Rows.Count - 1
                                drowNew = dtblSegment.NewRow
                                ' Each source table must have the columns Fin_SegmentationCode,
                                ' SegmentCode and Description. A missing column throws, and the
                                ' Catch turns that into False.
                                drowNew("Fin_SegmentationCode") = .Rows(iRow).Item("Fin_SegmentationCode")
                                drowNew("SegmentCode") = .Rows(iRow).Item("SegmentCode")
                                drowNew("Description") = .Rows(iRow).Item("Description")
                                dtblSegment.Rows.Add(drowNew)
                            Next
                        End If
                    End With
                ' Copies rows from the second source table.
                Case "2"
                    With dtblCustSegment
                        If .Rows.Count > 0 Then
                            Dim drowNew As DataRow
                            For iRow As Integer = 0 To .Rows.Count - 1
                                drowNew = dtblSegment.NewRow
                                drowNew("Fin_SegmentationCode") = .Rows(iRow).Item("Fin_SegmentationCode")
                                drowNew("SegmentCode") = .Rows(iRow).Item("SegmentCode")
                                drowNew("Description") = .Rows(iRow).Item("Description")
                                dtblSegment.Rows.Add(drowNew)
                            Next
                        End If
                    End With
                ' Copies rows from the third source table.
                Case "3"
                    With dtblAssetsSegment
                        If .Rows.Count > 0 Then
                            Dim drowNew As DataRow
                            For iRow As Integer = 0 To .Rows.Count - 1
                                drowNew = dtblSegment.NewRow
                                drowNew("Fin_SegmentationCode") = .Rows(iRow).Item("Fin_SegmentationCode")
                                drowNew("SegmentCode") = .Rows(iRow).Item("SegmentCode")
                                drowNew("Description") = .Rows(iRow).Item("Description")
                                dtblSegment.Rows.Add(drowNew)
                            Next
                        End If
                    End With
            End Select
            With dtblSegment
                If .Rows.Count > 0 Then
                    If iType = 0 Then
                        ' Matches on the whole description. If several rows match, the first row
                        ' in copy order wins.
                        Dim drowArr() As DataRow = .Select("Description = '" & sTmp & "'")
                        If drowArr.Length > 0 Then
                            gf_ValidatedSegmentListing = True
                            ' Returns the segmentation code rather than SegmentCode, which mirrors
                            ' the ParameterID returned by the database-backed functions.
                            sReturnMsg = drowArr(0).Item("Fin_SegmentationCode")
                        End If
                    Else
                        ' Builds the same "You are just allowed to define ..." message from the
                        ' merged table, keeping source row order.
                        sReturnMsg = "You are just allowed to define "
                        For index As Integer = 0 To .Rows.Count - 1
                            sReturnMsg += "''" & .Rows(index).Item("Description") & "''" & " or "
                            If index = .Rows.Count - 1 Then
                                ' Removes the trailing "or " the same way the other functions do,
                                ' leaving one space before "on this field".
                                sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                sReturnMsg += "on this field"
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            ' Failures here include a null source table for the chosen segment type.
            gf_ValidatedSegmentListing = False
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as gf_ValidatedSegmentType, but uses rows whose ParameterType is
    ''' 'CFMethod'.
    ''' </summary>
    Private Function gf_ValidatedCFMethod(ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedCFMethod = False
            Dim strSql As String = ""
            Dim dsData As New DataSet
            strSql = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'CFMethod'"
            If iType = 0 Then
                Dim sTmp As String = sDesc
                sTmp = sTmp.Replace("'", "''")
                ' The description is escaped the same way as above before it is placed in the
                ' query.
                strSql += " AND Description = '" & sTmp & "'"
            End If
            strSql += " ORDER BY ParameterID"
            dsData = clsConnection.gf_ExecuteDataset(strSql)
            Dim dtbData As DataTable
            With dsData
                If .Tables.Count > 0 Then
                    dtbData = .Tables(0)
                    If dtbData.Rows.Count > 0 Then
                        If iType = 0 Then
                            gf_ValidatedCFMethod = True
                            ' A match returns the lowest ParameterID among rows with this
                            ' description.
                            sReturnMsg = dtbData.Rows(0).Item("ParameterID")
                        Else
                            sReturnMsg = "You are just allowed to define "
                            For index As Integer = 0 To dtbData.Rows.Count - 1
                                ' Lists every CFMethod description in ParameterID order.
                                sReturnMsg += "''" & dtbData.Rows(index).Item("Description") & "''" & " or "
                                If index = dtbData.Rows.Count - 1 Then
                                    sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                    sReturnMsg += "on this field"
                                End If
                            Next
                        End If
                    End If
                    dtbData = Nothing
                End If
            End With
        Catch ex As Exception
            ' An exception returns False, and any message already built stays in sReturnMsg.
            gf_ValidatedCFMethod = False
        End Try
    End Function
#End Region

End Class
