''' <summary>
''' Checks the GPS readouts and the waypoint fields. Fix writes one position line to the file the
''' form's GPS reads, and ReceiveFix waits up to five seconds for GPSDatasHere before raising
''' GPSTimer_Tick. Expected texts use a comma as decimal separator. Tests that set a fix end with
''' Fix(Nothing), so later forms start with no position.
''' </summary>
Public Class GpsTests

    ''' <summary>
    ''' Fields in Fix order: latitude 51.5, longitude 0.125, 35 m, 10 knots, 7 satellites of 9 in
    ''' view, pdop 1.5.
    ''' </summary>
    Private Const London As String = "51.5 0.125 35 10 7 9 1.5"

    <Fact>
    Public Sub FixShowsInEveryReadoutAndGpsOffResetsThem()
        Orientation(100)
        Fix(London)
        Dim form As Object = StartCompass()
        ReceiveFix(form)
        Assert.Equal("51,500000 N", Member(form, "LatTXT").Text)
        Assert.Equal("0,125000 E", Member(form, "LongTXT").Text)
        Assert.Equal("Altitude: 35 m", Member(form, "AltTXT").Text)
        ' 10 knots × 1.852 = 18.52 km/h.
        Assert.Equal("Speed: 18,52 kmh", Member(form, "SpeedTXT").Text)
        Assert.Equal("Sattelites: 7 / 9", Member(form, "SatsTXT").Text)
        Assert.Equal("Precision: Excellent", Member(form, "PrecisionTXT").Text)

        Raise(form, "DecimalSexa_Click")
        ReceiveFix(form)
        ' 51.5° is 51° 30'. 0.125° is 7.5', that is 7' 30".
        Assert.Equal("51° 30' 0,000""", Member(form, "LatTXT").Text)
        Assert.Equal("0° 7' 30,000""", Member(form, "LongTXT").Text)

        ' GPS off stops GPSTimer and swaps every readout for a placeholder.
        Raise(form, "GPSonoff_Click")
        Assert.False(Member(form, "GPSTimer").Enabled)
        Assert.Equal("GPS State:", Member(form, "LatTXT").Text)
        Assert.Equal("Turned OFF", Member(form, "LongTXT").Text)
        Assert.Equal("Altitude: -", Member(form, "AltTXT").Text)
        Assert.Equal("Speed: -", Member(form, "SpeedTXT").Text)
        Assert.Equal("Sattelites: -", Member(form, "SatsTXT").Text)
        Assert.Equal("Precision: -", Member(form, "PrecisionTXT").Text)
        Fix(Nothing)
    End Sub

    <Fact>
    Public Sub WaypointFromDecimalOrSexagesimalTextGivesDistanceAndBearingInEachUnit()
        Orientation(100)
        Fix(London)
        Dim form As Object = StartCompass()
        Member(form, "WPLat").Text = "51,6"
        Member(form, "WPLon").Text = "0,1"
        Raise(form, "SetWaypoint_Click")
        Assert.Equal(51.6, Member(form, "WP").Latitude)
        Assert.Equal(0.1, Member(form, "WP").Longitude)
        Assert.True(Member(form, "DeleteWP_Button").Enabled)

        ReceiveFix(form)
        ' The waypoint is 0.1° north and 0.025° west of the fix: about 11.25 km, bearing near
        ' 351°, slightly west of north.
        Assert.Matches("^Destination: 11,2\d\d km$", Member(form, "DTW").Text)
        Assert.InRange(CDbl(Member(form, "BearingValue")), 351.0, 352.0)
        Raise(form, "MILES_Click")
        ReceiveFix(form)
        ' 11.25 km / 1.609 ≈ 6.99 miles, and below 11.25 / 1.852 ≈ 6.07 nautical miles.
        Assert.Matches("^Destination: 6,9\d\d miles$", Member(form, "DTW").Text)
        Raise(form, "NAUTICAL_Click")
        ReceiveFix(form)
        Assert.Matches("^Destination: 6,0\d\d n-miles$", Member(form, "DTW").Text)

        Raise(form, "DecimalSexa_Click")
        ' 51° 45' 36" = 51 + 45/60 + 36/3600 = 51.76, and 0° 7' 30" = 0.125.
        Member(form, "LatDeg").Text = "51"
        Member(form, "LatMin").Text = "45"
        Member(form, "LatSec").Text = "36"
        Member(form, "LonDeg").Text = "0"
        Member(form, "LonMin").Text = "7"
        Member(form, "LonSec").Text = "30"
        Raise(form, "SetWaypoint_Click")
        ' Compared to nine places because the sum of minutes and seconds is floating point.
        Assert.Equal(51.76, Member(form, "WP").Latitude, 9)
        Assert.Equal(0.125, Member(form, "WP").Longitude, 9)
        ReceiveFix(form)
        ' The waypoint has the fix's longitude and lies north of it, so the bearing is exactly 0.
        Assert.Equal(0, CDbl(Member(form, "BearingValue")))
        Fix(Nothing)
    End Sub

    <Fact>
    Public Sub WaypointFieldsShowTheSoftKeyboardWhileTheyHaveFocus()
        Orientation(100)
        Dim form As Object = StartCompass()
        ' Focus reaches only visible controls, so the test first swipes to page 2, where the
        ' waypoint fields are used.
        Swipe(form, 400, 100)
        Dim panel As Object = Member(form, "InputPanel1")
        ' InputPanel writes a line only when Enabled changes, so exactly this pair means one show
        ' and one hide.
        Const ShownThenHidden As String = "input panel shown" & vbLf & "input panel hidden" & vbLf
        Assert.Equal(ShownThenHidden, NativeOutput(
            Sub()
                Member(form, "WPLat").Focus()
                Assert.True(panel.Enabled)
                Member(form, "WPLat").Text = "51,6"
                Member(form, "WPLon").Text = "0,1"
                Raise(form, "SetWaypoint_Click")
            End Sub))
        Assert.False(panel.Enabled)

        Raise(form, "DecimalSexa_Click")
        Assert.Equal(ShownThenHidden, NativeOutput(
            Sub()
                Member(form, "LatMin").Focus()
                Assert.True(panel.Enabled)
                ' Moving focus off the field hides the panel.
                Member(form, "SetWP_Button").Focus()
            End Sub))
        Assert.False(panel.Enabled)
    End Sub

    <Fact>
    Public Sub WaypointWithoutCoordinatesIsRefusedAndDeleteAsksBeforeClearingIt()
        Orientation(100)
        Dim form As Object = StartCompass()
        Const Refused As String = "No coordinates! Define a waypoint by coordinates first."
        ' Answer clicks OK on the box and returns its text. Empty decimal fields are refused.
        Assert.Equal(Refused, Answer(DialogResult.OK, Sub() Raise(form, "SetWaypoint_Click")))
        Raise(form, "DecimalSexa_Click")
        Member(form, "LatDeg").Text = "51"
        ' Degrees alone in sexagesimal mode are refused too, and no waypoint is stored.
        Assert.Equal(Refused, Answer(DialogResult.OK, Sub() Raise(form, "SetWaypoint_Click")))
        Assert.Equal(0.0, Member(form, "WP").Latitude)
        Assert.False(Member(form, "DeleteWP_Button").Enabled)

        Raise(form, "DecimalSexa_Click")
        ' A dot as separator is accepted too, giving the 51.6 checked below.
        Member(form, "WPLat").Text = "51.6"
        Member(form, "WPLon").Text = "0.1"
        Raise(form, "SetWaypoint_Click")
        ' Set by hand, so that the reset to N/A after deletion is visible.
        Member(form, "DTW").Text = "Destination: 11,260 km"
        Dim button As PictureBox = Member(form, "DeleteWP_Button")
        Run(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        ' The pressed picture replaces the button image, compared by the colour of its corner
        ' pixel.
        Assert.Equal(Pixel("Images/Buttons/delwaypoint_dn.jpg"), Pixel(button.Image))
        ' Answering No keeps the waypoint.
        Assert.Equal("Do you really want to delete the waypoint?", Answer(DialogResult.No, Sub() Raise(form, "DeleteButton_Click")))
        Run(button, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.Equal(Pixel("Images/Buttons/delwaypoint_up.jpg"), Pixel(button.Image))
        Assert.Equal(51.6, Member(form, "WP").Latitude)

        ' Yes clears the waypoint, resets DTW and disables the button with its greyed picture.
        Answer(DialogResult.Yes, Sub() Raise(form, "DeleteButton_Click"))
        Assert.Equal(0.0, Member(form, "WP").Latitude)
        Assert.Equal("Destination: N/A", Member(form, "DTW").Text)
        Assert.False(button.Enabled)
        Assert.Equal(Pixel("Images/Buttons/delwaypoint_disable.jpg"), Pixel(button.Image))
    End Sub

End Class
