''' <summary>
''' Lazily creates the single main window and looks up its MDI children by exact runtime type,
''' returning the first match. When none exists and createIfNull is set, it builds one through
''' Activator, allowing a non-public constructor, and parents it to the main form without showing
''' it. The frmMap property uses this to get or create the map window.
''' </summary>
Public Class MyAppForms
    Private Shared m_MainForm As frmMain = Nothing

    Public Shared Function GetMdiChild(ByVal formType As Type, ByVal createIfNull As Boolean) As Form
        Dim mdiChildren() As Form = MainForm.MdiChildren
        Dim i As Integer
        Dim Child As Form

        For i = 0 To mdiChildren.Length - 1
            Child = mdiChildren(i)
            If Child.GetType Is formType Then
                GetMdiChild = Child
                Exit Function
            End If
        Next

        If Not createIfNull Then
            Return Nothing
        End If

        Child = CType(Activator.CreateInstance(formType, True), Form)
        Child.MdiParent = MainForm
        Return Child
    End Function

    Public Shared ReadOnly Property MainForm() As frmMain
        Get
            If Not m_MainForm Is Nothing Then Return m_MainForm
            m_MainForm = New frmMain
            Return m_MainForm
        End Get
    End Property

    Public Shared ReadOnly Property frmMap As frmMap
        Get
            Return GetMdiChild(GetType(frmMap), True)
        End Get
    End Property

End Class
