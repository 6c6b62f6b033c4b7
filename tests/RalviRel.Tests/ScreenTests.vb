''' <summary>
''' Three tests open RalviRel screens directly, change controls or private members, and assert on
''' what the screen then shows. The first finds the form type by name, ignoring case, in the
''' assembly that holds clsYTDConSumFixBatch. The second switches the radio buttons from Export to
''' Import. The third runs a private click handler through reflection on two schedule screens.
''' </summary>
Public Class ScreenTests

    <Fact>
    Public Sub YtdFixBatchScreenOpensFromThePartAssemblyByName()
        Dim Assemb As Reflection.Assembly = GetType(clsYTDConSumFixBatch).Assembly
        ' The True, True arguments make GetType throw if no type matches and ignore case, so a
        ' renamed form fails here with an exception rather than giving Nothing.
        Dim boxType As Type = Assemb.GetType("RalviRel.Trx_YTDConSumFix_Batch", True, True)

        Using box As Form = CType(Activator.CreateInstance(boxType), Form)
            Assert.Equal("Fix All", box.Controls.Find("btnFixAll", True)(0).Text)
            Assert.Equal("", box.Controls.Find("lblNote", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertingRuleImportModeShowsSaveAndNewAgainAfterExport()
        Using frm As New Trx_ConvertingRule_Batch
            Dim tlb As DrateTix.FMerge_Toolbar = CType(frm.Controls.Find("tlbBsForm", True)(0), DrateTix.FMerge_Toolbar)

            ' Export is chosen first and checked to hide Save and New, so the asserts after Import
            ' show that Import brings the buttons back, not that they were never hidden.
            CType(frm.Controls.Find("rbtnExport", True)(0), RadioButton).Checked = True
            Assert.False(tlb.ShowSaveNNewButton)
            CType(frm.Controls.Find("rbtnImport", True)(0), RadioButton).Checked = True

            Assert.True(tlb.ShowSaveNCloseButton)
            Assert.True(tlb.ShowSaveNNewButton)
            Assert.True(tlb.ShowDeleteButton)
        End Using
    End Sub

    <Fact>
    Public Sub CurrencyScheduleSetDefaultInImportModeKeepsAFolderAsItIs()
        ' The trailing separator is trimmed, so a temp path such as "C:\Temp\" is given as
        ' "C:\Temp", and the assert at the end checks that the handler stores this text unchanged.
        Dim sFolder As String = IO.Path.GetTempPath().TrimEnd(IO.Path.DirectorySeparatorChar)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic

        For Each screenType As Type In {GetType(Trx_Automation_CurrencySchedule), GetType(Trx_Automation_BudgetCurrencySchedule)}
            Using box As Form = CType(Activator.CreateInstance(screenType), Form)
                ' Import mode, with the location box holding the default folder as Load fills it.
                screenType.GetField("blnImport", flags).SetValue(box, True)
                box.Controls.Find("txtDefaultLoc", True)(0).Text = sFolder

                screenType.GetMethod("btnSetDefaultDir_Click", flags).Invoke(box, New Object() {box, EventArgs.Empty})

                Assert.Equal(sFolder, CStr(screenType.GetField("sConsoleDefaultDir", flags).GetValue(box)))
            End Using
        Next
    End Sub

End Class
