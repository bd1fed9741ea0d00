' Drives the platform's location watcher from Start and Stop buttons, shows each position reading
' in text boxes, keeps the current marker on the active map window in step with the fix, and can
' look up a street address for it. Start creates the watcher on first use and starts it. The
' watcher then raises StatusChanged, which updates the status box, and PositionChanged, which
' fills the reading fields, moves and rotates the marker, and, when the checkbox is ticked, starts
' an asynchronous address lookup. The lookup's result arrives in ResolveAddressCompleted. The two
' WithEvents fields are the only shared state, and each handler passes its exceptions to
' MyAppContext.HandleException.
Imports System.Device.Location
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET
Imports System.Text

Public Class ucGpsToolsWin7

#Region " Private Variables "
    ''' <summary>
    ''' Stays Nothing until the first Start click. Because the field is WithEvents, assigning it
    ''' attaches the Handles-bound StatusChanged and PositionChanged handlers below.
    ''' </summary>
    Private WithEvents m_LocationWatcher As GeoCoordinateWatcher = Nothing
    ''' <summary>
    ''' Created on the first position update made while address resolving is ticked, then reused for
    ''' every later lookup.
    ''' </summary>
    Private WithEvents m_AddressResolver As CivicAddressResolver = Nothing
#End Region

#Region " Constructors "
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region " Events "
    Private Sub m_LocationWatcher_StatusChanged(ByVal sender As System.Object, ByVal e As System.Device.Location.GeoPositionStatusChangedEventArgs) Handles m_LocationWatcher.StatusChanged

        Try
            ' The "G" format writes the enum member's name, so the box shows the watcher state as
            ' a word.
            txtStatus.Text = e.Status.ToString("G")
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub startButton_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startButton.Click

        Try
            ' Only the first click creates a watcher, asking for high accuracy. Later clicks
            ' restart the same instance after a Stop.
            If (m_LocationWatcher Is Nothing) Then
                '
                ' Create the GeoCoordinateWatcher
                ' -------------------------------
                m_LocationWatcher = New GeoCoordinateWatcher(GeoPositionAccuracy.High)
                '
            End If

            '
            ' Start the Client GPS
            ' --------------------
            m_LocationWatcher.Start()
            '
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub stopButton_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stopButton.Click

        Try
            ' Before any Start there is no watcher to stop, so the click does nothing.
            If (m_LocationWatcher Is Nothing) Then Exit Sub
            ' Stop the Client GPS
            ' ------------------
            m_LocationWatcher.Stop()
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub m_LocationWatcher_PositionChanged(ByVal sender As System.Object, ByVal e As System.Device.Location.GeoPositionChangedEventArgs(Of System.Device.Location.GeoCoordinate)) Handles m_LocationWatcher.PositionChanged

        Dim MapForm As frmMap

        Try
            '
            ' Update WinForms controls
            ' ------------------------
            dateTimeTextBox.Text = e.Position.Timestamp.ToString

            ' Handle Location is NOT resolved
            ' -------------------------------
            If (e.Position.Location.IsUnknown OrElse (Double.IsNaN(e.Position.Location.Latitude) Or Double.IsNaN(e.Position.Location.Longitude))) Then

                ' This branch covers an unknown location and a NaN latitude or longitude. Every
                ' reading field is overwritten so values from an earlier fix do not linger.
                altitudeTextBox.Text = "Unknown"
                bearingTextBox.Text = "Unknown"
                positionTextBox.Text = "Unknown"
                speedTextBox.Text = "Unknown"
                txtAcuracy.Text = "Unknown"

            Else

                With e.Position.Location

                    ' This format adds thousands separators and up to 14 decimals, with trailing
                    ' zeros dropped. For example, 1234.50 shows as "1,234.5".
                    altitudeTextBox.Text = .Altitude.ToString("#,##0.##############")
                    bearingTextBox.Text = .Course.ToString("#,##0.##############")
                    positionTextBox.Text = "Lat: " & .Latitude.ToString("#,##0.##############") & vbNewLine & "Lng: " & .Longitude.ToString("#,##0.##############")
                    ' Speed is in metres per second, and multiplying by 3.6 gives km/h. For
                    ' example, 10 m/s shows as "36 km/h".
                    speedTextBox.Text = (3.6 * .Speed).ToString("#,##0.###### km/h")

                    txtAcuracy.Text = "HA: " & .HorizontalAccuracy.ToString("#,##0.##############") & vbNewLine & "VA:" & .VerticalAccuracy.ToString("#,##0.##############")

                    ' Update GPS on GMap
                    ' ------------------
                    If (MyAppForms.MainForm.ActiveMdiChild IsNot Nothing) AndAlso (TypeOf MyAppForms.MainForm.ActiveMdiChild Is frmMap) Then

                        ' The TypeOf test above ensures the cast succeeds. When another kind of
                        ' window is active, the map step is skipped.
                        MapForm = DirectCast(MyAppForms.MainForm.ActiveMdiChild, frmMap)

                        ' Update the MARKER position
                        MapForm.UmdProject.CurrentMarker.Position = New PointLatLng(.Latitude, .Longitude)

                        ' See if the MARKER is outside of the GMAP
                        ' ----------------------------------------
                        If Not MapForm.GMap1.ViewArea.Contains(MapForm.UmdProject.CurrentMarker.Position) Then

                            ' Center GMAP on the MARKER position
                            MapForm.GMap1.Position = MapForm.UmdProject.CurrentMarker.Position

                        End If

                        ' Rotate MARKER (Icon) according to GPS direction
                        If (TypeOf MapForm.UmdProject.CurrentMarker Is GMapMarkerImage) Then
                            ' Course can be NaN when no heading is reported, so 0 is used instead.
                            ' The value is narrowed to Single for the marker's rotation angle.
                            DirectCast(MapForm.UmdProject.CurrentMarker, GMapMarkerImage).RotationAngle = CSng(If(Double.IsNaN(.Course), 0.0, .Course))
                        End If

                    End If
                    ' Update GPS on GMap


                    ' Handle Address Resolving
                    ' ------------------------
                    If (chkResolveAddress.Checked) Then

                        ' A lookup is requested on every valid fix while the box is ticked. Its
                        ' result is handled in ResolveAddressCompleted, not here.
                        If (m_AddressResolver Is Nothing) Then

                            ' If this is the First run, then create the CivicAddressResolver
                            ' --------------------------------------------------------------
                            m_AddressResolver = New CivicAddressResolver

                        End If

                        ' Asychronous resolving of the Address
                        ' ------------------------------------
                        m_AddressResolver.ResolveAddressAsync(e.Position.Location)

                    End If

                End With

            End If

        Catch ex As Exception
            ' Any failure while updating the fields or the map is reported through the application
            ' handler and does not escape the event.
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub m_AddressResolver_ResolveAddressCompleted(ByVal sender As Object, ByVal e As System.Device.Location.ResolveAddressCompletedEventArgs) Handles m_AddressResolver.ResolveAddressCompleted

        ' Separates the labelled lines from the address's own ToString text in the final display.
        Const cBreakLine As String = vbNewLine

        Dim Addresses As StringBuilder
        '
        ' This is triggered when Address is resolved
        ' ==========================================
        Try
            ' Handle Exceptions
            ' -----------------
            If (e.Error IsNot Nothing) Then

                ' The error case is checked before the cancel flag, so a failed lookup shows the
                ' full exception text together with the cancel state.
                txtAddrs.Text = e.Error.ToString & cBreakLine & cBreakLine & "Canceled: " & e.Cancelled.ToString
                Exit Sub

            End If

            ' Handle Cancel
            ' -------------
            If (e.Cancelled) Then

                ' A cancelled lookup that has no error ends with a short notice, and the address
                ' is not read.
                txtAddrs.Text = "Address Resolving Canceled"
                Exit Sub

            End If

            ' Handle Unknown Location
            ' -----------------------
            If (e.Address.IsUnknown) Then

                ' An unknown address also ends early, before any of its fields are read.
                txtAddrs.Text = "Unknown Address"
                Exit Sub

            End If

            ' Parse Address Line by Line
            ' --------------------------
            Addresses = New StringBuilder

            ' Each non-empty field adds one labelled line, and empty ones are skipped. For
            ' example, an address with only City and PostalCode set produces two lines.
            With e.Address

                Addresses.Append(If(.AddressLine1 = "", "", "Address Line 1: " & .AddressLine1 & vbNewLine))

                Addresses.Append(If(.AddressLine2 = "", "", "Address Line 2: " & .AddressLine2 & vbNewLine))

                Addresses.Append(If(.Building = "", "", "Building: " & .Building & vbNewLine))

                Addresses.Append(If(.FloorLevel = "", "", "Floor Level: " & .FloorLevel & vbNewLine))

                Addresses.Append(If(.City = "", "", "City: " & .City & vbNewLine))

                Addresses.Append(If(.PostalCode = "", "", "Postal Code: " & .PostalCode & vbNewLine))

                Addresses.Append(If(.StateProvince = "", "", "State Province: " & .StateProvince & vbNewLine))

                Addresses.Append(If(.CountryRegion = "", "", "Country Region: " & .CountryRegion & vbNewLine))

            End With

            ' Display Address Info & ToString
            ' -------------------------------
            txtAddrs.Text = Addresses.ToString & cBreakLine & cBreakLine & e.Address.ToString

        Catch ex As Exception
            ' Errors while formatting the address go to the application handler, leaving the
            ' previous text in the box.
            MyAppContext.HandleException(ex)
        End Try

    End Sub
#End Region

End Class
