' Edits a flags enum value as a DevExpress checked list, one row per enum member. BindData builds
' a DataTable from the enum type and binds it, ticking the members whose bits are set in the
' stored value. The Value setter and the Load handler both call BindData, which does nothing until
' FlagsEnum is set, so FlagsEnum must come first. Reading Value rebuilds the integer from whatever
' items are checked at that moment.
Imports System.Data
Imports DevExpress.XtraEditors

Public Class ucFlagsDx

    Private m_typeEnum As Type
    Private m_Value As Integer
    Private m_Localize As Boolean = False
    Public Property OnlyTheseFlags As Integer = 0

    Public Property Value() As Integer
        Get
            ' The result is ORed from the checked rows' Value column, so the stored value is
            ' overwritten each time it is read.
            m_Value = 0
            For Each drv As DataRowView In CheckedListBoxControl1.CheckedItems
                Dim val As Integer = CType(drv("Value"), Integer)
                m_Value = m_Value Or val
            Next
            Return m_Value
        End Get
        Set(ByVal value As Integer)
            m_Value = value
            BindData()
        End Set
    End Property
    Public WriteOnly Property FlagsEnum() As Type
        Set(ByVal value As Type)
            m_typeEnum = value

        End Set
    End Property
    Public Property Localize() As Boolean
        Get
            Return m_Localize
        End Get
        Set(ByVal value As Boolean)
            m_Localize = value
        End Set
    End Property


    Private Sub BindData()
        If Me.m_typeEnum Is Nothing Then Exit Sub
        Dim dt As New DataTable
        dt.Columns.Add("Check", GetType(Boolean))
        dt.Columns.Add("Description", GetType(String))
        dt.Columns.Add("Value", GetType(Integer))

        Dim description As String
        Dim checkedIndex As New ArrayList
        Dim Val As Integer
        Dim index As Integer = 0
        For Each val In System.Enum.GetValues(m_typeEnum)
            ' Zero shows every member; with 6, a member worth 1 is skipped (1 And 6 = 0) and one
            ' worth 4 is kept.
            If (OnlyTheseFlags <> 0) AndAlso ((val And OnlyTheseFlags) = 0) Then Continue For
            ' When Localize is True the raw member name is shown; otherwise the text from
            ' EnumDescriptionAttribute is used.
            If Me.m_Localize Then
                description = System.Enum.GetName(Me.m_typeEnum, val)
            Else
                description = EnumDescriptionAttribute.GetEnumDescription(Me.m_typeEnum, val)
            End If


            Dim dtr As DataRow = dt.NewRow()
            With dtr
                ' A member whose value is 0 is never checked, since 0 And anything is 0.
                .Item("Check") = Not (Val And Me.m_Value) = 0

                .Item("Description") = description
                .Item("Value") = val
                dt.Rows.Add(dtr)
            End With

            If ((val And Me.m_Value) <> 0) Then checkedIndex.Add(index)
            ' The index counts only the rows actually added, so it matches the item positions
            ' after filtering.
            index += 1
        Next
        Me.CheckedListBoxControl1.DataSource = dt
        Me.CheckedListBoxControl1.DisplayMember = "Description"
        Me.CheckedListBoxControl1.ValueMember = "Value"

        ' The recorded items are also checked directly after binding.
        For Each i As Integer In checkedIndex
            Me.CheckedListBoxControl1.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub ucFlags_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not (Me.DesignMode) Then
            Me.BindData()
        End If
    End Sub
End Class
