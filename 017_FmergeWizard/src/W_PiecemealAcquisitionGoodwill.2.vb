Imports DrateTix
Imports DrateTix.UI.Wizard
Imports FMergeControl
Imports FMergeBusiness

''' <summary>
'''  Form thâu tóm từng phần làm phát sinh lợi thế thương mại khi mua bán 
''' </summary>
Partial Public Class W_PiecemealAcquisitionGoodwill
    Inherits System.Windows.Forms.Form

#Region "Property"
#End Region

End Class
