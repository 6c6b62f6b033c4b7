' Validates the rows of an imported worksheet, held in the first table of a DataSet, before NTFS
' template data is used. Every failed check calls ps_ImportNTFSExcelValidation with the column
' letter, the 1-based row number, the sheet name, a numeric message code and a detail string, then
' makes the function return False. pf_ImportTemplateExcelValidation walks all rows itself and
' checks Code and Description. The other functions each check one row at iRowIndex and share a
' ByRef blnContinue flag with the caller, so once one check clears it, later flag-guarded checks
' on that row are skipped. Any exception turns the result into False without logging a row for it.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports FMergeBusiness.clsCore
Imports FMergeBusiness.clsConstant
Imports FMergeBusiness.clsTools
Imports FMergeBusiness.clsExtended
Imports RalviRel.FMergeErrorCode

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData


#Region "Excel Import"
    '------------------------------------------------------------------------------------------------
    'Function     : pf_ImportTemplateExcelValidation
    'Return       : True (Validation Success), False (Validation Failed)
    'Arguments    : lExcelDataset (DataSet)
    '               tblErrorLog (DataTable)
    '               sOriWsName (String)
    'Assumption   :
    'Created      : 11 Aug 2009
    'Purpose      : Validate the NTFS Template code and description of each imported row
    '------------------------------------------------------------------------------------------------
    Private Function pf_ImportTemplateExcelValidation(ByRef lExcelDataset As DataSet, _
                                                      ByRef tblErrorLog As DataTable, _
                                                      ByRef sOriWsName As String _
                                                      ) As Boolean
        ' Any exception, for example a missing "Code" or "Description" column, ends in the Catch
        ' and returns False. Errors already added to tblErrorLog for earlier rows stay there.
        Try
            ' The result starts as True and is only ever set to False. The loop does not stop at a
            ' failure, so one pass logs the errors of every row.
            pf_ImportTemplateExcelValidation = True

            With lExcelDataset
                ' With no table, or a table with no rows, nothing is checked or logged and the
                ' function returns True.
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim lifCon As Integer
                            Dim strCNT As String

                            Dim lblnCont As Boolean

                            ' The zero-based index lifCon is reported as lifCon + 1. For example,
                            ' the DataRow at index 2 is logged as row 3.
                            For lifCon = 0 To .Rows.Count - 1
                                ' The flag is reset for each row. When any Code check fails, it
                                ' blocks the Description checks for that row, so a row with a bad
                                ' code logs only its code errors.
                                lblnCont = True

                                '[ Check Code [§∏] ]
                                If Trim(clsExtended.IsDBStrNull(.Rows(lifCon).Item("Code"))).Length = 0 Then
                                    ' A code that is empty, DBNull-converted or only spaces has
                                    ' trimmed length 0. It is logged against column "A" with
                                    ' message code 0 and the field label.
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "A", lifCon + 1, _
                                                                      sOriWsName, 0, "NTFS Template Code")
                                    pf_ImportTemplateExcelValidation = False
                                    lblnCont = False
                                End If

                                ' The format checks below run only for a non-blank code. This also
                                ' ensures that the raw string has at least one character, so
                                ' Substring(0, 1) stays in range.
                                If Trim(clsExtended.IsDBStrNull(.Rows(lifCon).Item("Code"))) <> "" Then
                                    '[ Check Code Maximum Length ]
                                    If Trim(clsExtended.IsDBStrNull(.Rows(lifCon).Item("Code"))).Length > 8 Then
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "A", lifCon + 1, _
                                                       sOriWsName, 1, "8")
                                        pf_ImportTemplateExcelValidation = False
                                        lblnCont = False
                                    End If

                                    '[ Check if first character of Code is a Space ]
                                    strCNT = .Rows(lifCon).Item("Code").ToString.Substring(0, 1)
                                    If strCNT = " " Then
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "A", lifCon + 1, _
                                                           sOriWsName, 2, "NTFS Template Code")
                                        pf_ImportTemplateExcelValidation = False
                                        lblnCont = False
                                    End If
                                End If

                                ' The Description checks run only when every Code check on this
                                ' row passed.
                                If lblnCont Then
                                    '[ Check Description[§∏] ]
                                    If Trim(clsExtended.IsDBStrNull(.Rows(lifCon).Item("Description"))).Length = 0 Then
                                        ' A blank description is logged against column "B" with
                                        ' message code 0.
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                          sOriWsName, 0, "NTFS Template")
                                        pf_ImportTemplateExcelValidation = False
                                        lblnCont = False
                                    End If

                                    ' This guard keeps the Substring calls below from running on
                                    ' an empty string. Once the trimmed text is non-empty, the raw
                                    ' text has at least one character, so index 0 and index Length
                                    ' - 1 both exist.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(lifCon).Item("Description"))) <> "" Then
                                        '[ Check Description Maximum Length ]
                                        If Trim(clsExtended.IsDBStrNull(.Rows(lifCon).Item("Description"))).Length > 29 Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                           sOriWsName, 1, "29")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If

                                        '[ Check if first character of Category Description is a Space ]
                                        strCNT = .Rows(lifCon).Item("Description").ToString.Substring(0, 1)
                                        If strCNT = " " Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                               sOriWsName, 2, "NTFS Template")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If

                                        '[ Check if Last character of Category Description is a Space ]
                                        strCNT = .Rows(lifCon).Item("Description").ToString.Substring(.Rows(lifCon).Item("Description").ToString.Length - 1, 1)
                                        If strCNT = " " Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                              sOriWsName, 27, "NTFS Template")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If
                                    End If
                                End If

                                ' The forbidden-character checks run only if the code and the
                                ' description's presence, length and edge-space checks all passed.
                                ' A description with a leading space therefore never reaches them.
                                If lblnCont Then
                                    '[ Check if Category Description Contain invalid character - \ / * [ ] : ? ]
                                    If Trim(clsExtended.IsDBStrNull(.Rows(lifCon).Item("Description"))) <> "" Then
                                        ' Each forbidden character is tested on its own, with
                                        ' message code 26 and the character as the detail. A
                                        ' description containing both "\" and "?" logs two
                                        ' separate errors for the same row.
                                        If .Rows(lifCon).Item("Description").ToString.Contains("\") Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                sOriWsName, 26, "\")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If

                                        If .Rows(lifCon).Item("Description").ToString.Contains("/") Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                sOriWsName, 26, "/")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If

                                        ' Contains does a plain character match, so "*" and "?"
                                        ' are looked for literally and not as wildcards.
                                        If .Rows(lifCon).Item("Description").ToString.Contains("*") Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                sOriWsName, 26, "*")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If

                                        If .Rows(lifCon).Item("Description").ToString.Contains("[") Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                sOriWsName, 26, "[")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If

                                        If .Rows(lifCon).Item("Description").ToString.Contains("]") Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                sOriWsName, 26, "]")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If

                                        If .Rows(lifCon).Item("Description").ToString.Contains(":") Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                sOriWsName, 26, ":")
                                            pf_ImportTemplateExcelValidation = False
                                            lblnCont = False
                                        End If

                                        If .Rows(lifCon).Item("Description").ToString.Contains("?") Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", lifCon + 1, _
                                                sOriWsName, 26, "?")
                                            pf_ImportTemplateExcelValidation = False
                                            ' The flag is cleared after the last check without
                                            ' being read again in this iteration. The next row
                                            ' starts with it set back to True.
                                            lblnCont = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception partway through the rows stops the loop, so rows after the failing one
            ' are not checked.
            pf_ImportTemplateExcelValidation = False
        End Try
    End Function

    '------------------------------------------------------------------------------------
    ' Function      : pf_ImportFirst4ColExcelValidation
    ' Return        : True (Validation Success), False (Validation Failed)
    ' Arguments     : lExcelDataset (DataSet), tblErrorLog (DataTable)
    '                 sOriWsName (String)] 
    ' Created       : 23-Jul-2009
    ' Purpose       : Import Validation for formatting
    '------------------------------------------------------------------------------------
    Private Function pf_ImportFirst4ColExcelValidation(ByRef lExcelDataset As DataSet, _
                                                            ByRef blnContinue As Boolean, _
                                                            ByRef iRowIndex As Integer, _
                                                            ByRef tblErrorLog As DataTable, _
                                                            ByRef sOriWsName As String) As Boolean
        ' Checks the four required leading columns of one row, A to D, in a fixed order, and stops
        ' at the first blank one.
        Try
            ' This function does not test blnContinue on entry. The first check always runs, but
            ' if the flag already arrived False, checks two to four are skipped even when the
            ' first one passes.
            pf_ImportFirst4ColExcelValidation = True

            'check Sub Category Code is available or not
            If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SubCatCode"))).Length = 0 Then
                Call ps_ImportNTFSExcelValidation(tblErrorLog, "A", iRowIndex + 1, _
                                                     sOriWsName, 0, "NTFS Sub Category Code")
                pf_ImportFirst4ColExcelValidation = False
                blnContinue = False
            End If

            'check Sub Category Description is available or not
            If blnContinue Then
                ' SubCat is checked only when SubCatCode was present, and a blank value is logged
                ' against column "B".
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SubCat"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", iRowIndex + 1, _
                                                            sOriWsName, 0, "NTFS Sub Category Description")
                    pf_ImportFirst4ColExcelValidation = False
                    blnContinue = False
                End If
            End If

            'check Sub Transaction Code is available or not
            If blnContinue Then
                ' SubTranxCode is checked only when both Sub Category fields passed, and a blank
                ' value is logged against column "C".
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SubTranxCode"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "C", iRowIndex + 1, _
                                                         sOriWsName, 0, "NTFS Sub Transaction Code")
                    pf_ImportFirst4ColExcelValidation = False
                    blnContinue = False
                End If
            End If

            'check Sub Transaction Description is available or not
            If blnContinue Then
                ' SubTranx is the last of the four, logged against column "D". Its failure leaves
                ' blnContinue False for any checks the caller runs next.
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SubTranx"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "D", iRowIndex + 1, _
                                                            sOriWsName, 0, "NTFS Sub Transaction Description")
                    pf_ImportFirst4ColExcelValidation = False
                    blnContinue = False
                End If
            End If

        Catch ex As Exception
            ' On an exception the result is False, but blnContinue keeps whatever value it had
            ' reached.
            pf_ImportFirst4ColExcelValidation = False
        End Try
    End Function

    '------------------------------------------------------------------------------------
    ' Function      : pf_ImportDecimalPlaceExcelValidation
    ' Return        : True (Validation Success), False (Validation Failed)
    ' Arguments     : lExcelDataset (DataSet), tblErrorLog (DataTable)
    '                 sOriWsName (String)] 
    ' Created       : 23-Jul-2009
    ' Purpose       : Import Validation for formatting
    '------------------------------------------------------------------------------------
    Private Function pf_ImportDecimalPlaceExcelValidation(ByRef lExcelDataset As DataSet, _
                                                            ByRef blnContinue As Boolean, _
                                                            ByRef iRowIndex As Integer, _
                                                            ByRef sColumn As String, _
                                                            ByRef tblErrorLog As DataTable, _
                                                            ByRef sOriWsName As String) As Boolean
        ' The column letter comes from the caller through sColumn, because ValuesSetting is not
        ' tied to a fixed column here.
        Try
            pf_ImportDecimalPlaceExcelValidation = True

            ' The check is skipped entirely, and True is returned, when an earlier check on this
            ' row already cleared the flag.
            If blnContinue Then
                ' A ValuesSetting that is blank after Trim is reported as a missing "Decimal
                ' Place" with message code 0. Only presence is checked, not the numeric form.
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("ValuesSetting"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, sColumn, iRowIndex + 1, _
                                                         sOriWsName, 0, "Decimal Place")
                    pf_ImportDecimalPlaceExcelValidation = False
                    blnContinue = False
                End If
            End If
        Catch ex As Exception
            ' An exception, for example a missing ValuesSetting column, returns False.
            pf_ImportDecimalPlaceExcelValidation = False
        End Try
    End Function

    '------------------------------------------------------------------------------------
    ' Function      : pf_ImportNatureExcelValidation
    ' Return        : True (Validation Success), False (Validation Failed)
    ' Arguments     : lExcelDataset (DataSet), tblErrorLog (DataTable)
    '                 sOriWsName (String)] 
    ' Created       : 23-Jul-2009
    ' Purpose       : Import Validation for formatting
    '------------------------------------------------------------------------------------
    Private Function pf_ImportNatureExcelValidation(ByRef lExcelDataset As DataSet, _
                                                            ByRef blnContinue As Boolean, _
                                                            ByRef iRowIndex As Integer, _
                                                            ByRef sColumn As String, _
                                                            ByRef sColumnName As String, _
                                                            ByRef sColumnDesc As String, _
                                                            ByRef tblErrorLog As DataTable, _
                                                            ByRef sOriWsName As String) As Boolean
        Try
            ' The column to read (sColumnName), the letter to report (sColumn) and the label
            ' (sColumnDesc) all come from the caller, so one function serves several sign columns.
            pf_ImportNatureExcelValidation = True

            If blnContinue Then
                ' An empty value is allowed and passes. Only a non-empty value has to be a sign.
                If clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item(sColumnName)) <> "" Then
                    ' With Option Strict Off, the Object cell is compared to the strings
                    ' late-bound. The value must be exactly "+" or "-" with no trim, so "+"
                    ' passes, while " +" or "plus" fails with message code 11.
                    If lExcelDataset.Tables(0).Rows(iRowIndex).Item(sColumnName) <> "+" And _
                       lExcelDataset.Tables(0).Rows(iRowIndex).Item(sColumnName) <> "-" Then
                        Call ps_ImportNTFSExcelValidation(tblErrorLog, sColumn, iRowIndex + 1, _
                                                                      sOriWsName, 11, sColumnDesc)
                        pf_ImportNatureExcelValidation = False
                        blnContinue = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' If the cell is DBNull and the comparison throws, or the column is missing, the
            ' function returns False through here.
            pf_ImportNatureExcelValidation = False
        End Try
    End Function

    '[Description]
    '   - Check the validation for Both source code and description must entered
    Private Function pf_ImportSubCatSourceExcelValidation(ByRef lExcelDataset As DataSet, _
                                                        ByRef blnContinue As Boolean, _
                                                        ByRef iRowIndex As Integer, _
                                                        ByVal sCodeColumn As String, _
                                                        ByRef sCodeDesc As String, _
                                                        ByRef tblErrorLog As DataTable, _
                                                        ByRef sOriWsName As String) As Boolean
        Try
            ' The Source Sub Category pair is required as a whole, with the code checked first and
            ' the description second.
            pf_ImportSubCatSourceExcelValidation = True

            If blnContinue Then
                ' A blank SourceSubCatCode is reported in the column passed as sCodeColumn, with
                ' message code 0.
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SourceSubCatCode"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, sCodeColumn, iRowIndex + 1, _
                                                           sOriWsName, 0, "NTFS Sub Category Code (Source)")
                    pf_ImportSubCatSourceExcelValidation = False
                    blnContinue = False
                End If
            End If

            If blnContinue Then
                ' SourceSubCat is checked only when the code was present, and it is reported in
                ' the column passed as sCodeDesc. A row missing both fields logs only the code
                ' error.
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SourceSubCat"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, sCodeDesc, iRowIndex + 1, _
                                                           sOriWsName, 0, "NTFS Sub Category Description (Source)")
                    pf_ImportSubCatSourceExcelValidation = False
                    blnContinue = False
                End If
            End If

        Catch ex As Exception
            ' An exception returns False.
            pf_ImportSubCatSourceExcelValidation = False
        End Try
    End Function

    '[Description]
    '   - Check the validation for Both source code and description must entered
    Private Function pf_ImportSubTranxSourceExcelValidation(ByRef lExcelDataset As DataSet, _
                                                        ByRef blnContinue As Boolean, _
                                                        ByRef iRowIndex As Integer, _
                                                        ByVal sCodeColumn As String, _
                                                        ByRef sCodeDesc As String, _
                                                        ByRef tblErrorLog As DataTable, _
                                                        ByRef sOriWsName As String) As Boolean
        Try
            ' This mirrors the Source Sub Category check for the Source Sub Transaction pair,
            ' using the same flag rules.
            pf_ImportSubTranxSourceExcelValidation = True

            If blnContinue Then
                ' A blank SourceSubTranxCode is reported in the sCodeColumn column with message
                ' code 0.
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SourceSubTranxCode"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, sCodeColumn, iRowIndex + 1, _
                                                           sOriWsName, 0, "NTFS Sub Transaction Code (Source)")
                    pf_ImportSubTranxSourceExcelValidation = False
                    blnContinue = False
                End If
            End If

            If blnContinue Then
                ' SourceSubTranx is checked only when its code was present, and it is reported in
                ' the sCodeDesc column.
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SourceSubTranx"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, sCodeDesc, iRowIndex + 1, _
                                                           sOriWsName, 0, "NTFS Sub Transaction Description (Source)")
                    pf_ImportSubTranxSourceExcelValidation = False
                    blnContinue = False
                End If
            End If

        Catch ex As Exception
            ' An exception returns False.
            pf_ImportSubTranxSourceExcelValidation = False
        End Try
    End Function

    '------------------------------------------------------------------------------------
    ' Function      : pf_ImportValidatedZeroExcelValidation
    ' Return        : True (Validation Success), False (Validation Failed)
    ' Arguments     : lExcelDataset (DataSet), tblErrorLog (DataTable)
    '                 sOriWsName (String)] 
    ' Created       : 23-Jul-2009
    ' Purpose       : Import Validation for formatting
    '------------------------------------------------------------------------------------
    Private Function pf_ImportValidatedZeroExcelValidation(ByRef lExcelDataset As DataSet, _
                                                            ByRef blnContinue As Boolean, _
                                                            ByRef iRowIndex As Integer, _
                                                            ByRef sColumn As String, _
                                                            ByRef tblErrorLog As DataTable, _
                                                            ByRef sOriWsName As String) As Boolean
        Try
            ' ValidatedZero is optional. Only a filled-in value is restricted.
            pf_ImportValidatedZeroExcelValidation = True

            If blnContinue Then
                ' An empty value passes without any further check.
                If clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("ValidatedZero")) <> "" Then
                    ' The comparison ignores case but not spaces, so "y" and "Y" pass, while "yes"
                    ' or " y" fails with message code 3.
                    If clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("ValidatedZero")).ToLower() <> "y" Then
                        Call ps_ImportNTFSExcelValidation(tblErrorLog, sColumn, iRowIndex + 1, _
                                                                      sOriWsName, 3, "Validation rule for value = 0")
                        pf_ImportValidatedZeroExcelValidation = False
                        blnContinue = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' An exception, such as a missing ValidatedZero column, returns False.
            pf_ImportValidatedZeroExcelValidation = False
        End Try
    End Function


    '------------------------------------------------------------------------------------
    ' Function      : pf_ImportTypeExcelValidation
    ' Return        : True (Validation Success), False (Validation Failed)
    ' Arguments     : lExcelDataset (DataSet), tblErrorLog (DataTable)
    '                 sOriWsName (String)] 
    ' Created       : 24-Aug-2006
    ' Purpose       : Import Validation for formatting
    '------------------------------------------------------------------------------------
    Private Function pf_ImportTypeExcelValidation(ByRef lExcelDataset As DataSet, _
                                                            ByRef blnContinue As Boolean, _
                                                            ByRef iRowIndex As Integer, _
                                                            ByRef sColumn As String, _
                                                            ByRef tblErrorLog As DataTable, _
                                                            ByRef sOriWsName As String) As Boolean
        Try
            ' Type is required, with its column letter supplied by the caller.
            pf_ImportTypeExcelValidation = True

            If blnContinue Then
                ' A Type that is blank after Trim is logged with message code 0. Its content is
                ' not checked here.
                If Trim(clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("Type"))).Length = 0 Then
                    Call ps_ImportNTFSExcelValidation(tblErrorLog, sColumn, iRowIndex + 1, _
                                                                  sOriWsName, 0, "Type")
                    pf_ImportTypeExcelValidation = False
                    blnContinue = False
                End If
            End If
        Catch ex As Exception
            ' An exception returns False.
            pf_ImportTypeExcelValidation = False
        End Try
    End Function
#End Region


End Class
