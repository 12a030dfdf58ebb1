' Runs the options, skins and metal-detector pages of the form. The detector timer reads the
' device orientation from a native library into the shared position field and draws the change
' from DetectorStartValue as a bar width. Button handlers swap _dn and _up images on press and
' release. The check-box style options keep a Boolean flag and a Checked or Unchecked image in
' step, and the unit choice then calls SetUnits. Skin lists load images by building a path under
' CurrentFolder from the selected item's text, and the Options and Skins menu items slide their
' pages in or out so that only one is open.
Imports Microsoft.WindowsMobile.Samples.Location

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Compass Vars
    'This structure holds the information retrieved from the compass service.
    ''' <summary>
    ''' This layout is filled in by the native library through ByRef, so the four Int16 fields must
    ''' keep this order and type.
    ''' </summary>
    Public Structure Smi3DOrientationPosition
        ''' <summary>
        ''' Heading is read by MetalDetectorTimer_Tick as the detector reading and by
        ''' CompassSkin_SelectedIndexChanged to pick a compass image.
        ''' </summary>
        Public Heading As Int16
        Public Pitch As Int16
        Public Roll As Int16
        Public Accuracy As Int16
    End Structure
    Public Structure WayPoint
        Public Latitude As Double
        Public Longitude As Double
    End Structure
    ''' <summary>
    ''' The structure is passed ByRef, so the native function writes straight into the caller's
    ''' position variable; the UInteger result is discarded by the callers in this file.
    ''' </summary>
    Private Declare Function Smi3DOrientationGetPosition Lib "SamsungMobilesdk_2.dll" (ByRef pos As Smi3DOrientationPosition) As UInteger


    ''' <summary>
    ''' Each member has an explicit value, with Unspecified at -1, so conversions to and from
    ''' Integer keep these exact numbers.
    ''' </summary>
    Public Enum DevicePowerState
        [Unspecified] = -1
        [D0] = 0
        [D1] = 1
        [D2] = 2
        [D3] = 3
        [D4] = 4
    End Enum
    ''' <summary>
    ''' The UInteger base type matches the OffOnBlink field of NotifyLedSettingsInfo, so a member
    ''' can be stored there without conversion.
    ''' </summary>
    Public Enum NotifyLedStatus As UInteger
        OFF = 0
        [ON] = 1
        BLINK = 2
    End Enum
    ''' <summary>
    ''' Sequential layout keeps the fields in declaration order when marshaled, so their order and
    ''' types must not change.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Public Class NotifyLedSettingsInfo
        Public LedNum As UInteger
        Public OffOnBlink As UInteger
        Public TotalCycleTime As Integer
        Public OnTime As Integer
        Public OffTime As Integer
        Public MetaCycleOn As Integer
        Public MetaCycleOff As Integer
    End Class
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Public Class NotifyLedCountInfo
        Public cLeds As Integer
    End Class
    'Set DectorTimer start Conditions

    Private Sub MetalDetectorTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetalDetectorTimer.Tick
        ' Once CloseApp is set, the next tick turns the timer off instead of reading the sensor.
        If CloseApp = False Then
            'Show magnetic stuff levels
            Smi3DOrientationGetPosition(position)
            Dim CurrentValue As Short = position.Heading
            Dim DiffValue As Short
            ' DetectorStartValue is the baseline heading. For example, a start of 100 and a
            ' current value of 130 give 30. There is no wrap at 360, so 5 against 355 gives 350,
            ' which is then clamped to 40.
            DiffValue = Math.Abs(DetectorStartValue - CurrentValue)
            If DiffValue > 40 Then
                DiffValue = 40
            End If
            ' VB's "/" gives a fractional result, so 30 / 40 = 0.75. The integer "\" operator
            ' would give only 0 or 1.
            Dim DivValue As Single = DiffValue / 40
            ' Continuing the example, 0.75 of a 200-pixel bar image makes the bar 150 pixels wide,
            ' and any difference of 40 or more fills it.
            DetectorBar.Width = DetectorBar.Image.Width * DivValue
            DetectorBar.Refresh()
        Else
            MetalDetectorTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Press loads the _dn image and release loads the _up image. Each event builds a new Bitmap
    ''' from the file.
    ''' </summary>
    Private Sub SetWP_Pic_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SetWP_Button.MouseDown
        Vibrate()
        SetWP_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/setwaypoint_dn.jpg")
    End Sub

    Private Sub SetWP_Pic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SetWP_Button.MouseUp
        SetWP_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/setwaypoint_up.jpg")
    End Sub

    Private Sub DeleteWP_Pic_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DeleteWP_Button.MouseDown
        ' A disabled delete button neither vibrates nor changes its image.
        If DeleteWP_Button.Enabled = True Then
            Vibrate()
            DeleteWP_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/delwaypoint_dn.jpg")
        End If
    End Sub

    Private Sub DeleteWP_Pic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DeleteWP_Button.MouseUp
        If DeleteWP_Button.Enabled = True Then
            DeleteWP_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/delwaypoint_up.jpg")
        End If
    End Sub

    Private Sub Detector_Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Detector_Button.MouseDown
        Vibrate()
        ' The image depends on whether the detector timer is running at the moment of the press:
        ' the stop image while it runs, the start image otherwise.
        If MetalDetectorTimer.Enabled = True Then
            Detector_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/stopdetector_dn.jpg")
        Else
            Detector_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/startdetector_dn.jpg")
        End If
    End Sub

    Private Sub Detector_Button_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Detector_Button.MouseUp
        If MetalDetectorTimer.Enabled = True Then
            Detector_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/stopdetector_up.jpg")
        Else
            Detector_Button.Image = New Bitmap(CurrentFolder & "/Images/Buttons/startdetector_up.jpg")
        End If
    End Sub

    ''' <summary>
    ''' Only the option that was checked before gets the Unchecked image. Then every flag is cleared
    ''' and only the flag named by Butt is set. A Butt other than "KM", "MILES" or "NAUTICAL" leaves
    ''' all three unchecked.
    ''' </summary>
    Private Sub SetRadioButtons(ByVal Butt As String)
        If KMCHECK = True Then
            KM.Image = New Bitmap(CurrentFolder & "/Images/Unchecked.jpg")
        End If
        If MILESCHECK = True Then
            MILES.Image = New Bitmap(CurrentFolder & "/Images/Unchecked.jpg")
        End If
        If NAUTICALCHECK = True Then
            NAUTICAL.Image = New Bitmap(CurrentFolder & "/Images/Unchecked.jpg")
        End If
        KMCHECK = False
        MILESCHECK = False
        NAUTICALCHECK = False
        If Butt = "KM" Then
            KMCHECK = True
        End If
        If Butt = "MILES" Then
            MILESCHECK = True
        End If
        If Butt = "NAUTICAL" Then
            NAUTICALCHECK = True
        End If
        If KMCHECK = True Then
            KM.Image = New Bitmap(CurrentFolder & "/Images/Checked.jpg")
        End If
        If MILESCHECK = True Then
            MILES.Image = New Bitmap(CurrentFolder & "/Images/Checked.jpg")
        End If
        If NAUTICALCHECK = True Then
            NAUTICAL.Image = New Bitmap(CurrentFolder & "/Images/Checked.jpg")
        End If
        ' SetUnits runs after the flags are settled, so it sees the new unit.
        SetUnits()
    End Sub

    Private Sub KM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KM.Click
        SetRadioButtons("KM")
        Vibrate()
    End Sub

    Private Sub MILES_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MILES.Click
        SetRadioButtons("MILES")
        Vibrate()
    End Sub

    Private Sub NAUTICAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NAUTICAL.Click
        SetRadioButtons("NAUTICAL")
        Vibrate()
    End Sub

    ''' <summary>
    ''' The flag and its image are flipped together, so SAVEWPCHECK always matches the picture
    ''' shown.
    ''' </summary>
    Private Sub SaveWP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveWP.Click
        If SAVEWPCHECK = False Then
            SaveWP.Image = New Bitmap(CurrentFolder & "/Images/Checked.jpg")
            SAVEWPCHECK = True
        Else
            SaveWP.Image = New Bitmap(CurrentFolder & "/Images/Unchecked.jpg")
            SAVEWPCHECK = False
        End If
        Vibrate()
    End Sub

    Private Sub SetWP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetWP.Click
        If SETWPCHECK = False Then
            SetWP.Image = New Bitmap(CurrentFolder & "/Images/Checked.jpg")
            SETWPCHECK = True
        Else
            SetWP.Image = New Bitmap(CurrentFolder & "/Images/Unchecked.jpg")
            SETWPCHECK = False
        End If
        Vibrate()
    End Sub

    ''' <summary>
    ''' Expects degrees, minutes and seconds separated by single spaces, for example "-12 30 36". If
    ''' a space is missing, IndexOf returns -1 and Substring throws.
    ''' </summary>
    Private Function Sexagesimal2Decimal(ByVal Coordinate As String) As Double
        'Get Degres
        Dim Degrees As String = Coordinate.Substring(0, Coordinate.IndexOf(" "))
        'Remove Degrees
        Coordinate = Coordinate.Substring(Coordinate.IndexOf(" ") + 1, Coordinate.Length - Coordinate.IndexOf(" ") - 1)
        'Get Mins
        Dim Mins As String = Coordinate.Substring(0, Coordinate.IndexOf(" "))
        'Remove Mins
        Coordinate = Coordinate.Substring(Coordinate.IndexOf(" ") + 1, Coordinate.Length - Coordinate.IndexOf(" ") - 1)
        'Get Secs
        Dim Secs As String = Coordinate.Substring(0, Coordinate.Length)
        ' Seconds may use a comma or a point, because they are parsed with the invariant culture.
        ' Degrees and minutes are parsed with the current culture.
        Secs = Secs.Replace(",", ".")
        'Convert to 0-0.9999999(One Degree)
        Dim DegreesToFraction As Double = (Convert.ToDouble(Mins) + (Convert.ToDouble(Secs, Globalization.CultureInfo.InvariantCulture) / 60)) / 60
        ' South and west take the sign of the degrees, "-0" included.
        If Degrees.StartsWith("-") Then DegreesToFraction = -DegreesToFraction

        'Result is Degree + NewFraction
        Dim DecimalDegree As Double = Convert.ToDouble(Degrees) + DegreesToFraction

        ' For "-12 30 36", the fraction is (30 + 36/60) / 60 = 0.51. It is negated because the
        ' degrees text starts with "-", so the result is -12 + -0.51 = -12.51. For "-0 30 0", the
        ' string check still gives -0.5.
        Return DecimalDegree
    End Function

    ''' <summary>
    ''' DecSexa True shows the six degree, minute and second boxes and hides WPLat and WPLon. False
    ''' does the reverse.
    ''' </summary>
    Private Sub DecimalSexa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecimalSexa.Click
        If DecSexa = False Then
            DecimalSexa.Image = New Bitmap(CurrentFolder & "/Images/Checked.jpg")
            DecSexa = True
            WPLat.Visible = False
            WPLon.Visible = False
            LatSec.Visible = True
            LatDeg.Visible = True
            LatMin.Visible = True
            LonSec.Visible = True
            LonDeg.Visible = True
            LonMin.Visible = True
        Else
            DecimalSexa.Image = New Bitmap(CurrentFolder & "/Images/Unchecked.jpg")
            DecSexa = False
            LatDeg.Visible = False
            LatMin.Visible = False
            LatSec.Visible = False
            LonDeg.Visible = False
            LonMin.Visible = False
            LonSec.Visible = False
            WPLat.Visible = True
            WPLon.Visible = True
        End If
        Vibrate()
    End Sub

    'Setup GPS Vars
    ''' <summary>
    ''' The timer is enabled only after GPS.Open and disabled before GPS.Close, so it only runs
    ''' while the device is open.
    ''' </summary>
    Private Sub GPSonoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPSonoff.Click
        If GPSWork = False Then
            GPSonoff.Image = New Bitmap(CurrentFolder & "/Images/Checked.jpg")
            GPSWork = True
            GPS.Open()
            GPSTimer.Enabled = True
        Else
            GPSonoff.Image = New Bitmap(CurrentFolder & "/Images/Unchecked.jpg")
            GPSWork = False
            GPSTimer.Enabled = False
            GPS.Close()
            ' Clearing the labels and setting BearingValue to 0 keeps the last fix from staying on
            ' screen once the device is closed.
            LatTXT.Text = "GPS State:"
            LongTXT.Text = "Turned OFF"
            PrecisionTXT.Text = "Precision: -"
            AltTXT.Text = "Altitude: -"
            SpeedTXT.Text = "Speed: -"
            SatsTXT.Text = "Sattelites: -"
            DTW.Text = "Destination: N/A"
            BearingValue = 0
        End If
        Vibrate()
    End Sub

    Private Sub CompassSkin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompassSkin.SelectedIndexChanged
        ' The selected item's text names a folder under Compass that must hold Background.jpg and
        ' the numbered heading images.
        CompassDir = CompassSkin.Items(CompassSkin.SelectedIndex)
        BackGround.Image = New Bitmap(CurrentFolder & "/Compass/" & CompassDir & "/Background.jpg")
        'Set Img Name(Divide by 2 is to make it like a 360degree compass)
        'NO vibrate. This is immediate effect.  
        imgName = ((360 - position.Heading) \ 2)

        ' '' Set compass Img 
        Dim CompImg As New Bitmap(CurrentFolder & "/Compass/" & CompassDir & "/" & imgName & ".jpg")
        ' For example, a heading of 90 gives (360 - 90) \ 2 = 135, so "135.jpg" is loaded from the
        ' skin folder, and 91 gives 134, as in CompassTimer_Tick.
        Compass.Image = CompImg
    End Sub

    ''' <summary>
    ''' The item text is used as the file name under Backgrounds/Level. A missing file makes the
    ''' Bitmap constructor throw. The three handlers below follow the same pattern with their own
    ''' subfolders.
    ''' </summary>
    Private Sub LevelBacks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LevelBacks.SelectedIndexChanged
        Dim img As String
        img = CurrentFolder + "/Backgrounds/Level/" + LevelBacks.Items(LevelBacks.SelectedIndex) + ".jpg"
        LevelBack.Image = New Bitmap(img)
    End Sub

    Private Sub WayPointBack_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WayPointBack.SelectedIndexChanged
        Dim img As String
        img = CurrentFolder + "/Backgrounds/Waypoint/" + WayPointBack.Items(WayPointBack.SelectedIndex) + ".jpg"
        Page2Background.Image = New Bitmap(img)
    End Sub

    Private Sub OptionsBackground_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsBackground.SelectedIndexChanged
        Dim img As String
        img = CurrentFolder + "/Backgrounds/Options/" + OptionsBackground.Items(OptionsBackground.SelectedIndex) + ".jpg"
        OptionsBack.Image = New Bitmap(img)
    End Sub

    Private Sub SkinsBackground_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkinsBackground.SelectedIndexChanged
        Dim img As String
        img = CurrentFolder + "/Backgrounds/SkinPage/" + SkinsBackground.Items(SkinsBackground.SelectedIndex) + ".jpg"
        SkinsBack.Image = New Bitmap(img)
    End Sub

    ''' <summary>
    ''' Loads the page background and a bar image with the same name from the Bar subfolder.
    ''' </summary>
    Private Sub MetalDetectorBack_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetalDetectorBack.SelectedIndexChanged
        Dim img As String
        img = CurrentFolder + "/Backgrounds/Detector/" + MetalDetectorBack.Items(MetalDetectorBack.SelectedIndex) + ".jpg"
        DetectorBack.Image = New Bitmap(img)
        Dim imgbar As String
        imgbar = CurrentFolder + "/Backgrounds/Detector/Bar/" + MetalDetectorBack.Items(MetalDetectorBack.SelectedIndex) + ".jpg"
        DetectorBar.Image = New Bitmap(imgbar)
        ' Width starts at 0, so the bar is empty until the next detector tick sets it from the
        ' image width.
        DetectorBar.Width = 0
        DetectorBar.Height = DetectorBar.Image.Height
        ' Centres the bar on a 480-pixel width. For example, a 200-pixel image gives 240 - 100 =
        ' 140.
        DetectorBar.Left = (480 / 2) - (DetectorBar.Image.Width / 2)
    End Sub

    ''' <summary>
    ''' If the Skins page is open, it is first slid back with direction 1. The Options page then
    ''' slides with -1 when opening and 1 when closing. Switching straight from Skins vibrates
    ''' twice.
    ''' </summary>
    Private Sub OptionsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsMenu.Click
        Page5.BringToFront()
        If SkinsMenu.Checked = True Then
            SkinsMenu.Checked = False
            Sliding(6, 6, 1)
            Vibrate()
        End If

        If OptionsMenu.Checked = False Then
            OptionsMenu.Checked = True
            Sliding(5, 5, -1)
        Else
            OptionsMenu.Checked = False
            Sliding(5, 5, 1)
        End If
        Vibrate()
    End Sub

    ''' <summary>
    ''' Mirrors OptionsMenu_Click with pages 6 and 5 swapped, so at most one of the two menus stays
    ''' checked.
    ''' </summary>
    Private Sub SkinsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkinsMenu.Click
        Page6.BringToFront()
        If OptionsMenu.Checked = True Then
            OptionsMenu.Checked = False
            Sliding(5, 5, 1)
            Vibrate()
        End If

        If SkinsMenu.Checked = False Then
            SkinsMenu.Checked = True
            Sliding(6, 6, -1)
        Else
            SkinsMenu.Checked = False
            Sliding(6, 6, 1)
        End If
        Vibrate()
    End Sub

    Private Sub MinimizeMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinimizeMenu.Click
        ' Only starts MinimizeTimer. The minimizing is done by that timer's tick.
        MinimizeTimer.Enabled = True
    End Sub
End Class
