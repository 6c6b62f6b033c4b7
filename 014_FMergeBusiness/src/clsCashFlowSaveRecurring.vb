' Overrides the clsData functions for initialising, retrieving, saving, validating and deleting
' with empty bodies, so under Visual Basic defaults the Boolean functions return False and
' gf_RetrieveRecord returns Nothing.
#Region " Imports "

Imports System.Data.Sqlclient

#End Region 'Imports

Public Class clsCashFlowSaveRecurring
    Inherits clsData


#Region " Public Function "
#End Region


#Region " Database Access Function "
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function


    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean
    End Function
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
#End Region 'Database Access Function 
End Class
