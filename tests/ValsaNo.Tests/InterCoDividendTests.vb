Imports System.Reflection

''' <summary>
''' The intercompany dividend screen opens from ValsaNo.dll by its type name, as clsMain.ShowForm
''' does, and splits a proposed dividend by the shareholding as the user types.
''' </summary>
Public Class InterCoDividendTests

    Private Shared Function Field(ByVal frm As Form, ByVal sName As String) As Control
        Return frm.Controls.Find(sName, True)(0)
    End Function

    ' The screen as its Load leaves it once the lookups are filled from the database: Load ends
    ' by setting blnLoadForm to False, which lets the text handlers recompute.
    Private Shared Function OpenLoaded() As Form
        Dim asm As Assembly = Assembly.LoadFrom(GetType(ValsaNo.M_InterCoDiv_Main).Assembly.Location)
        Dim frm As Form = CType(asm.CreateInstance("ValsaNo.M_InterCoDiv_Main"), Form)
        frm.GetType().GetField("blnLoadForm", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, False)
        Return frm
    End Function

    <Fact>
    Public Sub ProposedDividendSplitsIntoAmountOwingAndOtherPayableByShareholding()
        Using frm As Form = OpenLoaded()
            CType(Field(frm, "chkDivPayment"), CheckBox).Checked = True
            Field(frm, "cboPercentageOfShareholding").Text = "80"
            Field(frm, "txtTotalPropDiv").Text = "1000"

            Assert.Equal(200.0, CDbl(Field(frm, "txtAmtOwing").Text))
            Assert.Equal(800.0, CDbl(Field(frm, "txtOtherPayable").Text))
            ' Dividend payment goes into the cash flow as an outflow.
            Assert.Equal(-200.0, CDbl(Field(frm, "txtCFExtraDivPayInvEntAmt").Text))
            Assert.Equal(-800.0, CDbl(Field(frm, "txtCFExtraDivPayNCIAmt").Text))
        End Using
    End Sub

    <Fact>
    Public Sub TypedAmountOwingIsKeptWhenItsBoxIsTicked()
        Using frm As Form = OpenLoaded()
            CType(Field(frm, "chkAmtOwing"), CheckBox).Checked = True
            Field(frm, "cboPercentageOfShareholding").Text = "80"
            Field(frm, "txtAmtOwing").Text = "50"
            Field(frm, "txtTotalPropDiv").Text = "1000"

            Assert.Equal(50.0, CDbl(Field(frm, "txtAmtOwing").Text))
            Assert.Equal(800.0, CDbl(Field(frm, "txtOtherPayable").Text))
        End Using
    End Sub

End Class
