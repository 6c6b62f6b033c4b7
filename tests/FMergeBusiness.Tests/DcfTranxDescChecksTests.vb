Imports DrateTix

''' <summary>
''' Cash flow transaction descriptions: a duplicate or in-use check that cannot run (here: no
''' database) refuses the save or the delete instead of letting it through unchecked.
''' </summary>
Public Class DcfTranxDescChecksTests

    <Fact>
    Public Sub SaveAndDeleteAreRefusedWhenTheirCheckCannotRun()
        Dim pclsTranxDesc As New clsMDCFTranxDesc
        Dim txtCode As New FMerge_TextBox With {.Text = "DIV"}
        Dim txtDescription As New FMerge_TextBox With {.Text = "Dividend received"}
        Dim sNewCode As String = ""
        Dim sFinCode As String = "5"

        Using New MessageBoxCloser
            Assert.False(pclsTranxDesc.gf_Validate(New ErrorProvider, txtCode, txtDescription, sNewCode))
            Assert.False(pclsTranxDesc.gf_Validate(sFinCode))
        End Using
    End Sub

End Class
