''' <summary>
''' Grid helpers shared by the setup screens.
''' </summary>
Public NotInheritable Class clsComFuc

    ''' <summary>
    ''' Unbinds the grid and drops its columns, so it can be bound to new data.
    ''' </summary>
    Public Shared Sub ClearDgvBinding(ByVal dgv As DataGridView)
        dgv.DataSource = Nothing
        dgv.Columns.Clear()
    End Sub

End Class
