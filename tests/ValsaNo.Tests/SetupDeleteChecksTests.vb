''' <summary>
''' Setup screens (SOPL inventory adjustment, small balance exclusion list, XBRL main category,
''' section and set): a delete whose in-use check cannot run (here: no database) is refused
''' instead of going ahead unchecked.
''' </summary>
Public Class SetupDeleteChecksTests

    <Fact>
    Public Sub DeleteIsRefusedWhenTheInUseCheckCannotRun()
        Dim sFinCode As String = "5"

        Using New MessageBoxCloser
            Assert.False(New ValsaNo.clsMSOPLInvtAdj().gf_Validate(sFinCode))
            Assert.False(New ValsaNo.clsMSmallBalExclList().gf_Validate(sFinCode))
            Assert.False(New ValsaNo.clsMXBRLMainCategory().gf_Validate(sFinCode))
            Assert.False(New ValsaNo.clsMXBRLSection().gf_Validate(sFinCode))
            Assert.False(New ValsaNo.clsMXBRLSet().gf_Validate(sFinCode))
        End Using
    End Sub

End Class
