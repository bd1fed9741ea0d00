''' <summary>
''' Shows live measurement readouts in a dialog. Callers push the current segment distance, running
''' total and area through the properties, and each setter redraws its label scaled by the factor
''' for the unit picked in the combo box. Choosing a unit looks up parallel factor arrays by the
''' same combo index, then re-runs all three setters so the labels refresh with the new scale. The
''' distance setters redraw only in Distance mode, while the area label is redrawn in every mode.
''' Clearing is reported outward through an event, and the area labels start hidden on load.
''' </summary>
Public Class frmMeasureDialog
   Private _areaIntoSquareMeters As Double
   Private _areaUnitIndex As Integer
   Private _distIntoMeters As Double
   Private _distance As Double
   Private _distanceUnitIndex As Integer
   Private _measureMode As MeasureMode = MeasureMode.Distance
   Private _currentArea As Double
   Private _totalDistance As Double
   ''' <summary>
   ''' Area factors are looked up with the same combo index as the distance units, so only indices 0
   ''' to 7 have one; for example, index 1 yields 0.0001 while the combo shows Meters there.
   ''' </summary>
   Private _areaUnitFactors As Double() = {0.000001, 0.0001, 1.0, 0.01, 0.000000386102159, 0.000247105381, 10.7639104, 1.19599005}
   Private _areaUnitNames As String() = {"Square Kilometers", "Hectares", "Square Meters", "Ares", "Square Miles", "Acres", "Square Feet", "Square Yards"}
   ''' <summary>
   ''' Each factor multiplies a meter value into the unit at the same index in the names array
   ''' below, which fills the combo box; for example, 2500 with Kilometers (0.001) shows 2.5.
   ''' </summary>
   Private _distanceUnitFactors As Double() = {0.001, 1, 10, 100, 1000, 0.000621371192, 0.000539956803, 1.0936133, 3.2808399, 39.3700787, 0.000008983152098}
   Private _distanceUnitNames As String() = {"Kilometers", "Meters", "Decimeters", "Centimeters", "Millimeters", "Miles", "NauticalMiles", "Yards", "Feet", "Inches", "DecimalDegrees"}

   ''' <summary>
   ''' Gets or sets the current distance.
   ''' </summary>
   Public Property Distance() As Double
      Get
         Return _distance
      End Get
      Set(value As Double)
         _distance = value
         If _measureMode = MeasureMode.Distance Then
            ' The format groups thousands and keeps at most three decimals, so 1234.5678 shows as
            ' 1,234.568.
            lblPartialValue.Text = (_distance * _distIntoMeters).ToString("#,##0.###")
         End If
      End Set
   End Property

   ''' <summary>
   ''' Gets or sets the total distance.
   ''' </summary>
   Public Property TotalDistance() As Double
      Get
         Return _totalDistance
      End Get
      Set(value As Double)
         _totalDistance = value
         If _measureMode = MeasureMode.Distance Then
            lblTotalValue.Text = (_totalDistance * _distIntoMeters).ToString("#,##0.###")
         End If
      End Set
   End Property

   ''' <summary>
   ''' Gets or sets the total area
   ''' </summary>
   Public Property CurrentArea() As Double
      Get
         Return _currentArea
      End Get
      Set(value As Double)
         _currentArea = value
         ' Unlike the distance setters, this redraws whatever the mode.
         lblTotalArea.Text = (_currentArea * _areaIntoSquareMeters).ToString("#,##0.###")
      End Set
   End Property

   ''' <summary>
   ''' Get or sets the desired <see cref="MeasureMode"/>.
   ''' </summary>
   Public Property MeasureMode() As MeasureMode
      Get
         Return _measureMode
      End Get
      Set(value As MeasureMode)
         _measureMode = value
      End Set
   End Property

   ''' <summary>
   ''' Occurs when the measure mode has been toggled.
   ''' </summary>
   Public Event MeasureModeChanged As EventHandler

   ''' <summary>
   ''' Occurs when the clear button is clicked.
   ''' </summary>
   Public Event MeasurementsCleared As EventHandler

   Public Sub New()
      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      _measureMode = MeasureMode.Distance
      cmbUnits.Properties.Items.AddRange(_distanceUnitNames)
      cmbUnits.SelectedIndex = 1
      _distanceUnitIndex = 1
      _areaUnitIndex = 2
      ' These factors are set after the index is selected, so both start at 1 whatever the
      ' selection handler stored.
      _distIntoMeters = 1
      _areaIntoSquareMeters = 1
   End Sub

   Private Sub AreaButton_Click(sender As Object, e As EventArgs)
      'see private sub "OnMeasureModeChanged"
   End Sub

#Region "update functions"

   ''' <summary>
   ''' Used internally to update the associated <see cref="Map"/>.
   ''' </summary>
   Private Sub OnMeasureModeChanged()
      RaiseEvent MeasureModeChanged(Me, New EventArgs())
   End Sub

   Private Sub DistanceButton_Click(sender As Object, e As EventArgs)
      ' see private sub "OnMeasureModeChanged"
   End Sub

   Private Sub cmbUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUnits.SelectedIndexChanged
      ' Both branches do the same lookups, so the chosen factors do not depend on the mode.
      If Me.MeasureMode = MeasureMode.Distance Then
         _distIntoMeters = _distanceUnitFactors(cmbUnits.SelectedIndex)
         ' Indices 8 to 10 (Feet, Inches, DecimalDegrees) have no area factor, so the previous
         ' area factor is kept.
         If cmbUnits.SelectedIndex < _areaUnitFactors.Length Then
            _areaIntoSquareMeters = _areaUnitFactors(cmbUnits.SelectedIndex)
         End If
      Else
         _distIntoMeters = _distanceUnitFactors(cmbUnits.SelectedIndex)
         If cmbUnits.SelectedIndex < _areaUnitFactors.Length Then
            _areaIntoSquareMeters = _areaUnitFactors(cmbUnits.SelectedIndex)
         End If
      End If
      lblTotalUnits.Text = cmbUnits.Text
      ' Reassigning the stored values re-runs the setters, which redraws the labels with the new
      ' factors while the raw values stay unchanged.
      Distance = _distance
      TotalDistance = _totalDistance
      CurrentArea = _currentArea
   End Sub

#End Region

#Region "Buttons"

   Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
      ' This only notifies listeners; the stored distances and area are left as they are.
      RaiseEvent MeasurementsCleared(Me, EventArgs.Empty)
   End Sub

   Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
      Me.Close()
   End Sub
#End Region

   Private Sub frmMeasureDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
      ' The area readouts start hidden even though CurrentArea keeps updating their text.
      lblAreaTitle.Visible = False
      lblTotalArea.Visible = False
   End Sub
End Class
