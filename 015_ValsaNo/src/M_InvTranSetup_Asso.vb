''' <summary>
''' Adds no members, so all its behavior comes from M_InterCoDiv_Main.
''' </summary>
Public Class M_InvTranSetup_Asso
    Inherits M_InterCoDiv_Main

End Class
