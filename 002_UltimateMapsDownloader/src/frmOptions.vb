' Shows the application's settings in lookup and checkbox controls, writes them back to
' MyAppSettings on a confirmed OK, and pushes them into the map library's global state and the
' open map windows. LoadData fills the server, language and cache-mode lists before it selects the
' stored values, so a selection has rows to match. SaveData copies the controls into MyAppSettings
' and then calls SetGlobalApplicationOptions. That method is Shared, so it can run without an
' instance of this form. Picking map servers rebuilds the default-server list from the
' enabled-server bit flags.
Imports GMap
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.Internals
Imports GMap.NET.ObjectModel
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips

Public Class frmOptions

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Enter triggers OK and Escape triggers Cancel.
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel

        Me.LoadData()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' Validation runs before the confirmation prompt, so the user is asked only about data
            ' that passed.
            If Not Me.ValidateData Then
                Helpers.ShowWarning("Cant save invalid data. Please correct the data and try again.", "Warning - Ultimate Maps Downloader")
                Return
            End If

            ' Declining keeps the dialog open with the edits intact; only a confirmed save closes
            ' it with OK.
            Dim result As Boolean = Helpers.ShowConfirm("Are you really sure you want to save the changes?", "Confirm - Ultimate Maps Downloader")
            If result Then
                ' SaveData catches its own exceptions, so the Catch below covers only the prompts
                ' and the close.
                Me.SaveData()
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnClearCache_Click(sender As Object, e As EventArgs) Handles btnClearCache.Click
        Try
            Dim result As Boolean = Helpers.ShowConfirm("Are You sure?", "Clear cache?")
            If (result) Then

                MyAppContext.StatusBarText = "Clearing map cache"
                Try
                    MyAppForms.MainForm.ShowWaitForm("Clearing map cache", "Working...")
                    ' The cutoff in 2030 makes every tile stored before that date qualify for
                    ' deletion; OptimizeMapDb then compacts the cache database.
                    GMaps.Instance.PrimaryCache.DeleteOlderThan(New DateTime(2030, 1, 1), Nothing)
                    GMaps.Instance.OptimizeMapDb("")

                Finally
                    ' The wait form closes even if the deletion throws, and the information
                    ' message is skipped in that case.
                    MyAppForms.MainForm.CloseWaitForm()

                End Try

                Helpers.ShowInfo("All cached tiles are deleted from the cache file.", "Information - Ultimate Maps Downloader")

            End If

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Private Sub MapServers_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            Dim f As New frmChooseMapProviders
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The new flags are stored first because FillDropDownMapTypes reads
                ' MyAppSettings.EnabledMapServers; the refill resets the selection to the first
                ' enabled server.
                MyAppSettings.EnabledMapServers = f.EnabledServers
                Me.FillDropDownMapTypes(Me.ddlDefaultMapServer)
            End If

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Public Sub LoadData()
        Me.FillDropDownMapTypes(Me.ddlDefaultMapServer)
        Helpers.fillDropDownListWithEnums(Me.ddlMapLenguage, GetType(LanguageType), False)
        Helpers.fillDropDownListWithEnums(Me.ddlCacheMode, GetType(AccessMode), False)

        Me.ddlMapLenguage.EditValue = MyAppSettings.GMapLenguage.ToString("D")
        ' The value column holds text, so the enum is formatted as its decimal digits to match a
        ' row; a stored flag of 4 becomes "4".
        Me.ddlDefaultMapServer.EditValue = MyAppSettings.DefaultMapServer.ToString("D")
        Me.ddlCacheMode.EditValue = MyAppSettings.LoadMapImagesFrom.ToString("D")
        Me.chkUseGeocoderCache.Checked = MyAppSettings.UseGeocoderCache
        Me.chkUsePlacemarkCache.Checked = MyAppSettings.UsePlacemarkCache
        Me.chkUseRouteCache.Checked = MyAppSettings.UseRouteCache
        Me.chkGrid.Checked = MyAppSettings.ShowGrid
        Me.chkAvoidHighways.Checked = MyAppSettings.RoutesAvoidHighways
        Me.chkWalkingMode.Checked = MyAppSettings.RoutesWalkingMode
        Me.chkEnableFoursquare.Checked = MyAppSettings.EnableFoursquare
        Me.chkEnablePOI.Checked = MyAppSettings.EnablePOI
        Me.chkTabletInterface.Checked = MyAppSettings.TabletMode
    End Sub

    Private Function ValidateData() As Boolean
        Return True
    End Function

    Private Sub SaveData()
        Try
            ' CInt turns the selected value back into a number before the enum cast, so "4"
            ' becomes 4.
            MyAppSettings.GMapLenguage = CType(CInt(Me.ddlMapLenguage.EditValue), LanguageType)
            MyAppSettings.LoadMapImagesFrom = CType(CInt(Me.ddlCacheMode.EditValue), AccessMode)
            MyAppSettings.DefaultMapServer = CType(CInt(Me.ddlDefaultMapServer.EditValue), Enums.MapTypeFlag)
            MyAppSettings.UseGeocoderCache = Me.chkUseGeocoderCache.Checked
            MyAppSettings.UsePlacemarkCache = Me.chkUsePlacemarkCache.Checked
            MyAppSettings.UseRouteCache = Me.chkUseRouteCache.Checked
            MyAppSettings.ShowGrid = Me.chkGrid.Checked
            MyAppSettings.RoutesAvoidHighways = Me.chkAvoidHighways.Checked
            MyAppSettings.RoutesWalkingMode = Me.chkWalkingMode.Checked
            MyAppSettings.EnableFoursquare = Me.chkEnableFoursquare.Checked
            MyAppSettings.EnablePOI = Me.chkEnablePOI.Checked
            MyAppSettings.TabletMode = Me.chkTabletInterface.Checked

            ' Applies the new settings to the live map objects only after every setting has been
            ' assigned.
            SetGlobalApplicationOptions()

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Public Shared Sub SetGlobalApplicationOptions()
        Try
            ' Language is set once on GMapProvider, not on each map control.
            GMapProvider.Language = MyAppSettings.GMapLenguage
            Singleton(Of GMaps).Instance.UseRouteCache = MyAppSettings.UseRouteCache
            Singleton(Of GMaps).Instance.UseGeocoderCache = MyAppSettings.UseGeocoderCache
            Singleton(Of GMaps).Instance.UsePlacemarkCache = MyAppSettings.UsePlacemarkCache
            Singleton(Of GMaps).Instance.Mode = MyAppSettings.LoadMapImagesFrom
            ' Only MDI children that are frmMap receive the grid setting; other child forms are
            ' skipped.
            For Each childForm As Form In MyAppForms.MainForm.MdiChildren
                If TypeOf childForm Is frmMap Then
                    DirectCast(childForm, frmMap).GMap1.ShowTileGridLines = MyAppSettings.ShowGrid
                End If
            Next

            MyAppForms.MainForm.SetTabletMode()

        Catch ex As Exception
            ' Errors here go to HandleDebugException, not HandleException as in the form's event
            ' handlers.
            MyAppContext.HandleDebugException(ex)
        End Try
    End Sub

    Private Sub FillDropDownMapTypes(ByRef dropDownList As DevExpress.XtraEditors.LookUpEdit)

        Dim dt As New DataTable
        ' Both columns are added without a type, so they store strings.
        dt.Columns.Add("text")
        dt.Columns.Add("value")

        ' -1 means no enabled server has been seen yet; if none is enabled it stays -1, matches no
        ' row, and the list shows the empty NullText.
        Dim firstvalue As Integer = -1
        Dim enabledServersFlag As Integer = CInt(MyAppSettings.EnabledMapServers)

        Dim i As Integer
        Dim dr As DataRow
        For Each i In System.Enum.GetValues(GetType(Enums.MapTypeFlag))
            ' Each enum value is tested as a bit against the enabled mask; a mask of 5 keeps
            ' values 1 and 4 and skips 2.
            If (enabledServersFlag And i) = 0 Then
                'This server is not enabled, skip
                Continue For
            End If

            If firstvalue = -1 Then firstvalue = i

            ' The number is converted to its name and parsed back into the enum, so the
            ' description attribute can be read for that member.
            Dim description As String = EnumDescriptionAttribute.GetEnumDescription( _
                    CType(System.Enum.Parse(GetType(Enums.MapTypeFlag), System.Enum.GetName(GetType(Enums.MapTypeFlag), i)), Enums.MapTypeFlag))
            dr = dt.NewRow
            dr("text") = description
            dr("value") = i
            dt.Rows.Add(dr)
        Next

        With dropDownList
            .Properties.Columns.Clear()
            .Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("text", "Text")})
            .Properties.NullText = ""
            .Properties.PopupSizeable = False
            .Properties.ShowFooter = False
            .Properties.ShowHeader = False
            .Properties.ShowLines = False
            .Properties.DisplayMember = "text"
            .Properties.ValueMember = "value"
            .Properties.DataSource = dt
            ' Selects the first enabled server; LoadData later replaces this with the stored
            ' default.
            .EditValue = firstvalue
        End With
    End Sub


End Class
