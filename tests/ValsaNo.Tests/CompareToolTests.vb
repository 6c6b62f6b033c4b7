Imports DrateTix

''' <summary>
''' The comparing tool checks a comparison before every save; a code with a space is refused on the
''' code box before anything is looked up.
''' </summary>
Public Class CompareToolTests

    <Fact>
    Public Sub CodeWithSpaceIsRefusedBeforeSaving()
        Dim objError As New ErrorProvider
        Dim txtCode As New FMerge_TextBox
        Dim txtDescription As New FMerge_TextBox
        txtCode.Text = "CMP 01"
        txtDescription.Text = "Year end comparison"

        Dim blnValid As Boolean = New ValsaNo.clsTrxCompareTool().gf_Validate(objError, "", txtCode, txtDescription, _
                                    New FMerge_LookUp, New FMerge_LookUp, New FMerge_LookUp, New FMerge_DataGridViewEntry)

        Assert.False(blnValid)
        Assert.Equal("Code cannot contain space.", objError.GetError(txtCode))
    End Sub

End Class
