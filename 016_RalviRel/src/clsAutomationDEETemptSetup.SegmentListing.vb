' Builds segment listings and checks whether the current user group may open the batch process
' form. The segment method picks one of two SQL queries by a numeric type and runs it through
' gf_NewExecuteDataset. It then appends each returned row to a caller-supplied DataTable, which
' must already have Fin_SegmentationCode, SegmentCode and Description columns. Both methods pass
' exceptions to gclsError.gf_ErrorHandler and then return False, the segment method by leaving its
' result unset.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports System.Data.SqlClient

Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData

#Region "Other"

    '******************************************************************************************************
    'Function Name  : gf_IntializeSegmentListing
    'Description    : To get the overall segment listing
    'Created Date   : 07/01/2010
    '******************************************************************************************************

    Private Function gf_IntializeSegmentListing(ByRef iType As Integer, ByRef dtblSegmentList As DataTable) As Boolean
        Dim i As Integer
        Dim dscustomerList As New DataSet
        Dim sCustomerList As String
        Dim sTypeCode As String
        Dim sSPACode As String
        Dim sSPDCode As String
        Dim sSPLCode As String
        Dim sSPMCode As String
        Dim udtRow As DataRow

        Try

            ' An iType of 1 lists industries for the current GroupId; any other value lists
            ' countries, with the region type chosen further down.
            If iType = 1 Then

                ' Single quotes in GroupId are doubled so the value stays inside the SQL string
                ' literal; the industry code is aliased to the same column names the country query
                ' returns.
                sCustomerList = "SELECT Fin_IndustriesCode AS Fin_SegmentationCode, " & _
                                "IndustriesCode AS SegmentCode, " & _
                                "Description " & _
                                "FROM M_Industries WITH (NOLOCK) " & _
                                "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' " & _
                                "ORDER BY IndustriesCode"

            Else
                ' Every code string is reset before the lookups below fill them, so a failed
                ' lookup never leaves a previous value in the query.
                sTypeCode = ""
                sSPACode = ""
                sSPDCode = ""
                sSPLCode = ""
                sSPMCode = ""

                'Get Parent List (SPE Country Codes)
                sSPACode = gf_CountrySysCode(1)
                ' These four country codes are added to the listing below even when no region of
                ' the requested type contains them.
                sSPDCode = gf_CountrySysCode(2)
                sSPLCode = gf_CountrySysCode(3)
                sSPMCode = gf_CountrySysCode(4)

                ' An iType of 2 selects region type "CL"; any other value that is not 1, for
                ' example 0 or 3, falls through to "CA".
                If iType = 2 Then
                    sTypeCode = "CL"
                Else
                    sTypeCode = "CA"
                End If

                ' The first branch takes the countries linked to this group's regions of the
                ' chosen type. The second adds whichever of the four codes above no such region
                ' already holds. For example, if the second code's country sits in a "CL" region,
                ' NOT EXISTS drops it from the second branch, so it appears once rather than
                ' twice. The combined list is sorted by SegmentCode.
                sCustomerList = ";WITH tblSegment(Fin_SegmentationCode, SegmentCode, Description) " & _
                                " AS " & _
                                "      ( " & _
                                "          SELECT C.Fin_CountryCode, CountryCode, C.Description " & _
                                "          FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON " & _
                                "               A.Fin_RegionCode = B.Fin_RegionCode  " & _
                                "               INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                                "          WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND Type = '" & sTypeCode & "' " & _
                                "          UNION ALL " & _
                                "          SELECT Fin_CountryCode, CountryCode, Description " & _
                                "          FROM M_Country X WITH (NOLOCK) " & _
                                "          WHERE Fin_CountryCode IN ('" & Replace(sSPACode, "'", "''") & "', '" & Replace(sSPDCode, "'", "''") & "', " & _
                                "                                    '" & Replace(sSPLCode, "'", "''") & "', '" & Replace(sSPMCode, "'", "''") & "') AND " & _
                                "                NOT EXISTS " & _
                                "                      (SELECT 1 " & _
                                "                       FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON " & _
                                "                            A.Fin_RegionCode = B.Fin_RegionCode  " & _
                                "                       WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND Type = '" & sTypeCode & "' AND " & _
                                "                           B.Fin_CountryCode = X.Fin_CountryCode) " & _
                                "      ) SELECT * FROM tblSegment ORDER BY SegmentCode"

            End If

            dscustomerList = gf_NewExecuteDataset(sCustomerList)

            With dscustomerList

                'Check whether there are any records
                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            ' Rows are appended to whatever dtblSegmentList already holds, so
                            ' calling the method twice on the same table duplicates the listing.
                            For i = 0 To .Rows.Count - 1

                                'Copy to temp table
                                udtRow = dtblSegmentList.NewRow

                                udtRow("Fin_SegmentationCode") = .Rows(i).Item("Fin_SegmentationCode")
                                udtRow("SegmentCode") = .Rows(i).Item("SegmentCode")
                                udtRow("Description") = .Rows(i).Item("Description")

                                dtblSegmentList.Rows.Add(udtRow)

                            Next

                        End If

                    End With

                End If

            End With

            ' This is reached only when no exception occurred; otherwise the function keeps its
            ' default result of False.
            gf_IntializeSegmentListing = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    '************************************************************************************************************************
    '* Function Name                             : gf_ValidateBatchProcessUserSecurities
    '* Date created                              : 26-02-2010
    ' ************************************************************************************************************************

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' This initial True is replaced by the form check on the next statement unless an
            ' exception occurs first.
            gf_ValidateBatchProcessUserSecurities = True

            'To check whether the user is allowed to access the batch process form
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImpExpDataExtTool", CStr(UserGroupId))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' An exception during the check denies access instead of allowing it.
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

End Class
