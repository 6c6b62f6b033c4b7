' Reuses everything from FMergeBusiness.clsWProcessAssociate under a new class name, adding no
' members or overrides.
Imports FMergeCtrl.oraDBAccess
Imports System.Data.OleDb

Public Class clsW_BatchProcessAssociate
    Inherits FMergeBusiness.clsWProcessAssociate

End Class
