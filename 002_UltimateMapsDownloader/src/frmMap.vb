' Declares a Windows Forms window that hosts a GMap.NET map control inside a DevExpress ribbon,
' together with the ribbon pages, groups, buttons, edit items, gallery drop-downs and popup menus
' around it. The constructor runs InitializeComponent, and Dispose releases the designer component
' container before handing off to the base form. The private fields after the controls hold
' per-form state: a default zoom, marker and route references, a measuring helper, an image, and a
' set of mouse and drag flags. Each of them starts as Nothing, False or a fixed number, so code
' that reads them must allow for the unset state.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent has to run first, because every WithEvents control field below stays
    ''' Nothing until it is assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws, so
        ' the base form is still released.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True) and only
            ' when it exists; a form with no designer components leaves it Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses bind to them, and assigning a new
    ''' instance to the field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents GMap1 As GMap.NET.WindowsForms.GMapControl
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents btnMapType As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents txtLat As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents txtLng As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarButtonItem15 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents txtKeyWord As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup3 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup4 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPage2 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup5 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup6 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPage3 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarButtonItem21 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents grpFoursquare As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup8 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup9 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup11 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents BarButtonItem7 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnButtonPOI As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' Three GalleryDropDown fields, galPOI, galMapTypes and galFSquare, are declared alongside the
    ''' buttons.
    ''' </summary>
    Friend WithEvents galPOI As DevExpress.XtraBars.Ribbon.GalleryDropDown
    Friend WithEvents galMapTypes As DevExpress.XtraBars.Ribbon.GalleryDropDown
    Friend WithEvents BarButtonItem30 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents galFSquare As DevExpress.XtraBars.Ribbon.GalleryDropDown
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    ''' <summary>
    ''' Three PopupMenu fields are declared here and in the next lines: popmenuLocation,
    ''' popMenuMarker and popMenuRoute.
    ''' </summary>
    Friend WithEvents popmenuLocation As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarButtonItem14 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnFoursquare As DevExpress.XtraBars.BarSubItem
    Friend WithEvents lstZoomLevels As DevExpress.XtraBars.BarListItem
    Friend WithEvents popMenuMarker As DevExpress.XtraBars.PopupMenu
    Friend WithEvents popMenuRoute As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnAlwaysShowMarkerInfo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnBrowseLocation As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents colorRouteColor2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorPickEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorPickEdit

    ''' <summary>
    ''' The starting value is 12; later code may change it at runtime.
    ''' </summary>
    Private m_DefaultZoom As Integer = 12

    ''' <summary>
    ''' This starts as Nothing, so any code that reads it must check for Nothing first.
    ''' </summary>
    Private m_ToolTipLastLocation As GMap.NET.WindowsForms.GMapMarker = Nothing

    ''' <summary>
    ''' This starts as False.
    ''' </summary>
    Private m_TilesLoading As Boolean = False

    ''' <summary>
    ''' Contains all the downloads by region and sub project by region
    ''' </summary>
    Public UmdProject As UmdProject = Nothing

    ''' <summary>
    ''' m_markerRightClick and the route field below both start as Nothing.
    ''' </summary>
    Private m_markerRightClick As GMap.NET.WindowsForms.GMapMarker = Nothing

    Private m_routeRightClick As GMap.NET.WindowsForms.GMapRoute = Nothing

    ''' <summary>
    ''' No measuring object exists until one is assigned.
    ''' </summary>
    Private m_MapFunctionMeasure As MapFunctionMeasure = Nothing

    ''' <summary>
    ''' The image starts as Nothing.
    ''' </summary>
    Private m_PrintImage As Image = Nothing

#Region "IDragSupport"

    ''' <summary>
    ''' The mouse and drag flags in this region all start as False, and the marker starts as
    ''' Nothing, so a new form begins with no press or drag in progress.
    ''' </summary>
    Private m_isMouseDown As Boolean = False

    Private m_DragMarker As GMap.NET.WindowsForms.GMapMarker = Nothing

    Private m_isDrag As Boolean = False

    Private m_justClickedOnMarker As Boolean = False

    Private m_Dragged As Boolean = False

    Private m_PolygonJustClicked As Boolean = False

#End Region

End Class
