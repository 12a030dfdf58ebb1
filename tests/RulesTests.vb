Imports Microsoft.WindowsMobile.Samples.Location

''' <summary>The rules the jobs rest on, run on a form that is made but not shown: they need no Load.</summary>
Public Class RulesTests

    ''' <summary>
    ''' xUnit makes a new instance per test, so each test gets its own form.
    ''' </summary>
    Private ReadOnly Form As O2Compass_VB.Form1 = MakeCompass()

    ''' <summary>
    ''' Same path a live fix takes: the position is wrapped in event args, the arrival flag set,
    ''' then the tick handler writes the labels from it.
    ''' </summary>
    Private Sub ShowFix(ByVal position As GpsPosition)
        SetMember(Form, "GPSDatas", New LocationChangedEventArgs(position))
        SetMember(Form, "GPSDatasHere", True)
        Raise(Form, "GPSTimer_Tick")
    End Sub

    <Fact>
    Public Sub Sexagesimal2DecimalTakesEitherDecimalMarkInEitherCultureASignAndNeedsBothSpaces()
        ' 40 + 26/60 + 46/3600 = 40.446111; the sign applies to the whole value, so -33 52 0 gives
        ' -(33 + 52/60).
        Assert.Equal(40.446111, Run(Form, "Sexagesimal2Decimal", "40 26 46"), 6)
        Assert.Equal(-33.866667, Run(Form, "Sexagesimal2Decimal", "-33 52 0"), 6)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            For Each name As String In {"de-DE", "en-US"}
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(name)
                ' 46 + 30/60 + 46.5/3600 = 46.512917 with either decimal mark, under both
                ' cultures.
                Assert.Equal(46.512917, Run(Form, "Sexagesimal2Decimal", "46 30 46,5"), 6)
                Assert.Equal(46.512917, Run(Form, "Sexagesimal2Decimal", "46 30 46.5"), 6)
            Next
        Finally
            ' Restores the saved culture so later tests don't run under de-DE.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() Run(Form, "Sexagesimal2Decimal", "46 3046"))
    End Sub

    <Theory>
    <InlineData("K"c, 111.3195)>
    <InlineData("M"c, 69.1707)>
    <InlineData("N"c, 60.1077)>
    Public Sub DistVincentyGivesADegreeOfTheEquatorInEachUnit(ByVal unit As Char, ByVal expected As Double)
        ' One degree of longitude along the equator, in kilometres, statute miles and nautical
        ' miles.
        Assert.InRange(Form.DistVincenty(0, 10, 0, 11, unit), expected - 0.0001, expected + 0.0001)
    End Sub

    <Theory>
    <InlineData(1, 0, 0)>
    <InlineData(0, 1, 90)>
    <InlineData(-1, 0, 180)>
    <InlineData(0, -1, 270)>
    Public Sub BearingGivesTheCompassDirectionInEachQuadrant(ByVal lat2 As Double, ByVal lon2 As Double, ByVal expected As Double)
        Assert.Equal(expected, Convert.ToDouble(Form.Bearing(0, 0, lat2, lon2)))
    End Sub

    ''' <summary>
    ''' 2.0 still reads Excellent and 20.0 still Fair, so those bands include their upper bound.
    ''' </summary>
    <Theory>
    <InlineData(1.0, "Ideal")>
    <InlineData(2.0, "Excellent")>
    <InlineData(2.1, "Good")>
    <InlineData(10.0, "Moderate")>
    <InlineData(20.0, "Fair")>
    <InlineData(20.5, "Poor")>
    Public Sub PrecisionBandsNameTheDilutionOfPrecision(ByVal pdop As Double, ByVal band As String)
        ShowFix(New GpsPosition With {.PositionDilutionOfPrecision = pdop})
        Assert.Equal("Precision: " & band, Member(Form, "PrecisionTXT").Text)
    End Sub

    <Theory>
    <InlineData("KMCHECK", "Speed: 18,52 kmh", "Altitude: 100 m")>
    <InlineData("MILESCHECK", "Speed: 11,51 mph", "Altitude: 328,08")>
    <InlineData("NAUTICALCHECK", "Speed: 10,00 knots", "Altitude: 54,68")>
    Public Sub SetUnitsTurnsKnotsAndMetresIntoTheChosenUnit(ByVal unit As String, ByVal speed As String, ByVal altitude As String)
        ' KMCHECK is cleared first so only the chosen unit's flag is set when SetUnits runs.
        SetMember(Form, "KMCHECK", False)
        SetMember(Form, unit, True)
        Run(Form, "SetUnits")
        ' 10 knots become 18,52 km/h or 11,51 mph; 100 m becomes 328,08 or 54,68, and StartsWith
        ' leaves any suffix unchecked.
        ShowFix(New GpsPosition With {.Speed = 10, .SeaLevelAltitude = 100})
        Assert.Equal(speed, Member(Form, "SpeedTXT").Text)
        Assert.StartsWith(altitude, Member(Form, "AltTXT").Text)
    End Sub

End Class
