Imports System.Reflection

''' <summary>
''' The JV equity share-of-result wizard is the associates wizard under its own name and captions;
''' its selection page holds the user back until an entity is chosen.
''' </summary>
Public Class ProcessJVEquityWizardTests

    <Fact>
    Public Sub JVEquitySelectionPageNeedsAnEntity()
        Using frm As New FmergeWizard.W_ProcessJVEquity
            Dim tp As Type = GetType(FmergeWizard.W_ProcessAssociate)
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            Dim member As Func(Of String, Object) = Function(n) tp.GetProperty(n, flags).GetValue(frm)
            Assert.Equal("W_ProcessJVEquity", frm.Name)
            Assert.Equal("Process JV - Equity Journal", CType(member("Label1"), Label).Text)

            tp.GetMethod("WizardStep2_CloseFromNext", flags).Invoke(frm, New Object() {Nothing, Nothing})
            Assert.False(member("WizardStep2").IsValidating)
            Assert.NotEqual("", CType(member("ErrorProvider"), ErrorProvider).GetError(CType(member("cboEntity"), Control)))
        End Using
    End Sub

End Class
