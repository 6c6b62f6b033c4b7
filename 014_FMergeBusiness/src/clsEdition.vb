''' <summary>
''' Decides the product edition from the loaded licence, copies it and related licence values to
''' globals, and can then make M_SystemSetting agree with it. A trial licence, or a key outside the
''' string range checked below, yields "2000"; the database step reads ProdEdition and rewrites it
''' when it differs.
''' </summary>
Public Class clsEdition
    Inherits clsData
    ''' <summary>
    ''' gf_LoadSecurity on this instance fills myLicenseStructure, which is read right after.
    ''' </summary>
    Public pclsLogin As New clsLogin

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Loads the licence and sets the product edition
    ''' </summary>
    ''' <param name="blnNeedConnDB">True = Need Connect Database </param>
    Public Overloads Function gf_IntializeForm(ByRef blnNeedConnDB As Boolean) As Boolean
        Try
            Dim sSQLstring As String
            Dim sProdEdition As String = ""
            Dim dsEdition As New DataSet
            Dim sEditionCode As String

            With pclsLogin
                .gf_LoadSecurity("")
                gActivationKey = .myLicenseStructure.ProductID
                gActivationKey13Digit = .myLicenseStructure.ActivationKey
                ActivationKey13Digit = .myLicenseStructure.ActivationKey
                gActivationTrial = .myLicenseStructure.TrialVersion
                ActivationTrial = .myLicenseStructure.TrialVersion
            End With

            If ActivationTrial = True Then
                gActivationProdEdition = "2000"
                ActivationProdEdition = "2000"
            Else
                With ActivationKey13Digit
                    ' The comparison is between strings, not numbers, so "75" selects "1000" while
                    ' "69" or "80" selects "2000". A key shorter than two characters throws,
                    ' leaving the edition globals unset.
                    sEditionCode = .Substring(0, 2)

                    If sEditionCode >= "70" And sEditionCode < "80" Then
                        gActivationProdEdition = "1000"
                        ActivationProdEdition = "1000"
                    Else
                        gActivationProdEdition = "2000"
                        ActivationProdEdition = "2000"
                    End If
                End With
            End If

            ' Without a database connection, only the globals are set.
            If blnNeedConnDB = False Then Exit Function

            sSQLstring = "SELECT ProdEdition FROM M_SystemSetting WITH (NOLOCK)"
            dsEdition = clsConnection.gf_ExecuteDataset(sSQLstring)
            With dsEdition
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sProdEdition = .Rows(0).Item("ProdEdition")
                        End If
                    End With
                End If
            End With

            ' The UPDATE has no WHERE clause, so it rewrites every M_SystemSetting row. It also
            ' runs when no row was read, because sProdEdition then stays empty.
            If sProdEdition <> ActivationProdEdition Then
                sSQLstring = "UPDATE M_SystemSetting SET     " & _
                             "ProdEdition = '" & ActivationProdEdition & "'"
                clsConnection.gf_ExecuteDataset(sSQLstring)

                sProdEdition = ActivationProdEdition
            End If
        Catch ex As Exception
        End Try
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
End Class
