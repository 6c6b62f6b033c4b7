Imports System.Reflection

Public Class ReportingGroupTests

    ''' <summary>
    ''' An edit of the short name alone marks the reporting group modified, as the code and
    ''' description do, so closing or moving on asks to save it.
    ''' </summary>
    <Fact>
    Public Sub EditingTheShortNameMarksTheGroupModified()
        Using New MessageBoxCloser
            Using frm As New CyneZo.M_BI_ReportingGroup
                Dim fld As FieldInfo = GetType(CyneZo.M_BI_ReportingGroup).GetField("mblnDirty", BindingFlags.Instance Or BindingFlags.NonPublic)
                Assert.Equal(FMergeBusiness.clsData.Modified.Clean, CType(fld.GetValue(frm), FMergeBusiness.clsData.Modified))
                frm.Controls.Find("txtShortName", True)(0).Text = "RG1"
                Assert.Equal(FMergeBusiness.clsData.Modified.Dirty, CType(fld.GetValue(frm), FMergeBusiness.clsData.Modified))
            End Using
        End Using
    End Sub

End Class
