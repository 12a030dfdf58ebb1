Imports Microsoft.WindowsMobile
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Threading
Imports Microsoft.WindowsMobile.Samples.Location

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Heading only that location, if the needle direction is precise enough
    Private Sub ShakeInitialization()

        'Progress bar initialization
        ShakeProgress.Parent = Me
        ' Centres the progress bar horizontally on Page1.
        ShakeProgress.Left = (Page1.Width / 2) - (ShakeProgress.Width / 2)
        ShakeProgress.Top = 430
        'Acceleration (Needle) direction accuracy check
        Smi3DOrientationGetPosition(position)
        ' An accuracy below 100 shows the calibration screen first; CompassTimer then stays off,
        ' and ShakeTimer runs instead. The menus stay disabled until the interface is shown.
        If position.Accuracy < 100 Then
            'On first turn On also hide the interface
            ExitMenu.Text = "Skip"
            OptionsMenu.Enabled = False
            SkinsMenu.Enabled = False
            MinimizeMenu.Enabled = False
            Page1.Visible = False
            CalibrationPic.Show()
            ShakeProgress.Show()
            ShakeProgress.BringToFront()
            ShakeTimer.Enabled = True
        Else
            'Show interface if we don't need to calibrate
            Page1.Show()
            CompassTimer.Enabled = True
            ExitMenu.Text = "Exit"
            OptionsMenu.Enabled = True
            SkinsMenu.Enabled = True
            MinimizeMenu.Enabled = True

        End If

    End Sub

    'Main entry point and application start parameters
    Public Shared Sub Main(ByVal args() As String)
        For Each arg As String In args
            Select Case arg
                ' "-flash" starts the torch mode: no compass setup runs in Form1_Load.
                Case "-flash"
                    FlashRun = True
                    FlashOn = True
            End Select
        Next
        Application.Run(My.Forms.Form1)
    End Sub

    'Screen circle
    Private Sub Form1_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        'If flash run (camera flash set on)
        If FlashRun Then

            'If first turn On
            If FlashOn Then

                FlashOn = False

            Else

                SmiCameraFlashTurnOff()
                Me.Close()

            End If

        Else

            'Some useful timers ON
            SystemIdleTimer.Enabled = True
            'Don't enable those that are set off
            If ActivePage = 1 Then CompassTimer.Enabled = True
            If ActivePage = 3 Then LevelTimer.Enabled = True

        End If

    End Sub

    Private Sub Form1_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        'All timers OFF (some of them act weird while not active - too much power consuming)
        SystemIdleTimer.Enabled = False
        CompassTimer.Enabled = False
        LevelTimer.Enabled = False

    End Sub

    'Application close
    Private Sub ClosingTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClosingTimer.Tick

        Me.Close()

    End Sub

    'Hide to taskbar
    Private Sub MinimizeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinimizeTimer.Tick

        ' The timer stops itself so this runs once.
        ShowWindow(Me.Handle, SW_MINIMIZE)
        MinimizeTimer.Enabled = False

    End Sub

    'At program start
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'If this is a flash run, minimize to taskbar (otherwise flash finally stops)
        If FlashRun Then

            ' Minimizing happens on a timer tick after Load returns, rather than here.
            MinimizeTimer.Enabled = True
            SystemIdleTimer.Enabled = False
            SmiCameraFlashTurnOn()

        Else

            'Some initialization stuff
            CurrentFolder = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

            'Acceleration direction
            ShakeInitialization()

            'Widgets
            PagesInitialization()

            'Compass points
            CompassInit()

            'Bubble level init
            LevelInitialization()

            'Toolbar
            ButtonsInitialization()

            'Setting Zero coordinates for waypoint
            WP.Latitude = 0
            WP.Longitude = 0

            'Security - precaution if the configfile got corrupted
            ExitPic.Parent = Me
            ExitPic.SizeMode = PictureBoxSizeMode.StretchImage
            ExitPic.Dock = DockStyle.Fill

            '-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=

            'Load configuration or set default
            LoadConfig()

            '-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=

            'GPS init
            If GPSWork Then

                'GPS Open Connection
                GPS.Open()
                GPSTimer.Enabled = True
                GPSonoff.Image = New Bitmap(CurrentFolder & "/Images/Checked.jpg")

            Else

                'This stuff displays just in case GPS is set off
                LatTXT.Text = "GPS State:"
                LongTXT.Text = "Turned OFF"
                PrecisionTXT.Text = "Precision: -"
                AltTXT.Text = "Altitude: -"
                SpeedTXT.Text = "Speed: -"
                SatsTXT.Text = "Sattelites: -"
                DTW.Text = "Destination: N/A"
                'Make sure distance and bearing is on ZERO
                BearingValue = 0

            End If

            '-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=

            'Sexagesimal
            If DecSexa Then

                'Labels and keyboard switching options
                WPLat.Visible = False
                WPLon.Visible = False
                LatSec.Visible = True
                LatDeg.Visible = True
                LatMin.Visible = True
                LonSec.Visible = True
                LonDeg.Visible = True
                LonMin.Visible = True

            End If

            '-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=

            'Check if configured to standard units (Kilometr or Miles) and set variables
            SetUnits()

            '-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=

            'Load compass direction images (after loading configuration - it contains compass version to load)
            BackGround.Image = New Bitmap(CurrentFolder & "/Compass/" & CompassDir & "/Background.jpg")
            Compass.Image = New Bitmap(CurrentFolder & "/Compass/" & CompassDir & "/0.jpg")

            'Set focus to main form directly in case of the keypad interruption
            Compass.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Keeps the backlight on
    ''' </summary>
    Private Sub SystemIdleTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemIdleTimer.Tick

        'Idle timer
        If CloseApp = False Then

            Call IdleTimerReset()
            'Keep the backlight on
            SetDevicePower("BKL1:", POWER_NAME, DevicePowerState.D0)

        Else

            SystemIdleTimer.Enabled = False

        End If

    End Sub

    'On mouse down
    Private Sub Form1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, Page2.MouseDown, Page1.MouseDown, Compass.MouseDown, BackGround.MouseDown, Page4.MouseDown, DetectorBack.MouseDown, DetectorBar.MouseDown, LevelBack.MouseDown, Page2Background.MouseDown, OptionsBack.MouseUp

        ' Screen coordinate, compared with the release point in Form1_MouseUp.
        DownMouseX = Control.MousePosition.X

    End Sub

    'Hide a page to left position by the amount of pixels
    Private Sub MovePage(ByVal Page As Byte, ByVal Pixels As Integer)

        Select Case Page

            Case 1

                Page1.Left += Pixels

            Case 2

                Page2.Left += Pixels

            Case 3

                Page3.Left += Pixels

            Case 4

                Page4.Left += Pixels

            Case 5

                Page5.Left += Pixels

            Case 6

                Page6.Left += Pixels

        End Select

    End Sub

    'Slide pages (First to go left, second shows)
    Private Sub Sliding(ByVal First As Byte, ByVal Second As Byte, ByVal Pixels As Integer)

        'Expand the targeted amount of pixels by 80, so it could be divided into 6 pieces (an animated slide effect)
        Pixels *= 80
        Dim Sw As New Stopwatch
        'Used to have the same slide speed when processors are faster or slower
        Sw.Start()

        For Times As Integer = 1 To 6

            'First hides, second shows
            MovePage(First, Pixels)
            ' Guards against moving one page twice if both arguments name the same page.
            If First <> Second Then MovePage(Second, Pixels)

            ' Each step takes at least 20 ms, so a slide takes at least about 120 ms. The watch
            ' restarts before Refresh, so drawing time counts toward the next step.
            If Sw.ElapsedMilliseconds < 20 Then
                'Sleep and wait for the 20ms to come
                System.Threading.Thread.Sleep(20 - Sw.ElapsedMilliseconds)
            End If

            'Reset, start over again
            Sw.Reset()
            Sw.Start()
            Me.Refresh()

        Next

    End Sub

    'Set the position of the page immediately
    Private Sub PagePosSet(ByVal Page As Byte, ByVal Pixels As Integer)

        ' Sliding moves a page 6 × 80 = 480 px, so 960 jumps a page from one side of the screen
        ' straight to the other without animating. PagePosition keeps -1, 1 or 0 (0 means on
        ' screen).
        MovePage(Page, Pixels * 960)
        PagePosition(Page) = Pixels

    End Sub

    'On mouse up - when screen is pressed(released)
    Private Sub Form1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, Page2.MouseUp, Page1.MouseUp, Compass.MouseUp, BackGround.MouseUp, Page4.MouseUp, DetectorBack.MouseUp, DetectorBar.MouseUp, LevelBack.MouseUp, Page2Background.MouseUp

        UpMouseX = Control.MousePosition.X

        'Screen is moved at least 150 pixels in either direction
        If Math.Abs(DownMouseX - UpMouseX) > 150 Then

            Dim LastPage As Integer
            Dim Direction As Integer
            'Who's the daddy of the Free World? (Right or Left)
            'Screen pressed to the bottom-Screen drawn to the left
            If UpMouseX < DownMouseX Then

                Direction = -1
                LastPage = ActivePage + 1

            Else

                Direction = 1
                LastPage = ActivePage - 1

            End If

            'Since they are from 1 to 4, we need some logic
            If LastPage = 0 Then LastPage = 4
            If LastPage = 5 Then LastPage = 1

            'If the next page is in the reversed position, and needs position correction
            If PagePosition(LastPage) = Direction Then

                PagePosSet(LastPage, -Direction)

            End If

            'Stop the detector if switching pages in the middle of the detectoin
            If ActivePage = 4 And MetalDetectorTimer.Enabled Then

                MetalDetectorTimer.Enabled = False
                ' Stopping the detector mid-run resets its button and bar, the same as pressing
                ' stop.
                Detector_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/startdetector_up.jpg")
                DetectorBar.Width = 0

            End If

            'Disable the timer if moving away from page 1
            If ActivePage = 1 Then CompassTimer.Enabled = False
            If ActivePage = 3 Then LevelTimer.Enabled = False

            'Replace pages
            Sliding(ActivePage, LastPage, Direction)
            ' Record where the old page was parked so the next swipe can tell whether it needs a
            ' jump.
            PagePosition(ActivePage) = Direction
            PagePosition(LastPage) = Nothing
            ActivePage = LastPage

            'Turn the neede timer back on
            If ActivePage = 1 Then CompassTimer.Enabled = True
            If ActivePage = 3 Then LevelTimer.Enabled = True

            'Vibrate
            Call Vibrate()

        End If

        'Reset some values
        DownMouseX = Nothing
        UpMouseX = Nothing

    End Sub

    ''' <summary>
    ''' Stores the latest GPS data when the coordinates change
    ''' </summary>
    Private Sub GPSMovementHandler(ByVal sender As Object, ByVal Args As LocationChangedEventArgs) Handles GPS.LocationChanged

        '-=All that this sub does is just to minimize the GPSMovementHandler's delay=

        GPSDatas = Args
        ' Only the newest args are kept; GPSTimer_Tick shows them on its next tick, so fixes
        ' arriving between ticks are dropped.
        GPSDatasHere = True

    End Sub

    ''' <summary>
    ''' Set units
    ''' </summary>
    Private Sub SetUnits()

        'Nautic
        If NAUTICALCHECK Then

            'Nodes
            SpeedUnit = " knots"
            ' Speed is multiplied by SpeedX, so it is taken as knots: 10 knots gives 18.52 kmh or
            ' 11.51 mph. Altitude is taken as metres: 100 m gives 328 feet or 54.7 fathom.
            SpeedX = 1
            AltUnit = " fathom"
            'Fathom/m
            AltX = 0.54680663

            DistanceUnitCode = "N"c
            DistanceUnit = " n-miles"

        End If

        'Kilometers
        If KMCHECK Then

            'Kilometers
            SpeedUnit = " kmh"
            SpeedX = 1.852
            AltUnit = " m"
            AltX = 1

            DistanceUnitCode = "K"c
            DistanceUnit = " km"

        End If

        'Miles
        If MILESCHECK Then

            'Miles
            SpeedUnit = " mph"
            SpeedX = 1.151
            AltUnit = " feet"
            AltX = 3.28084

            DistanceUnitCode = "M"c
            DistanceUnit = " miles"

        End If

    End Sub

    ''' <summary>
    ''' Grab the SuperStrongPower from GPS
    ''' </summary>
    Private Sub GPSTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPSTimer.Tick


        If CloseApp = False Then

            If GPSDatasHere Then

                ' Cleared before the update, so a fix that arrives during this tick shows on the
                ' next one; the local copy keeps this tick to one fix.
                GPSDatasHere = False
                Dim GPSDatas As LocationChangedEventArgs = Me.GPSDatas

                'Read the available GPS data
                'I use reference letters for the distance vincenty function
                If GPSDatas.Position.Latitude < 0 Then
                    LatRef = "S"
                Else
                    LatRef = "N"
                End If
                If GPSDatas.Position.Longitude < 0 Then
                    LonRef = "W"
                Else
                    LonRef = "E"
                End If
                AltTXT.Text = "Altitude: " & (GPSDatas.Position.SeaLevelAltitude * AltX).ToString & AltUnit

                If DecSexa = False Then

                    'Decimal converter
                    LatTXT.Text = Math.Abs(GPSDatas.Position.Latitude).ToString("#0.000000") & " " & LatRef
                    LongTXT.Text = Math.Abs(GPSDatas.Position.Longitude).ToString("#0.000000") & " " & LonRef

                Else

                    'Sexagesimal converter
                    LatTXT.Text = GPSDatas.Position.LatitudeInDegreesMinutesSeconds.Degrees.ToString() & "° " & GPSDatas.Position.LatitudeInDegreesMinutesSeconds.Minutes.ToString() & "' " & GPSDatas.Position.LatitudeInDegreesMinutesSeconds.Seconds.ToString("#0.000") & """"
                    LongTXT.Text = GPSDatas.Position.LongitudeInDegreesMinutesSeconds.Degrees.ToString() & "° " & GPSDatas.Position.LongitudeInDegreesMinutesSeconds.Minutes.ToString() & "' " & GPSDatas.Position.LongitudeInDegreesMinutesSeconds.Seconds.ToString("#0.000") & """"
                    'Smaller font for longer numbers
                    Static SmallFont As New Font("Tahoma", 8, FontStyle.Regular)
                    Static NormalFont As New Font("Tahoma", 9, FontStyle.Regular)

                    ' Longer than 15 characters switches to 8 pt so the text fits the label.
                    If LongTXT.Text.Length > 15 Then
                        LongTXT.Font = SmallFont
                    Else
                        LongTXT.Font = NormalFont
                    End If

                    If LatTXT.Text.Length > 15 Then
                        LatTXT.Font = SmallFont
                    Else
                        LatTXT.Font = NormalFont
                    End If

                End If

                ' A waypoint with either coordinate exactly 0 counts as unset, as does a current
                ' latitude of exactly 0. In those cases distance and BearingValue keep their
                ' previous values.
                If WP.Latitude <> 0 And WP.Longitude <> 0 And GPSDatas.Position.Latitude <> 0 Then

                    'Distance to destination (multiplied to meet conditions if necessary)
                    DTW.Text = "Destination: " & DistVincenty(GPSDatas.Position.Latitude, GPSDatas.Position.Longitude, WP.Latitude, WP.Longitude, DistanceUnitCode).ToString("#0.000") & DistanceUnit
                    'Get bearing
                    BearingValue = Convert.ToDouble(Bearing(GPSDatas.Position.Latitude, GPSDatas.Position.Longitude, WP.Latitude, WP.Longitude))

                End If

                'Full Speed Ahead
                SpeedTXT.Text = "Speed: " & (GPSDatas.Position.Speed * SpeedX).ToString("#0.00") & SpeedUnit

                'Sattelites info
                SatsTXT.Text = "Sattelites: " & GPSDatas.Position.SatelliteCount.ToString & " / " & GPSDatas.Position.SatellitesInViewCount.ToString

                'Precision estimation
                Select Case GPSDatas.Position.PositionDilutionOfPrecision

                    Case Is <= 1
                        PrecisionTXT.Text = "Precision: Ideal"
                    Case Is <= 2
                        PrecisionTXT.Text = "Precision: Excellent"
                    Case Is <= 5
                        PrecisionTXT.Text = "Precision: Good"
                    Case Is <= 10
                        PrecisionTXT.Text = "Precision: Moderate"
                    Case Is <= 20
                        PrecisionTXT.Text = "Precision: Fair"
                    Case Is > 20
                        PrecisionTXT.Text = "Precision: Poor"

                End Select

            End If

        Else

            GPSTimer.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Calculate how much is some location is from yours (orthodrome)
    ''' </summary>
    ''' <remarks></remarks>
    Private Function DistHaversine(ByVal lat1 As Single, ByVal lon1 As Single, ByVal lat2 As Single, ByVal lon2 As Single, ByVal unit As Char) As Double

        Dim dlat As Double = deg2rad(lat2 - lat1)
        Dim dlong As Double = deg2rad(lon2 - lon1)
        Dim hav As Double = Math.Sin(dlat / 2) * Math.Sin(dlat / 2) + Math.Cos(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * Math.Sin(dlong / 2) * Math.Sin(dlong / 2)
        Dim centralAngle As Double = 2 * Math.Atan2(Math.Sqrt(hav), Math.Sqrt(1 - hav))
        ' 6371 km is the mean Earth radius. The result stays in km unless unit is M or N.
        Dim dist As Double = 6371 * centralAngle
        Select Case UCase(unit)
            Case "M"c ' Miles
                dist = dist * 0.621371192
            Case "N"c ' Nautical Miles
                dist = dist * 0.539956803
        End Select

        Return dist

    End Function

    ''' <summary>
    ''' Calculate how much is some location is from yours (ellipsoid)
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DistVincenty(ByVal lat1 As Single, ByVal lon1 As Single, ByVal lat2 As Single, ByVal lon2 As Single, ByVal unit As Char) As Double



        ' WGS-84 semi-major and semi-minor axes in metres; flattening comes out at about
        ' 1/298.257.
        Dim semiMajor As Double = 6378137
        Dim semiMinor As Double = 6356752.3142
        Dim flattening As Double = (semiMajor - semiMinor) / semiMajor

        ' 57.29577951 is 180/π, converting degrees to radians.
        Dim lat1Rad As Double = lat1 / 57.29577951
        Dim lat2Rad As Double = lat2 / 57.29577951
        Dim lon1Rad As Double = lon1 / 57.29577951
        Dim lon2Rad As Double = lon2 / 57.29577951
        Dim lonDiff As Double = lon2Rad - lon1Rad
        Dim A_ As Double = 0.0
        Dim B_ As Double = 0.0
        Dim sigma As Double = 0.0
        Dim deltaSigma As Double = 0.0

        Dim U1 As Double = Math.Atan((1 - flattening) * Math.Tan(lat1Rad))
        Dim U2 As Double = Math.Atan((1 - flattening) * Math.Tan(lat2Rad))
        Dim sinU1 As Double = Math.Sin(U1)
        Dim cosU1 As Double = Math.Cos(U1)
        Dim sinU2 As Double = Math.Sin(U2)
        Dim cosU2 As Double = Math.Cos(U2)

        Dim lambda As Double = lonDiff
        Dim lambdaP As Double = 2 * Math.PI
        Dim iterLimit As Double = 20

        Dim sinSigma As Double = 0.0
        Dim cosSigma As Double = 0.0
        Dim cos2SigmaM As Double = 0.0
        Dim cosSqAlpha As Double = 0.0

        ' Iterates until lambda changes by less than 1e-12 radians, or stops after 20 passes
        ' whatever the change.
        While (Math.Abs(lambda - lambdaP) > 1.0 / 1000000000000 And iterLimit > 0)

            Dim sinLambda As Double = Math.Sin(lambda)
            Dim cosLambda As Double = Math.Cos(lambda)
            sinSigma = Math.Sqrt((cosU2 * sinLambda) * (cosU2 * sinLambda) + _
                        (cosU1 * sinU2 - sinU1 * cosU2 * cosLambda) * (cosU1 * sinU2 - sinU1 * cosU2 * cosLambda))
            ' The same point twice: no distance.
            If sinSigma = 0 Then Return 0

            cosSigma = sinU1 * sinU2 + cosU1 * cosU2 * cosLambda
            sigma = Math.Atan2(sinSigma, cosSigma)

            Dim alpha As Double = Math.Asin(cosU1 * cosU2 * sinLambda / sinSigma)
            cosSqAlpha = Math.Cos(alpha) * Math.Cos(alpha)
            cos2SigmaM = cosSigma - 2 * sinU1 * sinU2 / cosSqAlpha
            Dim correction As Double = flattening / 16 * cosSqAlpha * (4 + flattening * (4 - 3 * cosSqAlpha))
            lambdaP = lambda
            lambda = lonDiff + (1 - correction) * flattening * Math.Sin(alpha) * (sigma + correction * sinSigma * (cos2SigmaM + correction * cosSigma * (-1 + 2 * cos2SigmaM * cos2SigmaM)))
            iterLimit -= 1

        End While

        Dim uSq As Double = cosSqAlpha * (semiMajor * semiMajor - semiMinor * semiMinor) / (semiMinor * semiMinor)
        ' A_ and B_ are the series coefficients of Vincenty's inverse formula in terms of uSq.
        A_ = 1 + uSq / 16384 * (4096 + uSq * (-768 + uSq * (320 - 175 * uSq)))
        B_ = uSq / 1024 * (256 + uSq * (-128 + uSq * (74 - 47 * uSq)))
        deltaSigma = B_ * sinSigma * (cos2SigmaM + B_ / 4 * (cosSigma * (-1 + 2 * cos2SigmaM * cos2SigmaM) - B_ / 6 * cos2SigmaM * (-3 + 4 * sinSigma * sinSigma) * (-3 + 4 * cos2SigmaM * cos2SigmaM)))
        Dim ss As Double = semiMinor * A_ * (sigma - deltaSigma)
        ' The unit character decides the return unit: M gives miles, N nautical miles, anything
        ' else kilometres.
        Dim ssKms As Double = ss / 1000

        Select Case UCase(unit)
            Case "M"c ' Miles
                ssKms = ssKms * 0.621371192
            Case "N"c ' Nautical Miles
                ssKms = ssKms * 0.539956803
        End Select

        Return ssKms ' in kms

    End Function

    ''' <summary>
    ''' When SET is clicked to define a waypoint according to the values
    ''' </summary>
    Private Sub SetWaypoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetWP_Button.Click

        If DecSexa Then

            If LatDeg.Text <> "" And LatMin.Text <> "" And LatSec.Text <> "" And LonDeg.Text <> "" And LonMin.Text <> "" And LonSec.Text <> "" Then

                ' The three fields are joined with spaces into one string for Sexagesimal2Decimal.
                WP.Latitude = Sexagesimal2Decimal(LatDeg.Text & " " & LatMin.Text & " " & LatSec.Text)
                WP.Longitude = Sexagesimal2Decimal(LonDeg.Text & " " & LonMin.Text & " " & LonSec.Text)
                'Activate the delete button when the value is set
                DeleteWP_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/delwaypoint_up.jpg")
                DeleteWP_Button.Enabled = True
                SetWP_Button.Focus()

            Else

                MessageBox.Show("No coordinates! Define a waypoint by coordinates first.", "O2Compass")

            End If

        Else

            If WPLat.Text <> "" And WPLon.Text <> "" Then

                ' Val reads only '.' as a decimal separator, so commas are swapped first. Val
                ' stops at the first character it cannot read and gives 0 for text with no number,
                ' which then counts as no waypoint.
                WPLat.Text = WPLat.Text.Replace(",", ".")
                WPLon.Text = WPLon.Text.Replace(",", ".")
                WP.Latitude = Val(WPLat.Text)
                WP.Longitude = Val(WPLon.Text)
                'Activate the delete button when the value is set
                DeleteWP_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/delwaypoint_up.jpg")
                DeleteWP_Button.Enabled = True
                SetWP_Button.Focus()

            Else

                MessageBox.Show("No coordinates! Define a waypoint by coordinates first.", "O2Compass")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Degrees to Radian
    ''' </summary>
    ''' <param name="Deg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function deg2rad(ByVal Deg As Object) As Double

        ' Deg is Object and is multiplied late-bound; for example, 180 gives π.
        Return (Deg * PI) / 180

    End Function

    ''' <summary>
    ''' Radian to Degrees
    ''' </summary>
    ''' <param name="Rad"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function rad2deg(ByVal Rad As Object) As Double

        Return (Rad * 180) / PI

    End Function

    ''' <summary>
    ''' Get the direction by coordinates
    ''' </summary>
    ''' <param name="lat1">Your latitude</param>
    ''' <param name="lon1">Your longitude</param>
    ''' <param name="lat2">Destination latitude</param>
    ''' <param name="lon2">Destination longitude</param>
    ''' <returns>Direction (in degrees)</returns>
    ''' <remarks>My own approach</remarks>
    Public Function Bearing(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As String


        Dim lat1_ As Double = lat1 * RAD
        Dim lat2_ As Double = lat2 * RAD
        Dim lon1_ As Double = lon1 * RAD
        Dim lon2_ As Double = lon2 * RAD
        ' lon1 - lon2 flips the sign of the usual forward azimuth. The branches below map it back
        ' into 0..360: due east gives 90, due west gives -(-90) → 360 - 90 = 270.
        Dim angle As Double = Math.Atan2(Math.Sin(lon1_ - lon2_) * Math.Cos(lat2_), Math.Cos(lat1_) * _
        Math.Sin(lat2_) - Math.Sin(lat1_) * Math.Cos(lat2_) * Math.Cos(lon1_ - lon2_)) Mod (2 * Math.PI)
        Dim result As Double = angle / RAD

        If result < 0 Then

            result *= -1

        ElseIf result > 0 Then

            result = 360 - result

        End If

        ' Returned as text with two decimals; GPSTimer_Tick converts it back to Double.
        Return result.ToString("#0.00")

    End Function

    ''' <summary>
    ''' Delete the current waypoint
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteWP_Button.Click

        ' Clearing to 0,0 marks the waypoint as unset for GPSTimer_Tick and Compass_Paint.
        If MessageBox.Show("Do you really want to delete the waypoint?", "O2Compass", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

            WP.Latitude = 0
            WP.Longitude = 0
            DTW.Text = "Destination: N/A"
            DeleteWP_Button.Enabled = False
            DeleteWP_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/delwaypoint_disable.jpg")
            Compass.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Renew bubble level info
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LevelTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LevelTimer.Tick

        If CloseApp = False Then

            Smi3DOrientationGetPosition(position)
            PitchTXT.Text = position.Pitch & "°"
            RollTXT.Text = position.Roll & "°"

            'Dont allow overflow
            If position.Pitch > 90 Then position.Pitch = 90 - (position.Pitch - 90)
            If position.Pitch < -90 Then position.Pitch = -90 - (position.Pitch + 90)

            'Position the vertical bubble
            BubbleVert.Top = 416 + position.Pitch * 2
            'Position of the horizontal bubble
            BubbleHoriz.Left = (Page3.Width / 2) - (BubbleHoriz.Width / 2) - (position.Roll * 2.2)

        Else

            LevelTimer.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' WP values have a filter input
    ''' </summary>
    Private Sub WPLat_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WPLon.GotFocus, WPLat.GotFocus, LatSec.GotFocus, LatMin.GotFocus, LatDeg.GotFocus, LonSec.GotFocus, LonMin.GotFocus, LonDeg.GotFocus

        ' The input panel is enabled only while a waypoint field has focus.
        InputPanel1.Enabled = True

    End Sub

    ''' <summary>
    ''' No filter when WP values are not inserted
    ''' </summary>
    Private Sub WPLat_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WPLon.LostFocus, WPLat.LostFocus, LatSec.LostFocus, LatMin.LostFocus, LatDeg.LostFocus, LonSec.LostFocus, LonMin.LostFocus, LonDeg.LostFocus

        InputPanel1.Enabled = False

    End Sub

    ''' <summary>
    ''' To draw a waypoint needle direction on the top of compass
    ''' </summary>
    Private Sub Compass_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Compass.Paint

        'Draw the Waypoint needle direction only if it is defined
        If BearingValue <> 0 And WP.Latitude <> 0 And WP.Longitude <> 0 Then

            Dim WP_X As Double = Compass.Width / 2
            Dim WP_Y As Double = Compass.Height / 2
            Dim WP_fromAngle As Short = Nothing
            Dim WP_fromAngleBack As Integer = Nothing

            ' Screen angle of the needle base; the red tip is drawn at this angle + 180°. For
            ' example, with Heading 30 and BearingValue 120 the angle is 180, so the tip points
            ' 90° clockwise from screen up, to the right. The Short type rounds to whole degrees.
            WP_fromAngle = -(Heading - BearingValue)
            WP_fromAngle += 90
            If WP_fromAngle < 0 Then WP_fromAngle += 360
            If WP_fromAngle >= 360 Then WP_fromAngle -= 360

            Dim WP_BackDirection As Integer = WP_fromAngle + 90
            If WP_BackDirection < 0 Then WP_BackDirection += 360
            If WP_BackDirection >= 360 Then WP_BackDirection -= 360

            ' Perpendicular direction for the needle's base corners, which sit 0.15 of the needle
            ' length to either side of the centre.
            WP_fromAngleBack = WP_fromAngle - 90
            If WP_fromAngleBack < 0 Then WP_fromAngleBack += 360
            If WP_fromAngleBack >= 360 Then WP_fromAngleBack -= 360

            Dim CosS As Double = Math.Cos(deg2rad(WP_fromAngle)) * WP_needle_length_big
            Dim SinS As Double = Math.Sin(deg2rad(WP_fromAngle)) * WP_needle_length_big
            Dim SinL As Double = Math.Sin(deg2rad(WP_fromAngleBack)) * 0.15 * WP_needle_length_big
            Dim CosL As Double = Math.Cos(deg2rad(WP_fromAngleBack)) * 0.15 * WP_needle_length_big

            ' Red tip: the point opposite the S end, mirrored through the centre.
            Dim CosM_Back As Double = 0 - CosS
            Dim SinM_Back As Double = 0 - SinS

            Dim SinL_Back As Double = 0 - SinL
            Dim CosL_Back As Double = 0 - CosL

            Dim WP_Needle(3) As Point
            Dim WP_NeedleBack(3) As Point

            CosM_Back += WP_X
            SinM_Back += WP_Y
            CosS += WP_X
            SinS += WP_Y
            CosL += WP_X
            SinL += WP_Y
            CosL_Back += WP_X
            SinL_Back += WP_Y

            WP_Needle(0).X = CosM_Back
            WP_Needle(0).Y = SinM_Back

            WP_Needle(1).X = CosL
            WP_Needle(1).Y = SinL

            WP_Needle(2).X = CosL_Back
            WP_Needle(2).Y = SinL_Back

            WP_NeedleBack(0).X = CosS
            WP_NeedleBack(0).Y = SinS

            WP_NeedleBack(1).X = CosL
            WP_NeedleBack(1).Y = SinL

            WP_NeedleBack(2).X = CosL_Back
            WP_NeedleBack(2).Y = SinL_Back

            ' Red triangle toward the waypoint, blue triangle the opposite way. Both share the
            ' same base and are semi-transparent (alpha 0x78).
            Dim NeedleCoordinates() As Point = {WP_Needle(0), WP_Needle(1), WP_Needle(2)}
            e.Graphics.DrawPolygon(BigPen, NeedleCoordinates)
            Dim brush As New SolidBrush(Color.FromArgb(&H78FF0000))
            e.Graphics.FillPolygon(brush, NeedleCoordinates)
            brush.Dispose()

            Dim NeedleBackgroundCoordinates() As Point = {WP_NeedleBack(0), WP_NeedleBack(1), WP_NeedleBack(2)}
            e.Graphics.DrawPolygon(SmallPen, NeedleBackgroundCoordinates)
            Dim BackgroundBrush As New SolidBrush(Color.FromArgb(&H780000FF))
            e.Graphics.FillPolygon(BackgroundBrush, NeedleBackgroundCoordinates)
            BackgroundBrush.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Start the metal detection (magnetometer change)
    ''' </summary>
    Private Sub Detector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detector_Button.Click

        If MetalDetectorTimer.Enabled = True Then

            MetalDetectorTimer.Enabled = False
            LevelTimer.Enabled = True
            Detector_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/startdetector_up.jpg")
            DetectorBar.Width = 0
            DetectorBar.Refresh()

        Else

            'Get top value
            Smi3DOrientationGetPosition(position)
            DetectorStartValue = position.Heading
            LevelTimer.Enabled = False
            MetalDetectorTimer.Enabled = True
            Detector_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/stopdetector_up.jpg")

        End If

    End Sub

End Class
