' Subclasses clsData with overrides whose empty bodies leave each Boolean function returning
' False.
Option Explicit On
Imports FMergeControl
Imports System.Data
Imports System.Data.SqlClient


Public Class clsJournalEntrySaveRecurring : Inherits clsData

#Region " Global varaibles"
#End Region
	Public Overrides Function gf_IntializeForm() As Boolean

	End Function
	Public Overrides Function gf_Validate() As Boolean

	End Function
	Public Overrides Function gf_SaveRecord() As Boolean

	End Function
	''' <summary>
	''' With no value assigned, this function returns Nothing rather than an empty DataSet.
	''' </summary>
	Public Overrides Function gf_RetrieveRecord() As DataSet

	End Function
	Public Overrides Function gf_DeleteRecord() As Boolean

	End Function
End Class
