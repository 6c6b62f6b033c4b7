Imports ObreRix

Public Class GroupProfileTests

    ''' <summary>
    ''' An account code the user clears is left empty (DBNull) in the grid; the screen takes it as a
    ''' changed code, as it does any other edit of the two account columns.
    ''' </summary>
    <Fact>
    Public Sub CFProfDiscOps_ClearedAccountCode_CountsAsChange()
        Dim frm As New M_GroupProfile_CFProfDiscOps
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

        With frm.dgvDetails
            .Columns.Add("COA_Code", "Accounts Code")
            .Rows.Add("1000")
            GetType(M_GroupProfile_CFProfDiscOps).GetField("bIsLoadForm", flags).SetValue(frm, False)
            .Rows(0).Cells(0).Selected = True
            .Rows(0).Cells(0).Value = DBNull.Value
        End With

        Assert.True(CBool(GetType(M_GroupProfile_CFProfDiscOps).GetField("bCellIsChange", flags).GetValue(frm)))
        frm.Dispose()
    End Sub

End Class
