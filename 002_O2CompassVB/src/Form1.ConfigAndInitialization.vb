' Restores the user's saved settings from config.ini and lays out the form's pages, compass, level
' and buttons. The initialization methods size controls from loaded images and fill the background
' and skin lists from the names of files and folders under CurrentFolder. LoadConfig then reads
' config.ini one line per field in a fixed order, matches saved names against those lists, and
' rebuilds the waypoint in WP from text boxes. Page sizes come from CalibrationPic.Image, which
' CompassInit and LevelInitialization also read, so PagesInitialization has to run before them.
' Any exception during loading drops LoadConfig into a defaults branch instead of stopping
' startup.
Imports Microsoft.WindowsCE.Forms
Imports Microsoft.WindowsMobile.Samples.Location
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Media
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Config"

    ''' <summary>
    ''' Fields are found by position alone, so every line is consumed even when its value is not
    ''' used: 1 save-waypoint flag, 2 set-waypoint flag, 3-4 decimal latitude/longitude, 5-7
    ''' km/miles/nautical flags, 8 level background, 9 compass skin, 10 waypoint background, 11
    ''' options background, 12 skin page background, 13 deg/min/sec flag, 14 GPS flag, 15 detector
    ''' background, 16-21 latitude and longitude degrees, minutes and seconds.
    ''' </summary>
    Private Sub LoadConfig()
        ' Declared outside the Try so the Catch can close the stream if it was opened before the
        ' failure.
        Dim ConfigFile As FileStream = Nothing
        Try

            ' Read stream
            ConfigFile = New FileStream(CurrentFolder + "/config.ini", FileMode.Open, FileAccess.Read)
            Dim TempForReadingConfig As New StreamReader(ConfigFile)

            ' Read config. data
            SAVEWPCHECK = Convert.ToBoolean(TempForReadingConfig.ReadLine)
            ' Convert.ToBoolean accepts only "True" or "False" text, ignoring case, and throws
            ' FormatException on anything else, sending the whole load to the defaults in the
            ' Catch; a line missing at end of file comes back as Nothing and reads as False.
            SETWPCHECK = Convert.ToBoolean(TempForReadingConfig.ReadLine)

            ' WayPoint
            Dim Temp As String
            If SAVEWPCHECK = True Then

                ' Read from config.ini
                Dim getsavedlat, getsavedlon As String
                getsavedlat = TempForReadingConfig.ReadLine()
                getsavedlon = TempForReadingConfig.ReadLine()
                ' VB string comparison treats Nothing as "", so a line missing at end of file
                ' counts as empty and leaves both boxes unchanged.
                If getsavedlat <> "" And getsavedlon <> "" Then
                    WPLat.Text = getsavedlat
                    WPLon.Text = getsavedlon
                End If

            Else

                ' Doing a dummy read from config.ini
                Temp = TempForReadingConfig.ReadLine()
                Temp = TempForReadingConfig.ReadLine()

            End If

            ' m/h, km/h, miles/h, knot/h
            KMCHECK = Convert.ToBoolean(TempForReadingConfig.ReadLine())
            MILESCHECK = Convert.ToBoolean(TempForReadingConfig.ReadLine())
            NAUTICALCHECK = Convert.ToBoolean(TempForReadingConfig.ReadLine())

            ' Backgrounds for the pages
            Temp = TempForReadingConfig.ReadLine()
            ' Because Nothing compares equal to "", a file that ends early also falls back to
            ' "Original" here.
            If Temp = "" Then Temp = "Original"
            ' The list boxes must already be filled before this runs, since the saved name is
            ' matched against their Items. The first pass looks for the saved name; if none
            ' matches, the next pass looks for "Original", and a list without it stays unselected.
            ' If the list already has a selection, the loop is skipped and the saved name is not
            ' applied.
            While LevelBacks.SelectedIndex = -1

                ' Getting the background's index from LevelBacks
                For I As Integer = 0 To LevelBacks.Items.Count - 1

                    ' Comparing names of items 
                    If LevelBacks.Items(I) = Temp Then LevelBacks.SelectedIndex = I

                Next

                ' Checking index. (If is -1 means we found incorrect path
                ' our fails to open files for drawing.
                ' If is happen we going to open default one.)
                If LevelBacks.SelectedIndex = -1 And Temp = "Original" Then Exit While
                If LevelBacks.SelectedIndex = -1 Then
                    Temp = "Original"
                End If

            End While

            ' Compass skin
            CompassDir = TempForReadingConfig.ReadLine()
            ' The compass skin name goes into the CompassDir field, not a local, so after the loop
            ' it holds the saved name if it was found and "Original" otherwise.
            If CompassDir = "" Then CompassDir = "Original"
            While CompassSkin.SelectedIndex = -1
                For I As Integer = 0 To CompassSkin.Items.Count - 1
                    ' The loop does not stop at the first match, so if two items carry the same
                    ' name the later index is the one kept.
                    If CompassSkin.Items(I) = CompassDir Then CompassSkin.SelectedIndex = I
                Next
                If CompassSkin.SelectedIndex = -1 And CompassDir = "Original" Then Exit While
                If CompassSkin.SelectedIndex = -1 Then CompassDir = "Original"
            End While

            ' WayPoint background
            Temp = TempForReadingConfig.ReadLine()
            If Temp = "" Then Temp = "Original"
            While WayPointBack.SelectedIndex = -1
                For I As Integer = 0 To WayPointBack.Items.Count - 1
                    If WayPointBack.Items(I) = Temp Then WayPointBack.SelectedIndex = I
                Next
                If WayPointBack.SelectedIndex = -1 And Temp = "Original" Then Exit While
                If WayPointBack.SelectedIndex = -1 Then Temp = "Original"
            End While

            ' Options background
            Temp = TempForReadingConfig.ReadLine()
            If Temp = "" Then Temp = "Original"
            While OptionsBackground.SelectedIndex = -1
                For I As Integer = 0 To OptionsBackground.Items.Count - 1
                    If OptionsBackground.Items(I) = Temp Then OptionsBackground.SelectedIndex = I
                Next
                If OptionsBackground.SelectedIndex = -1 And Temp = "Original" Then Exit While
                If OptionsBackground.SelectedIndex = -1 Then Temp = "Original"
            End While

            Temp = TempForReadingConfig.ReadLine()
            If Temp = "" Then Temp = "Original"
            While SkinsBackground.SelectedIndex = -1
                For I As Integer = 0 To SkinsBackground.Items.Count - 1
                    If SkinsBackground.Items(I) = Temp Then SkinsBackground.SelectedIndex = I
                Next
                If SkinsBackground.SelectedIndex = -1 And Temp = "Original" Then Exit While
                If SkinsBackground.SelectedIndex = -1 Then Temp = "Original"
            End While

            ' Deg/min/sec, Deg/min
            DecSexa = Convert.ToBoolean(TempForReadingConfig.ReadLine())

            ' GPS on/off
            GPSWork = Convert.ToBoolean(TempForReadingConfig.ReadLine())

            ' Detector background
            Temp = TempForReadingConfig.ReadLine()
            If Temp = "" Then Temp = "Original"
            While MetalDetectorBack.SelectedIndex = -1
                For I As Integer = 0 To MetalDetectorBack.Items.Count - 1
                    If MetalDetectorBack.Items(I) = Temp Then MetalDetectorBack.SelectedIndex = I
                Next
                If MetalDetectorBack.SelectedIndex = -1 And Temp = "Original" Then Exit While
                If MetalDetectorBack.SelectedIndex = -1 Then Temp = "Original"
            End While

            If SAVEWPCHECK = True Then

                Dim WPLatDeg, WPLatMin, WPLatSec, WPLonDeg, WPLonMin, WPLonSec As String
                WPLatDeg = TempForReadingConfig.ReadLine()
                WPLatMin = TempForReadingConfig.ReadLine()
                WPLatSec = TempForReadingConfig.ReadLine()
                WPLonDeg = TempForReadingConfig.ReadLine()
                WPLonMin = TempForReadingConfig.ReadLine()
                WPLonSec = TempForReadingConfig.ReadLine()

                ' All six parts must be non-empty, so one missing field leaves all six boxes as
                ' they were rather than filling some of them.
                If WPLatDeg <> "" And WPLatMin <> "" And WPLatSec <> "" And WPLonDeg <> "" And WPLonMin <> "" And WPLonSec <> "" Then

                    LatDeg.Text = WPLatDeg
                    LatMin.Text = WPLatMin
                    LatSec.Text = WPLatSec
                    LonDeg.Text = WPLonDeg
                    LonMin.Text = WPLonMin
                    LonSec.Text = WPLonSec

                End If

            Else

                ' Doing dummy read from config.ini
                Temp = TempForReadingConfig.ReadLine()
                Temp = TempForReadingConfig.ReadLine()
                Temp = TempForReadingConfig.ReadLine()
                Temp = TempForReadingConfig.ReadLine()
                Temp = TempForReadingConfig.ReadLine()
                Temp = TempForReadingConfig.ReadLine()

            End If

            ' The display format picks the source: with DecSexa False the decimal boxes are used,
            ' with True the six deg/min/sec boxes; if the chosen boxes are empty, WP is left
            ' untouched.
            If SETWPCHECK = True And DecSexa = False And WPLat.Text <> "" And WPLon.Text <> "" Then

                ' Val reads only a period as the decimal point and stops at the first character it
                ' cannot parse, so "51,5" would give 51; after the replace it gives 51.5.
                WPLat.Text = WPLat.Text.Replace(",", ".")
                WPLon.Text = WPLon.Text.Replace(",", ".")

                ' Setting WayPoint
                WP.Latitude = Val(WPLat.Text)
                ' Val never throws; text with no leading number gives 0, and that 0 becomes the
                ' waypoint coordinate.
                WP.Longitude = Val(WPLon.Text)

                DeleteWP_Button.Enabled = True
                ' Only a restored waypoint enables the delete button and switches it from the
                ' disabled image set in ButtonsInitialization.
                DeleteWP_Button.Image = New Bitmap(CurrentFolder + "/Images/Buttons/delwaypoint_up.jpg")

            ElseIf SETWPCHECK = True And DecSexa = True And LatDeg.Text <> "" And LatMin.Text <> "" And LatSec.Text <> "" And
                LonDeg.Text <> "" And LonMin.Text <> "" And LonSec.Text <> "" Then

                ' Setting WayPoint
                WP.Latitude = Sexagesimal2Decimal(LatDeg.Text + " " + LatMin.Text + " " + LatSec.Text)
                ' The parts are joined with single spaces, e.g. "51 30 15", before being passed to
                ' Sexagesimal2Decimal.
                WP.Longitude = Sexagesimal2Decimal(LonDeg.Text + " " + LonMin.Text + " " + LonSec.Text)

                DeleteWP_Button.Image = New Bitmap(CurrentFolder + "/Images/Buttons/delwaypoint_up.jpg")
                DeleteWP_Button.Enabled = True

            End If

            ' Check buttons
            If SAVEWPCHECK = True Then SaveWP.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")
            ' Only flags that are True change their image; a False flag keeps the Unchecked.jpg
            ' set in PagesInitialization.
            If SETWPCHECK = True Then SetWP.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")
            If NAUTICALCHECK = True Then NAUTICAL.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")
            If KMCHECK = True Then KM.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")
            If MILESCHECK = True Then MILES.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")
            If DecSexa = True Then DecimalSexa.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")
            If GPSWork = True Then GPSonoff.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")

            'Close file
            TempForReadingConfig.Close()
            ' The reader is closed first, then the underlying stream.
            ConfigFile.Close()

        Catch

            ' Any exception lands here, whether a missing file, a bad Boolean line or a missing
            ' image file in the Try. Values assigned before the failure are kept, and only the
            ' settings below are reset.
            If ConfigFile IsNot Nothing Then ConfigFile.Close()
            ' If we got error, we're going to just write default values for startup.
            DeleteWP_Button.Image = New Bitmap(CurrentFolder + "/Images/Buttons/delwaypoint_disable.jpg")
            ' Defaults are km units, GPS on and "Original" for every list that contains it; the
            ' other flags keep whatever they already held.
            CompassDir = "Original"
            ' Unlike the loops in the Try, these run even when a list already has a selection, so
            ' a selection made before the failure is overwritten by "Original" if it exists.
            For I As Integer = 0 To CompassSkin.Items.Count - 1
                If CompassSkin.Items(I) = CompassDir Then CompassSkin.SelectedIndex = I
            Next
            KMCHECK = True
            KM.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")
            GPSWork = True
            GPSonoff.Image = New Bitmap(CurrentFolder + "/Images/Checked.jpg")
            For I As Integer = 0 To LevelBacks.Items.Count - 1
                If LevelBacks.Items(I) = "Original" Then LevelBacks.SelectedIndex = I
            Next
            For I As Integer = 0 To WayPointBack.Items.Count - 1
                If WayPointBack.Items(I) = "Original" Then WayPointBack.SelectedIndex = I
            Next
            For I As Integer = 0 To OptionsBackground.Items.Count - 1
                If OptionsBackground.Items(I) = "Original" Then OptionsBackground.SelectedIndex = I
            Next
            For I As Integer = 0 To SkinsBackground.Items.Count - 1
                If SkinsBackground.Items(I) = "Original" Then SkinsBackground.SelectedIndex = I
            Next
            For I As Integer = 0 To MetalDetectorBack.Items.Count - 1
                If MetalDetectorBack.Items(I) = "Original" Then MetalDetectorBack.SelectedIndex = I
            Next

            ' Shown for every failure, including a bad value in an existing file, not only when
            ' the file is missing.
            MessageBox.Show("Configuration data not found. Defaults loaded.", "O2Compass")

        End Try

    End Sub

#End Region

#Region "Initializations"

    ''' <summary>
    ''' Builds the page layout from Calibration.jpg and fills four of the background lists;
    ''' CompassInit fills the compass skin list and LevelInitialization the level list.
    ''' </summary>
    Private Sub PagesInitialization()

        ' Setting pages
        CalibrationPic.Image = New Bitmap(CurrentFolder + "/Images/Calibration.jpg")
        CalibrationPic.SizeMode = PictureBoxSizeMode.CenterImage
        CalibrationPic.Dock = DockStyle.Fill
        RecalibratePic.Image = New Bitmap(CurrentFolder + "/Images/Recalibration.jpg")
        RecalibratePic.SizeMode = PictureBoxSizeMode.CenterImage
        RecalibratePic.Dock = DockStyle.Fill
        DetectorBack.SizeMode = PictureBoxSizeMode.CenterImage
        DetectorBack.Dock = DockStyle.Fill

        ' Setting page size
        Page1.Width = CalibrationPic.Image.Width
        ' All six pages take the calibration image's size, which is why that image has to load
        ' before any page is used.
        Page1.Height = CalibrationPic.Image.Height
        Page2.Width = CalibrationPic.Image.Width
        Page2.Height = CalibrationPic.Image.Height
        Page3.Width = CalibrationPic.Image.Width
        Page3.Height = CalibrationPic.Image.Height
        Page4.Width = CalibrationPic.Image.Width
        Page4.Height = CalibrationPic.Image.Height
        Page5.Width = CalibrationPic.Image.Width
        Page5.Height = CalibrationPic.Image.Height
        Page6.Width = CalibrationPic.Image.Width
        Page6.Height = CalibrationPic.Image.Height

        ' Moving pages for first startup
        MovePage(3, -480)
        ' The offsets grow by 480 for each page, from -480 for page 3 to -1920 for page 6; pages 1
        ' and 2 are not moved here.
        MovePage(4, -960)
        MovePage(5, -1440)
        MovePage(6, -1920)
        PagePosition(1) = 0
        PagePosition(2) = 1
        PagePosition(3) = 1
        PagePosition(4) = 1

        ' Waypoint's manual input
        DegreeTXT.Width = 360
        DegreeTXT.Left = 60
        DTW.Width = 360
        DTW.Left = 60
        LatTXT.Left = 60
        LatTXT.Width = 180
        LongTXT.Width = 180
        LongTXT.Left = 240

        ' Buttons
        SaveWP.Top = 525
        SaveWP.Width = 60
        SaveWP.Height = 60
        SaveWP.Image = New Bitmap(CurrentFolder + "/Images/Unchecked.jpg")
        SetWP.Top = 615
        SetWP.Width = 60
        SetWP.Height = 60
        SetWP.Image = New Bitmap(CurrentFolder + "/Images/Unchecked.jpg")
        KM.Image = New Bitmap(CurrentFolder + "/Images/Unchecked.jpg")
        KM.Left = 410
        KM.Top = 60
        KM.Width = 60
        KM.Height = 60
        MILES.Image = New Bitmap(CurrentFolder + "/Images/Unchecked.jpg")
        MILES.Left = 410
        MILES.Top = 130
        MILES.Width = 60
        MILES.Height = 60
        NAUTICAL.Image = New Bitmap(CurrentFolder + "/Images/Unchecked.jpg")
        NAUTICAL.Left = 410
        NAUTICAL.Top = 200
        NAUTICAL.Width = 60
        NAUTICAL.Height = 60
        DecimalSexa.Image = New Bitmap(CurrentFolder + "/Images/Unchecked.jpg")
        DecimalSexa.Left = 410
        DecimalSexa.Top = 270
        DecimalSexa.Width = 60
        DecimalSexa.Height = 60
        GPSonoff.Image = New Bitmap(CurrentFolder + "/Images/Unchecked.jpg")
        GPSonoff.Left = 410
        GPSonoff.Top = 340
        GPSonoff.Width = 60
        GPSonoff.Height = 60

        ' Setting Up comboboxes
        CompassSkin.Top = 50
        WayPointBack.Top = 150
        LevelBacks.Top = 250
        OptionsBackground.Top = 350
        MetalDetectorBack.Top = 450
        SkinsBackground.Top = 640

        ' Load backgrounds
        Dim WaypointDir As DirectoryInfo
        Dim DirInfo() As FileInfo
        Dim file As FileInfo
        WaypointDir = New DirectoryInfo(CurrentFolder + "/Backgrounds/Waypoint")
        ' Each list entry is the file name up to its first period, so "Dark.Blue.jpg" appears as
        ' "Dark". These are the names config.ini stores and LoadConfig compares. Items are
        ' appended without clearing, so a second call would list every name twice.
        DirInfo = WaypointDir.GetFiles("*.jpg")
        For Each file In DirInfo
            WayPointBack.Items.Add(file.Name.Substring(0, file.Name.IndexOf(".")))
        Next
        Dim OptionsDir As DirectoryInfo
        Dim OptionsDirInfo() As FileInfo
        Dim OptionsFile As FileInfo
        OptionsDir = New DirectoryInfo(CurrentFolder + "/Backgrounds/Options")
        OptionsDirInfo = OptionsDir.GetFiles("*.jpg")
        For Each OptionsFile In OptionsDirInfo
            OptionsBackground.Items.Add(OptionsFile.Name.Substring(0, OptionsFile.Name.IndexOf(".")))
        Next
        Dim SkinsDir As DirectoryInfo
        Dim SkinsDirInfo() As FileInfo
        Dim SkinsFile As FileInfo
        SkinsDir = New DirectoryInfo(CurrentFolder + "/Backgrounds/SkinPage")
        SkinsDirInfo = SkinsDir.GetFiles("*.jpg")
        For Each SkinsFile In SkinsDirInfo
            SkinsBackground.Items.Add(SkinsFile.Name.Substring(0, SkinsFile.Name.IndexOf(".")))
        Next
        Dim DetectorDir As DirectoryInfo
        Dim DetectorDirInfo() As FileInfo
        Dim DetectorFile As FileInfo
        DetectorDir = New DirectoryInfo(CurrentFolder + "/Backgrounds/Detector")
        DetectorDirInfo = DetectorDir.GetFiles("*.jpg")
        For Each DetectorFile In DetectorDirInfo
            MetalDetectorBack.Items.Add(DetectorFile.Name.Substring(0, DetectorFile.Name.IndexOf(".")))
        Next

    End Sub

    ''' <summary>
    ''' Sizes the compass background, lists the compass skins and centres the compass. The local
    ''' CompassDir here is a DirectoryInfo that shadows the form's CompassDir string used by
    ''' LoadConfig.
    ''' </summary>
    Private Sub CompassInit()

        ' Setting compass size
        BackGround.SizeMode = PictureBoxSizeMode.CenterImage
        BackGround.Width = CalibrationPic.Image.Width
        BackGround.Height = CalibrationPic.Image.Height
        BackGround.Top = 0
        BackGround.Left = 0

        ' Searching for compass-skins
        Dim CompassDir As DirectoryInfo
        CompassDir = New DirectoryInfo(CurrentFolder + "/Compass")
        Dim ComDirList As DirectoryInfo()
        ' Skins are the subfolders of /Compass, not .jpg files, so each folder name becomes a list
        ' entry as it stands.
        ComDirList = CompassDir.GetDirectories()
        Dim CompassFolder As DirectoryInfo
        For Each CompassFolder In ComDirList
            CompassSkin.Items.Add(CompassFolder.Name)
        Next

        ' Setting compass position
        Me.Compass.Width = 400
        Me.Compass.Height = 400
        ' The compass is centred on the page and pushed 80 pixels down. For an image 480 by 800:
        ' Top = 400 - 200 + 80 = 280 and Left = 240 - 200 = 40. The halves are Double values,
        ' rounded when stored in the Integer properties.
        Me.Compass.Top = (Me.CalibrationPic.Image.Height / 2) - (Me.Compass.Height / 2) + 80
        Me.Compass.Left = (Me.CalibrationPic.Image.Width / 2) - (Compass.Width / 2)

    End Sub

    ''' <summary>
    ''' Places the spirit-level bubbles and guide lines at fixed pixel positions and fills the level
    ''' background list; it reads Page3.Width, so page sizes must already be set.
    ''' </summary>
    Private Sub LevelInitialization()

        ' Setting level size
        LevelBack.SizeMode = PictureBoxSizeMode.CenterImage
        LevelBack.Dock = DockStyle.Fill

        ' Setting bubbles  for Page4
        BubbleVert.Image = New Bitmap(CurrentFolder + "/Images/Level/Bubble.jpg")
        BubbleVert.Width = BubbleVert.Image.Width
        BubbleVert.Height = BubbleVert.Image.Height
        BubbleVert.Top = 416
        ' Centres the bubble on x = 244; the same rounding as the compass applies when the width
        ' is odd.
        BubbleVert.Left = 244 - (BubbleVert.Width / 2)

        ' Setting lines
        Vert1.Image = New Bitmap(CurrentFolder + "/Images/Level/Vertical.jpg")
        Vert2.Image = New Bitmap(CurrentFolder + "/Images/Level/Vertical.jpg")
        Horiz1.Image = New Bitmap(CurrentFolder + "/Images/Level/Horizontal.jpg")
        Horiz2.Image = New Bitmap(CurrentFolder + "/Images/Level/Horizontal.jpg")
        Vert1.Top = 80
        ' The two vertical guide lines sit 30 pixels left and 27 pixels right of page 3's centre,
        ' starting at y = 80.
        Vert1.Left = (Page3.Width / 2) - 30
        Vert2.Top = 80
        Vert2.Left = (Page3.Width / 2) + 27
        Horiz1.Top = 412
        Horiz1.Left = 213
        Horiz2.Top = 466
        Horiz2.Left = 213
        Vert1.Width = Vert1.Image.Width
        Vert1.Height = 62
        Vert2.Width = Vert2.Image.Width
        Vert2.Height = 62
        Horiz1.Width = 63
        Horiz1.Height = Horiz1.Image.Height
        Horiz2.Width = 63
        Horiz2.Height = Horiz2.Image.Height

        ' Setting bubbles for Page3
        BubbleHoriz.Image = New Bitmap(CurrentFolder + "/Images/Level/Bubble.jpg")
        BubbleHoriz.Width = (BubbleHoriz.Image.Size.Width)
        BubbleHoriz.Height = BubbleHoriz.Image.Size.Height
        BubbleHoriz.Top = 85
        ' The horizontal bubble starts at y = 85, within the 62-pixel height of the vertical
        ' lines, and is centred between them on page 3.
        BubbleHoriz.Left = ((Page3.Width / 2) - (BubbleHoriz.Width / 2))

        ' Setting level background
        Dim LevelDir As DirectoryInfo
        Dim LevelDirList As FileInfo()
        Dim LevelFile As FileInfo
        LevelDir = New DirectoryInfo(CurrentFolder + "/Backgrounds/Level")
        LevelDirList = LevelDir.GetFiles("*.jpg")

        For Each LevelFile In LevelDirList
            ' Same naming rule as the page backgrounds, so level entries are file names cut at the
            ' first period.
            LevelBacks.Items.Add(LevelFile.Name.Substring(0, LevelFile.Name.IndexOf(".")))
        Next

    End Sub

    ''' <summary>
    ''' Each button is sized to its image and centred on x = 240. The delete button starts with the
    ''' disabled image, and LoadConfig replaces it only when a waypoint is restored; Enabled is not
    ''' set here.
    ''' </summary>
    Private Sub ButtonsInitialization()

        ' SetWP buttons picture and other things
        SetWP_Button.Image = New Bitmap(CurrentFolder + "/Images/Buttons/setwaypoint_up.jpg")
        SetWP_Button.Width = SetWP_Button.Image.Width
        SetWP_Button.Height = SetWP_Button.Image.Height
        ' For a button image 200 pixels wide: Left = 240 - 100 = 140.
        SetWP_Button.Left = 240 - (SetWP_Button.Width / 2)

        ' DeleteWP buttons picture and other things
        DeleteWP_Button.Image = New Bitmap(CurrentFolder + "/Images/Buttons/delwaypoint_disable.jpg")
        DeleteWP_Button.Width = DeleteWP_Button.Image.Width
        DeleteWP_Button.Height = DeleteWP_Button.Image.Height
        DeleteWP_Button.Left = 240 - (DeleteWP_Button.Width / 2)

        ' Detector's button
        Detector_Button.Image = New Bitmap(CurrentFolder + "/Images/Buttons/startdetector_up.jpg")
        Detector_Button.Width = Detector_Button.Image.Width
        Detector_Button.Height = Detector_Button.Image.Height
        Detector_Button.Left = 240 - (Detector_Button.Width / 2)

    End Sub


#End Region
    
End Class
