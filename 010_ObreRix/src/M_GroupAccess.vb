' Partial form that holds fields for a group ID, dirty tracking and a tree view, and disposes its
' own mdiMain when the form is disposed.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Partial Public Class M_GroupAccess
    Inherits bsForm

    Private pclsGroupAccess As New clsGroupAccess
    Private sGroupID As String
    Private mblnDirty As Modified
    Private iDeleteDirty As Integer
    Private mblnInitialize As FormInitialize
    Private iClickTime As Integer
    ''' <summary>
    ''' Each form instance gets a new mdiMain, created before InitializeComponent runs in the
    ''' constructor.
    ''' </summary>
    Private fMdiForm As New mdiMain
    Private blnIsFormLoad As Boolean = False
    Private blnNoCheck As Boolean = False
    Private TV As New TreeView
    Private SecGroup As TreeNode

    Private Sub M_GroupAccess_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
