' Declares no members of its own; all behaviour comes from clsTransactionHeader.
Imports System.Resources
Imports DrateTix
Imports FMergeBusiness

Public Class clsTrx_BatchDeleteTransactionHeader
    Inherits clsTransactionHeader

End Class
