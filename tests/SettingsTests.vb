''' <summary>
''' Drives the compass form as a user would, raising its click handlers and setting its list
''' selections through members reached by name, then checks flags, label text, page positions and
''' shown pictures. Pictures are compared by one pixel's colour, so a checked or unchecked box, or a
''' skin, is told apart by colour alone. Tests needing a second skin call AddNightSkin before
''' starting the form and RemoveNightSkin in Finally, so later tests see only Original and no config
''' file. The config tests rely on ExitMenu_Click writing a 21-line file that the next start reads
''' back.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' The six picture lists checked together in the config tests; MetalDetectorBack alone drives
    ''' two pictures, DetectorBack and DetectorBar.
    ''' </summary>
    Private Shared ReadOnly Lists As String() = {"LevelBacks", "CompassSkin", "WayPointBack", "OptionsBackground", "SkinsBackground", "MetalDetectorBack"}

    ''' <summary>A second skin, "Night", beside "Original": its compass and every background.</summary>
    Private Shared Sub AddNightSkin()
        Directory.CreateDirectory(Path.Combine(Folder, "Compass/Night"))
        Using picture As New Bitmap(8, 8)
            ' One flat colour makes every pixel the same, so any sampled pixel identifies a Night
            ' picture.
            Graphics.FromImage(picture).Clear(Color.Indigo)
            For Each file As String In {"Compass/Night/Background", "Compass/Night/0", "Compass/Night/134", "Backgrounds/Level/Night", "Backgrounds/Waypoint/Night",
                                        "Backgrounds/Options/Night", "Backgrounds/SkinPage/Night", "Backgrounds/Detector/Night", "Backgrounds/Detector/Bar/Night"}
                picture.Save(Path.Combine(Folder, file & ".jpg"), Imaging.ImageFormat.Jpeg)
            Next
        End Using
    End Sub

    Private Shared Sub RemoveNightSkin()
        CloseAll()
        Directory.Delete(Path.Combine(Folder, "Compass/Night"), True)
        ' Only Night.jpg files are removed, leaving the Original pictures of every background
        ' folder in place.
        For Each file As String In Directory.GetFiles(Path.Combine(Folder, "Backgrounds"), "Night.jpg", SearchOption.AllDirectories)
            IO.File.Delete(file)
        Next
        IO.File.Delete(ConfigFile)
    End Sub

    <Fact>
    Public Sub OptionsKeepOneDistanceUnitAndToggleTheirSettings()
        Orientation(100)
        Dim form As Object = StartCompass()
        Raise(form, "OptionsMenu_Click")
        Assert.True(Member(form, "OptionsMenu").Checked)
        ' Page5 at Left 0 is the page in place; switching menus later moves it to 480 and brings
        ' Page6 to 0.
        Assert.Equal(0, Member(form, "Page5").Left)

        ' Reference colours come from the box pictures on disk, so the check compares the shown
        ' image, not a fixed colour.
        Dim checkedBox As Color = Pixel("Images/Checked.jpg")
        Dim uncheckedBox As Color = Pixel("Images/Unchecked.jpg")
        ' Each click must select its unit and clear the other two, both in the flag and in the box
        ' picture, ending back on KM.
        For Each unit In {("MILES", " miles"), ("NAUTICAL", " n-miles"), ("KM", " km")}
            Raise(form, unit.Item1 & "_Click")
            Assert.Equal(unit.Item2, Member(form, "DistanceUnit"))
            For Each other As String In {"KM", "MILES", "NAUTICAL"}
                Assert.Equal(other = unit.Item1, Member(form, other & "CHECK"))
                Assert.Equal(If(other = unit.Item1, checkedBox, uncheckedBox), Pixel(Member(form, other).Image))
            Next
        Next

        For Each setting In {("SaveWP", "SAVEWPCHECK"), ("SetWP", "SETWPCHECK"), ("DecimalSexa", "DecSexa"), ("GPSonoff", "GPSWork")}
            ' The starting value is read first so each toggle is checked against it, whatever the
            ' default.
            Dim before As Boolean = Member(form, setting.Item2)
            Raise(form, setting.Item1 & "_Click")
            Assert.Equal(Not before, Member(form, setting.Item2))
            Assert.Equal(If(before, uncheckedBox, checkedBox), Pixel(Member(form, setting.Item1).Image))
        Next
        ' After the toggles sexagesimal entry is on, so the degree fields show and the decimal one
        ' hides, and GPS off stops the timer.
        Assert.True(Member(form, "LatDeg").Visible)
        Assert.False(Member(form, "WPLat").Visible)
        Assert.False(Member(form, "GPSTimer").Enabled)

        Raise(form, "SkinsMenu_Click")
        Assert.False(Member(form, "OptionsMenu").Checked)
        Assert.True(Member(form, "SkinsMenu").Checked)
        Assert.Equal(480, Member(form, "Page5").Left)
        Assert.Equal(0, Member(form, "Page6").Left)
    End Sub

    <Fact>
    Public Sub ChoosingACompassSkinOrABackgroundLoadsItsImage()
        AddNightSkin()
        Try
            Orientation(91)
            Dim form As Object = StartCompass()
            ' Comparing against the file's own pixel rather than Color.Indigo absorbs any JPEG
            ' colour shift.
            Dim night As Color = Pixel("Compass/Night/Background.jpg")
            Member(form, "CompassSkin").SelectedItem = "Night"
            Assert.Equal("Night", Member(form, "CompassDir"))
            Assert.Equal("134", Member(form, "imgName"))
            Assert.Equal(night, Pixel(Member(form, "Compass").Image))
            Assert.Equal(night, Pixel(Member(form, "BackGround").Image))
            For Each list In {("LevelBacks", "LevelBack"), ("WayPointBack", "Page2Background"), ("OptionsBackground", "OptionsBack"),
                              ("SkinsBackground", "SkinsBack"), ("MetalDetectorBack", "DetectorBack"), ("MetalDetectorBack", "DetectorBar")}
                Member(form, list.Item1).SelectedItem = "Night"
                Assert.Equal(night, Pixel(Member(form, list.Item2).Image))
            Next
        Finally
            RemoveNightSkin()
        End Try
    End Sub

    <Fact>
    Public Sub ExitWritesConfigIniAndTheNextStartReadsItBackWhereNoneGivesTheDefaults()
        AddNightSkin()
        Try
            Orientation(91)
            Dim form As Object = StartCompass()
            Assert.Equal("Configuration data not found. Defaults loaded.", StartMessage)
            ' With no config file the defaults are KM and GPS on, every other option off and
            ' Original in each list.
            Assert.True(Member(form, "KMCHECK") And Member(form, "GPSWork"))
            Assert.False(Member(form, "SAVEWPCHECK") Or Member(form, "SETWPCHECK") Or Member(form, "DecSexa"))
            For Each list As String In Lists
                Assert.Equal("Original", Member(form, list).SelectedItem)
            Next

            ' Turns save and set waypoint on, switches to miles, turns sexagesimal entry on and
            ' GPS off, so every saved value differs from its default.
            For Each setting As String In {"SaveWP_Click", "SetWP_Click", "MILES_Click", "DecimalSexa_Click", "GPSonoff_Click"}
                Raise(form, setting)
            Next
            Dim fields As New Dictionary(Of String, String) From {{"WPLat", "51.6"}, {"WPLon", "0.1"}, {"LatDeg", "51"}, {"LatMin", "45"},
                                                                   {"LatSec", "36"}, {"LonDeg", "0"}, {"LonMin", "7"}, {"LonSec", "30"}}
            For Each field In fields
                Member(form, field.Key).Text = field.Value
            Next
            For Each list As String In Lists
                Member(form, list).SelectedItem = "Night"
            Next
            ' Exit shows its picture and starts the closing timer, and by then the config file
            ' already has its 21 lines.
            Raise(form, "ExitMenu_Click")
            Assert.True(Member(form, "ExitPic").Visible)
            Assert.True(Member(form, "ClosingTimer").Enabled)
            Assert.Equal(21, IO.File.ReadAllLines(ConfigFile).Length)

            form = StartCompass(keepConfig:=True)
            Assert.Null(StartMessage)
            Assert.True(Member(form, "SAVEWPCHECK") And Member(form, "SETWPCHECK") And Member(form, "MILESCHECK") And Member(form, "DecSexa"))
            Assert.False(Member(form, "KMCHECK") Or Member(form, "NAUTICALCHECK") Or Member(form, "GPSWork"))
            Assert.Equal(" mph", Member(form, "SpeedUnit"))
            Assert.Equal("Turned OFF", Member(form, "LongTXT").Text)
            Assert.True(Member(form, "LatDeg").Visible)
            For Each field In fields
                Assert.Equal(field.Value, Member(form, field.Key).Text)
            Next
            For Each list As String In Lists
                Assert.Equal("Night", Member(form, list).SelectedItem)
            Next
            ' The waypoint is rebuilt from the sexagesimal fields, not WPLat: 51 + 45/60 + 36/3600
            ' = 51.76 and 0 + 7/60 + 30/3600 = 0.125.
            Assert.Equal(51.76, Member(form, "WP").Latitude, 9)
            Assert.Equal(0.125, Member(form, "WP").Longitude, 9)
            Assert.True(Member(form, "DeleteWP_Button").Enabled)
        Finally
            RemoveNightSkin()
        End Try
    End Sub

    <Fact>
    Public Sub ConfigNamingASkinThatNoListHoldsFallsBackToOriginalOrWithoutOriginalToNone()
        Try
            IO.File.WriteAllLines(ConfigFile, {"False", "False", "", "", "True", "False", "False", "Gone", "Gone", "Gone", "Gone", "Gone",
                                               "False", "True", "Gone", "", "", "", "", "", ""})
            Orientation(100)
            Dim form As Object = StartCompass(keepConfig:=True)
            Assert.Null(StartMessage)
            Assert.Equal("Original", Member(form, "CompassDir"))
            For Each list As String In Lists
                Assert.Equal("Original", Member(form, list).SelectedItem)
            Next

            ' Lists that hold no "Original" either, here no pictures at all, stay unselected and are
            ' saved as empty lines.
            Dim bare As Object = MakeCompass()
            ' Made but not started, this form's lists are empty; pointing it at Folder lets
            ' LoadConfig read the file above.
            SetMember(bare, "CurrentFolder", Folder)
            Run(bare, "LoadConfig")
            Assert.Equal("Original", Member(bare, "CompassDir"))
            For Each list As String In Lists
                Assert.Equal(-1, Member(bare, list).SelectedIndex)
            Next
            Run(bare, "SaveConfig")
            Assert.Equal({"", "", "", "", ""}, IO.File.ReadAllLines(ConfigFile).Skip(7).Take(5))
        Finally
            IO.File.Delete(ConfigFile)
        End Try
    End Sub

End Class
