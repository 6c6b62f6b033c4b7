Public Class ScreenTests

    <Fact>
    Public Sub YtdFixBatchScreenOpensFromThePartAssemblyByName()
        Dim Assemb As Reflection.Assembly = GetType(clsYTDConSumFixBatch).Assembly
        Dim boxType As Type = Assemb.GetType("RalviRel.Trx_YTDConSumFix_Batch", True, True)

        Using box As Form = CType(Activator.CreateInstance(boxType), Form)
            Assert.Equal("Fix All", box.Controls.Find("btnFixAll", True)(0).Text)
            Assert.Equal("", box.Controls.Find("lblNote", True)(0).Text)
        End Using
    End Sub

End Class
