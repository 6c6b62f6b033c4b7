''' <summary>
''' All behaviour is inherited from M_InvTELNODORSetup_Main; the designer part sets only captions and
''' sizes.
''' </summary>
Public Class M_InvTELNODORSetup_Asso

End Class
