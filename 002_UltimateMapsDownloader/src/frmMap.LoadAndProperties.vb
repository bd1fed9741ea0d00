' Sets up the map form. The load handler creates the map control at runtime, binds a new project
' to it, fills in the map types and status, and then loads point-of-interest buttons and a
' Foursquare category gallery if the app settings enable them. Both properties read controls that
' the load handler creates, so they should only be used after the form has loaded.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.Gallery
Imports DevExpress.Utils.Drawing
Imports System.Drawing.Drawing2D
Imports AlreLor.Web.API.Schema.Foursquare
Imports GMap.NET

Partial Public Class frmMap
    Inherits System.Windows.Forms.Form

#Region " Properties "

    ''' <summary>
    ''' Reads the latitude and longitude boxes as a point. Parsing uses the current culture and
    ''' throws if either box holds non-numeric text.
    ''' </summary>
    Private Property ToolbarLocation() As PointLatLng
        Get
            Dim lat As Double = Double.Parse(txtLat.EditValue)
            Dim [long] As Double = Double.Parse(txtLng.EditValue)
            Return New PointLatLng(lat, [long])
        End Get
        Set(ByVal value As PointLatLng)
            txtLat.EditValue = value.Lat
            txtLng.EditValue = value.Lng
        End Set
    End Property

    Public ReadOnly Property Measure() As MapFunctionMeasure
        Get
            ' Created on first access and then reused. It is bound to GMap1, so it should not be
            ' read before the load handler has created the map control.
            If m_MapFunctionMeasure Is Nothing Then
                m_MapFunctionMeasure = New MapFunctionMeasure(GMap1)
            End If

            Return m_MapFunctionMeasure
        End Get
    End Property

#End Region

#Region " Events "

    Private Sub frmMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MyAppContext.StatusBarText = "Loading map form..."

            ' Add GMapControl
            GMap1 = New GMap.NET.WindowsForms.GMapControl()
            Me.Controls.Add(GMap1)
            GMap1.Dock = DockStyle.Fill

            If Debugger.IsAttached Then GMap1.Position = New PointLatLng(MyAppSettings.HomeLat, MyAppSettings.HomeLng)

            ' Setup Project
            Me.UmdProject = New UmdProject(GMap1)
            Me.UmdProject.Reset()

            ' Map Types
            LoadMapTypes()

            SetMapStatus()

            If (True Or Not Debugger.IsAttached) Then
                ' Toolbar POI
                If MyAppSettings.EnablePOI Then
                    LoadToolbarPOIs()
                Else
                    btnButtonPOI.Visibility = BarItemVisibility.Never
                End If

                ' Foursquare API
                If MyAppSettings.EnableFoursquare Then
                    If Not MyAppSettings.WorkOffline Then
                        ' Categories are requested only when not working offline. The gallery is
                        ' styled before the categories are added, so they show 32-pixel images
                        ' with group captions.
                        Dim foursquareCategories As List(Of Category) = Me.UmdProject.Foursquare_GetVenuesCategories
                        With galFSquare.Gallery
                            .ImageSize = New Size(32, 32)
                            .ShowItemText = True
                            .ShowGroupCaption = True
                            .SizeMode = GallerySizeMode.VertBar
                            .ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.TopLeft
                            .ScrollMode = GalleryScrollMode.Smooth
                            .ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.TopLeft
                        End With
                        LoadFoursquareCategories("", "", foursquareCategories)
                    End If
                Else
                    Me.grpFoursquare.Visible = False
                    btnFoursquare.Visibility = BarItemVisibility.Never
                End If
            End If

            MyAppContext.StatusBarText = "Loading map tiles..."

        Catch ex As Exception
            ' Any failure above jumps here, so the remaining setup and the tile-loading status
            ' message are skipped.
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Private Sub frmMap_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing only sets this flag on the main form. The map control and project are not
        ' touched here.
        MyAppForms.MainForm.AnimationWorkingStoped = True
    End Sub

#End Region

End Class
