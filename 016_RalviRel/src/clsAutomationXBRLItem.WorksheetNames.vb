' Opens an exported .xls workbook through Excel interop and turns its default sheets Sheet1 to
' Sheet11 into named, tab-coloured sheets. Each sheet is then saved in place. The strAdd...Name
' fields supply eight of the names, and the last three sheets get literal names plus a bold title
' row. Every sheet is looked up by its default name, so a workbook missing any of them throws
' inside the Try. Both the success path and the Catch hand the Excel instance and workbook to
' gf_KillExcelProcess.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConstant
Imports Microsoft.Office.Interop.Excel
Imports RalviRel.Common
Imports RalviRel.clsGenFunc

Partial Public Class clsAutomationXBRLItem
    Inherits FMergeBusiness.clsData

#Region "Property"

#End Region

#Region "Function"
    ''' <summary>
    ''' Renames and formats the eleven sheets of strExportPath\strFileName.xls. It returns True
    ''' after saving; an error closes Excel and is passed on to the caller.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        ' The Excel instance is created before the Try so the Catch can always pass it on for
        ' cleanup; xlw stays Nothing if Open fails.
        Dim xls As New Microsoft.Office.Interop.Excel.Application
        Dim xlw As Workbook = Nothing

        Dim xlst_Disclosure As Worksheet = Nothing
        Dim xlst_IS As Worksheet = Nothing
        Dim xlst_NatureExpense As Worksheet = Nothing
        Dim xlst_Notes As Worksheet = Nothing
        Dim xlst_Function As Worksheet = Nothing
        Dim xlst_CashFlow As Worksheet = Nothing
        Dim xlst_Source As Worksheet = Nothing

        Dim xlst_SOCI As Worksheet = Nothing
        Dim xlst_SOCF As Worksheet = Nothing
        Dim xlst_SOCIE As Worksheet = Nothing

        Dim xlst_XBRLAmounType As Worksheet = Nothing
        Dim xlst_XBRLValueType As Worksheet = Nothing
        Dim temp As Worksheet



        Try


            ' The path is built by joining with a backslash and appending the extension, e.g.
            ' "Exp" and "Rpt" give "Exp\Rpt.xls".
            xlw = xls.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            '----------------------
            'insert Auto XBRL Cu Non Cu item type
            xlst_Disclosure = xlw.Sheets("Sheet1")
            ' Sheet1 keeps its first row, unlike Sheet2 to Sheet11. ColorIndex 6 is yellow in
            ' Excel's default palette.
            xlst_Disclosure.Name = strAddXBRLCuNonCuName
            xlst_Disclosure.Tab.ColorIndex = 6

        

            '----------------------
            'insert Auto XBRL other liquity detail type
            xlst_Function = xlw.Sheets("Sheet2")

            ' xlst_Function is reassigned to Sheet3 below, so this Sheet2 reference is only used
            ' inside this block.
            With xlst_Function
                ' Deleting row 1 shifts every remaining row up by one before the sheet is renamed.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLOLName
                .Tab.ColorIndex = 6
            End With
            '----------------------
            'insert Auto XBRL function item type
            xlst_Function = xlw.Sheets("Sheet3")

            With xlst_Function
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLFunctionName
                .Tab.ColorIndex = 6
            End With

            '----------------------
            'insert Auto XBRL nature item type
            xlst_NatureExpense = xlw.Sheets("Sheet4")

            With xlst_NatureExpense
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLNatureName
                .Tab.ColorIndex = 6
            End With

            '----------------------
            'insert Auto XBRL item type
            xlst_SOCI = xlw.Sheets("Sheet5")

            With xlst_SOCI
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLSOCIName
                .Tab.ColorIndex = 6
            End With

            '----------------------
            'insert Auto XBRL item type
            xlst_SOCF = xlw.Sheets("Sheet6")

            With xlst_SOCF
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLSOCFName
                .Tab.ColorIndex = 6
            End With

            '----------------------
            'insert Auto XBRL item type
            xlst_SOCIE = xlw.Sheets("Sheet7")

            With xlst_SOCIE
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLSOCIEName
                .Tab.ColorIndex = 6
            End With

            '----------------------
            'insert Auto XBRL item type
            xlst_Notes = xlw.Sheets("Sheet8")

            With xlst_Notes
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLNotesName
                .Tab.ColorIndex = 6
            End With

            '----------------------
            ' Source
            xlst_Source = xlw.Sheets("Sheet9")

            With xlst_Source
                ' The next steps are delete row 1, rename, insert a title row, then insert a blank
                ' row 2. Traced through, data that was in row 2 moves to row 1, then to row 2,
                ' then to row 3, leaving the title above a blank line.
                .Range("A1", "A1").EntireRow.Delete()

                .Name = "ObreRixSource"
                .Range("A1").EntireRow.Insert()
                ' With wrapping off, the title stays on one line and spills across the empty cells
                ' to its right.
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "XBRL ObreRix Source Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With
            '----------------------
            ' Amount type 
            xlst_XBRLAmounType = xlw.Sheets("Sheet10")

            With xlst_XBRLAmounType
                .Range("A1", "A1").EntireRow.Delete()

                .Name = "AmountType"
                .Range("A1").EntireRow.Insert()

                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "XBRL Amount Type Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With
            '----------------------
            ' Value type 
            xlst_XBRLValueType = xlw.Sheets("Sheet11")

            With xlst_XBRLValueType
                .Range("A1", "A1").EntireRow.Delete()

                .Name = "ValueType"
                .Range("A1").EntireRow.Insert()

                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Value Type Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With

            ' DisplayGridlines belongs to the window and applies to whichever sheet is active, so
            ' each sheet has to be activated in turn.
            For Each temp In xlw.Worksheets
                temp.Activate()
                xls.ActiveWindow.DisplayGridlines = True
            Next
            ' Selecting the first sheet before saving makes it the active sheet in the saved
            ' workbook.
            xlst_Disclosure.Select()

            ' Alerts are turned off so that no dialog can stop the unattended instance during
            ' Save.
            xls.DisplayAlerts = False
            xlw.Save()
            gf_KillExcelProcess(xls, xlw)
            Return True

        Catch ex As Exception
            ' Alerts are switched off here too, before the same cleanup as the success path. The
            ' bare Throw rethrows the original exception with its stack trace.
            xls.DisplayAlerts = False
            gf_KillExcelProcess(xls, xlw)
            Throw
        End Try
    End Function

#End Region

#Region "Subfunction"

#End Region
End Class
