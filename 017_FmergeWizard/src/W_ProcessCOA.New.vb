Imports FMergeBusiness

Partial Public Class W_ProcessCOA

    Dim pclsWProcessCOA As New clsWProcessCOA
    Dim pclsWProcessOBTB As New clsWProcessOBTB
    Dim pclsError As New clsError
    Dim pclsMappingFormula As New RalviRel.clsMappingFormula

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The COA map detail screens live in ObreRix, which references this part, so they are made
    ''' late-bound from the startup folder with the arguments their constructors take, as the
    ''' mapping screen there passes them (map code, entity, level-four code, entity name, source).
    ''' </summary>
    Private Sub ShowCOAMapDetails(ByVal strClass As String, ByVal ParamArray objArgs() As Object)
        Dim c As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\ObreRix.exe")
        Dim frm As Form = CType(Activator.CreateInstance(c.GetType("ObreRix." & strClass, True, True), objArgs), Form)
        frm.ShowDialog()
    End Sub

End Class
