' Turns a numeric validation code plus one piece of context text into a readable message. It then
' appends that message as a new row of a caller-supplied error log table, together with the cell's
' column index, row code and source worksheet. Each call records exactly one problem, so repeated
' calls build up the full error list for a run. The table must already have ColumnIndex, RowCode,
' OriWorksheet and ErrorMsg columns, because the method never creates columns. It also never
' removes earlier rows. The caller keeps the table and reads the accumulated rows after its checks
' finish.
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsTools
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Data.SqlClient
Partial Public Class clsAutomationEntReference
    Inherits FMergeBusiness.clsData

#Region "Common Function"

    ''' <summary>
    ''' All six parameters are ByRef, but none is assigned inside, so the caller's variables come
    ''' back unchanged. iErrorType is a String even though it is matched against numbers.
    ''' sErrorMsgPassIn changes role with the code: it can be a field name, a length limit, a
    ''' worksheet name, a resource key or the complete message. Some codes ignore it entirely.
    ''' </summary>
    Public Sub ps_ImportRefEntityExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, ByRef sOriWSName As String, ByRef iErrorType As String, ByRef sErrorMsgPassIn As String)
        ' The empty Catch swallows every failure without signalling the caller. That includes a
        ' Nothing table, a missing column, a code that will not convert to a number and a failed
        ' resource lookup. When this happens a new row may already sit in the table.
        Try
            Dim iCount As Integer
            With tblErrorLog
                ' The blank row is added before any value is set or any message is built. If a
                ' later step throws, that partly filled row stays in the table.
                .Rows.Add()
                ' The new row is always the last one, so its index is Count minus one. For
                ' example, a table holding 3 rows grows to 4, and the new row is index 3.
                iCount = tblErrorLog.Rows.Count - 1
                ' Column names must match the table exactly. A missing name raises an exception
                ' inside the Try, which leaves the new row with only the earlier columns set.
                .Rows(iCount).Item("ColumnIndex") = sColumnIndex
                .Rows(iCount).Item("RowCode") = sRowCode
                .Rows(iCount).Item("OriWorksheet") = sOriWSName

                ' Starts as an empty string, so a code that no Case matches writes an empty
                ' ErrorMsg rather than leaving the cell unset.
                Dim sErrorMsg As String = ""
                ' The String code is compared numerically against the integer Case values, so "5"
                ' selects Case 5. Text that cannot become a number throws, the Catch swallows it,
                ' and the row keeps no message.
                Select Case iErrorType
                    ' Here the pass-in is the field name. For example, "Entity Code" produces
                    ' "Entity Code is missing".
                    Case 0
                        sErrorMsg = sErrorMsgPassIn & " is missing"
                    ' Here the pass-in is the limit itself. For example, "50" produces "The
                    ' maximum length for this field is 50".
                    Case 1
                        sErrorMsg = "The maximum length for this field is " & sErrorMsgPassIn
                    ' Doubled quotes inside the literal come out as real quotation marks, so the
                    ' user sees the word space in quotes. Case 43 is the matching message for
                    ' trailing spaces.
                    Case 2
                        sErrorMsg = sErrorMsgPassIn & " contains ""space"" in front of the code/description. Please remove the space in front of the code/description before import"

                    Case 3
                        sErrorMsg = "You are just allowed to define ""Yes"" or leave blank in this field"
                    Case 4
                        sErrorMsg = "The code has been used, please re-enter code or tick on allowed overwrite existing record to update this record"
                    Case 5
                        sErrorMsg = "Duplicate " & sErrorMsgPassIn & " detected. Please remove this row of record "
                    Case 6
                        ' The pass-in is used as a lookup key for resourcesError, not as display
                        ' text. The stored message is whatever that lookup returns. Case 59
                        ' behaves the same way.
                        sErrorMsg = resourcesError.GetString(sErrorMsgPassIn)
                    Case 7
                        ' Here the pass-in is a worksheet name, shown between quotation marks
                        ' inside the message.
                        sErrorMsg = "Please verify code and company name because system can’t find any record on """ & sErrorMsgPassIn & """ worksheet"
                    Case 8
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in system."

                    Case 9
                        sErrorMsg = "You are just allow to define one default segment per entity only"

                    Case 10
                        ' Here the pass-in is a type name, placed inside the parentheses.
                        sErrorMsg = "You are just allowed to define the country code and description that already select on region setting (" & sErrorMsgPassIn & " type)"
                    Case 11
                        sErrorMsg = "You are just allowed to define ""Movement X Rate"" or ""(CYTD X Rate)-(PYTD X Rate)"" on this field"
                    Case 12
                        sErrorMsg = "This " & sErrorMsgPassIn & " code exists in system but the descriptions are different."
                    Case 13
                        sErrorMsg = "This " & sErrorMsgPassIn & " description exists in system but the code are different."
                    Case 14
                        sErrorMsg = "This new " & sErrorMsgPassIn & " code has duplicated records but the description are different."
                    Case 15
                        sErrorMsg = "This new " & sErrorMsgPassIn & " description has duplicated records but the codes are different."
                    Case 16
                        ' The pass-in is stored verbatim. Callers use this code when they have
                        ' already composed the whole message themselves.
                        sErrorMsg = sErrorMsgPassIn
                    Case 17
                        sErrorMsg = "You are not allowed to insert this record because system detected that this " & sErrorMsgPassIn & " exists in system"
                    Case 18
                        sErrorMsg = "This " & sErrorMsgPassIn & " description exists in system."
                    Case 19
                        sErrorMsg = "You are just allowed to define ""+"" or ""-"" on this field"
                    Case 20
                        ' vbNewLine splits the message into two lines: the first names the missing
                        ' field, the second states the allowed subset. Most codes from 20 to 42
                        ' follow this two-line pattern.
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to define financial position account only"
                    Case 21
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to define income statement account only"
                    Case 22
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected XBRL Set and ObreRix Source only"
                    Case 23
                        sErrorMsg = "This Name of Group/Entity doesn’t exist on the system. Please verify before continue."
                    Case 24
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected XBRL Set and XBRL Section only"
                    Case 25
                        ' The same pass-in is inserted three times. For example, "Region" produces
                        ' "This Region code or description doesn't exist in system, or Region code
                        ' doesn't match with the Region description".
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in system, or " & sErrorMsgPassIn & " code doesn't match with the " & sErrorMsgPassIn & " description"
                    Case 26
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system or you didn't define this " & sErrorMsgPassIn & " on selected NTFS Template." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected NTFS Template only"
                    Case 27
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system or you didn't define this " & sErrorMsgPassIn & " on selected NTFS Template." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected NTFS Template and NTFS Main Category only"
                    Case 28
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected XBRL Set and XBRL Worksheet only"
                    Case 29
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system or you didn't define this " & sErrorMsgPassIn & " on selected NTFS Template." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected NTFS Template and NTFS Main Transaction only"
                    Case 30
                        sErrorMsg = "You are just allowed to leave blank in this field"
                    Case 31
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected SOCIE Main Category only"
                    Case 32
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected SOCIE Main Transaction only"
                    Case 33
                        ' The text is identical to case 50, so either code gives the same stored
                        ' message.
                        sErrorMsg = "You are only allowed to define ""Y"" for 'Yes' or leave blank for 'No')"
                    Case 34
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select " & sErrorMsgPassIn & " record under selected OCI Main Transaction only"
                    Case 35
                        ' The code ranges named in this and later messages are wording only. This
                        ' method checks no ranges; the decision comes entirely from the code the
                        ' caller passes.
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system." & vbNewLine & "You are just allowed to select the code begin with 60 to 91 only"
                    Case 36
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select assets & liabilities account code only"
                    Case 37
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select tax expenses account code only"
                    Case 38
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select Non-controlling interest (SOFP) account code only"
                    Case 39
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select Non-controlling interest (SOIS) account code only"
                    Case 40
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select the code begin with 10 to 20 only"
                    Case 41
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select the code begin with 93 and 95 only"
                    Case 42
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are just allowed to select the code begin with 93 only"

                    Case 43
                        sErrorMsg = sErrorMsgPassIn & " contains ""space"" at the end of the code/description. Please remove the space at the end of the code/description before import"
                    Case 44
                        ' Takes no pass-in; the whole condition is fixed in the text. Many other
                        ' codes, such as 3, 4, 9, 30 and 46 to 50, also ignore sErrorMsgPassIn.
                        sErrorMsg = "You are just allowed to define cash flow sub category under cash flow main category for Assets, Liabilities and also Other Income Statement Items but it level four account code not in taxation accounts for discontinued operations and it level one account code not under Share of profits and losses from associated companies/Joint Ventures"
                    Case 45
                        sErrorMsg = "This new " & sErrorMsgPassIn & " has duplicated records."

                    Case 46
                        ' Codes 46 to 49 report only the rule that was broken. The offending cell
                        ' is identified by the ColumnIndex, RowCode and OriWorksheet values
                        ' already written to the row.
                        sErrorMsg = "This field must be numeric"
                    Case 47
                        sErrorMsg = "You are just allowed to define positive amount on this field"

                    Case 48
                        sErrorMsg = "You are not allowed to define 0 on this field"

                    Case 49
                        sErrorMsg = "No decimal is allowed for this field"
                    Case 50
                        sErrorMsg = "You are only allowed to define ""Y"" for 'Yes' or leave blank for 'No')"
                    Case 51
                        sErrorMsg = "This " & sErrorMsgPassIn & " description doesn’t exists in the system." & vbNewLine & "Please verify before continue"
                    Case 52
                        ' The text is identical to case 25.
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in system, or " & sErrorMsgPassIn & " code doesn't match with the " & sErrorMsgPassIn & " description"
                    Case 53
                        sErrorMsg = "Duplicate DEnE Template Code and NTFS Template Code detected. Please remove this row of record"
                    Case 54
                        ' Cases 54 and 55 name another worksheet through the pass-in. This points
                        ' the user to a record that must be added there or removed from there.
                        sErrorMsg = "Kindly create a record based on this DEnE Template Code on """ & sErrorMsgPassIn & """ worksheets"
                    Case 55
                        sErrorMsg = "Kindly remove this DEnE Template Code record on """ & sErrorMsgPassIn & """ worksheets"
                    Case 56
                        ' The lettered alternatives are separated by vbNewLine, so they appear on
                        ' separate lines. No pass-in is used.
                        sErrorMsg = "Either: " & vbNewLine & "a) The selected account code or description doesn’t exist in the system; or" & vbNewLine & "b) The selected account code begins with 53, 55, 56 and 98"

                    Case 57
                        sErrorMsg = "Duplicate account codes detected in same RJE Setup"
                    Case 58
                        sErrorMsg = "No Level 4 code was selected for this RJE setup in """ & sErrorMsgPassIn & """ worksheets"
                    Case 59
                        ' Same resource-key lookup as case 6, so the result depends on the key the
                        ' caller passes.
                        sErrorMsg = resourcesError.GetString(sErrorMsgPassIn)
                    Case 60
                        sErrorMsg = "You must assign either a Debit Contra Code or Credit Contra Code for this RJE Setup in """ & sErrorMsgPassIn & """ worksheets"
                    Case 61
                        sErrorMsg = "Mixing SOPL/SOFP codes are not allowed on this RJE Setup on """ & sErrorMsgPassIn & """ worksheets unless define Y on this field"
                    Case 62
                        sErrorMsg = "At least two Level 4 code must be selected for this RJE setup in """ & sErrorMsgPassIn & """ worksheets"
                    Case 63
                        sErrorMsg = "Duplicate RJE Setup codes detected in same RJE Setup Grouping"
                    Case 64
                        sErrorMsg = "Kindly create a record based on this RJE Setup Grouping Code on """ & sErrorMsgPassIn & """ worksheets"
                    Case 65
                        ' Two sentences on separate lines. Only the second sentence uses the
                        ' pass-in, as the worksheet name.
                        sErrorMsg = "Duplicate COA Level 4 code is not allowed in RJE Setup Grouping" & vbNewLine & "Kindly verify RJE Setup based on this RJE Setup Grouping on """ & sErrorMsgPassIn & """ worksheets"
                    Case 66
                        sErrorMsg = "Either: " & vbNewLine & "a) The selected account code or description doesn’t exist in the system; or" & vbNewLine & "b) Selected L4 code which is Equity Item, NCI (SOFP), Cash & Cah Equivalent or Realised on Disposal"
                    Case 67
                        sErrorMsg = "Duplicate account codes detected in same Small Balance Elimination Exclusion List"
                    Case 68
                        ' Three lettered alternatives, each on its own line. This message, like
                        ' case 66, takes no pass-in.
                        sErrorMsg = "Either: " & vbNewLine & "a) The selected account code or description doesn’t exist in the system;" & vbNewLine & "b) The selected account code begins with 56; or" & vbNewLine & "c) Selected L4 code which is not Equity Item, NCI (SOFP) or Cash & Cah Equivalent"
                    Case 69
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in the system." & vbNewLine & "You are only allowed to select code that begin with 60 to 91"
                End Select

                ' ErrorMsg is written last and is the only column that depends on the Select. It
                ' is reached only when every earlier step succeeded.
                .Rows(iCount).Item("ErrorMsg") = sErrorMsg
            End With
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
