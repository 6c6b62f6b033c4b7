''' <summary>
''' Opened from the about box's "Activate product" link of an evaluation copy: shows the product ID
''' and the registration unique key of this copy, which the activation of the product is issued for.
''' It activates nothing itself.
''' </summary>
Public Class m_RegisterApplication

    Private Sub m_RegisterApplication_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myLicense As LicenseStructure = myLicenseStructure
        lblProductIDText.Text = myLicense.ProductID
        lblRegisterUniqueText.Text = myLicense.RegisterUnique
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
