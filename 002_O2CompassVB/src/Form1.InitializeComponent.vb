Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.WindowsMobile.Samples.Location
Imports Microsoft.WindowsCE.Forms
Imports Microsoft

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Form1 Declarations"

#End Region

    ''' <summary>
    ''' InitializeComponent passes this container to the InputPanel constructor, so the container
    ''' holds that panel.
    ''' </summary>
    Friend WithEvents components As System.ComponentModel.Container

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MainMenu = New System.Windows.Forms.MenuItem
        Me.OptionsMenu = New System.Windows.Forms.MenuItem
        Me.SkinsMenu = New System.Windows.Forms.MenuItem
        Me.ExitMenu = New System.Windows.Forms.MenuItem
        Me.FlashMenu = New System.Windows.Forms.MenuItem
        Me.CompassTimer = New System.Windows.Forms.Timer
        Me.ShakeTimer = New System.Windows.Forms.Timer
        Me.SystemIdleTimer = New System.Windows.Forms.Timer
        Me.GPSTimer = New System.Windows.Forms.Timer
        Me.LevelTimer = New System.Windows.Forms.Timer
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.PitchTXT = New System.Windows.Forms.Label
        Me.RollTXT = New System.Windows.Forms.Label
        Me.Page2 = New System.Windows.Forms.Panel
        Me.LonSec = New System.Windows.Forms.TextBox
        Me.LonMin = New System.Windows.Forms.TextBox
        Me.LonDeg = New System.Windows.Forms.TextBox
        Me.LatSec = New System.Windows.Forms.TextBox
        Me.LatMin = New System.Windows.Forms.TextBox
        Me.LatDeg = New System.Windows.Forms.TextBox
        Me.PrecisionTXT = New System.Windows.Forms.Label
        Me.SatsTXT = New System.Windows.Forms.Label
        Me.SpeedTXT = New System.Windows.Forms.Label
        Me.AltTXT = New System.Windows.Forms.Label
        Me.DeleteWP_Button = New System.Windows.Forms.PictureBox
        Me.SetWP_Button = New System.Windows.Forms.PictureBox
        Me.WPLon = New System.Windows.Forms.TextBox
        Me.WPLat = New System.Windows.Forms.TextBox
        Me.Page2Background = New System.Windows.Forms.PictureBox
        Me.Page1 = New System.Windows.Forms.Panel
        Me.ExitPic = New System.Windows.Forms.PictureBox
        Me.ShakeProgress = New System.Windows.Forms.ProgressBar
        Me.DTW = New System.Windows.Forms.Label
        Me.LongTXT = New System.Windows.Forms.Label
        Me.LatTXT = New System.Windows.Forms.Label
        Me.DegreeTXT = New System.Windows.Forms.Label
        Me.Compass = New System.Windows.Forms.PictureBox
        Me.BackGround = New System.Windows.Forms.PictureBox
        Me.CalibrationPic = New System.Windows.Forms.PictureBox
        Me.MetalDetectorTimer = New System.Windows.Forms.Timer
        Me.RecalibratePic = New System.Windows.Forms.PictureBox
        Me.Page4 = New System.Windows.Forms.Panel
        Me.DetectorBar = New System.Windows.Forms.PictureBox
        Me.Detector_Button = New System.Windows.Forms.PictureBox
        Me.DetectorBack = New System.Windows.Forms.PictureBox
        Me.Page5 = New System.Windows.Forms.Panel
        Me.GPSonoff = New System.Windows.Forms.PictureBox
        Me.DecimalSexa = New System.Windows.Forms.PictureBox
        Me.SetWP = New System.Windows.Forms.PictureBox
        Me.SaveWP = New System.Windows.Forms.PictureBox
        Me.NAUTICAL = New System.Windows.Forms.PictureBox
        Me.MILES = New System.Windows.Forms.PictureBox
        Me.KM = New System.Windows.Forms.PictureBox
        Me.OptionsBack = New System.Windows.Forms.PictureBox
        Me.MinimizeTimer = New System.Windows.Forms.Timer
        Me.ClosingTimer = New System.Windows.Forms.Timer
        Me.Page3 = New System.Windows.Forms.Panel
        Me.Vert2 = New System.Windows.Forms.PictureBox
        Me.Horiz2 = New System.Windows.Forms.PictureBox
        Me.Vert1 = New System.Windows.Forms.PictureBox
        Me.Horiz1 = New System.Windows.Forms.PictureBox
        Me.BubbleHoriz = New System.Windows.Forms.PictureBox
        Me.BubbleVert = New System.Windows.Forms.PictureBox
        Me.LevelBack = New System.Windows.Forms.PictureBox
        Me.Page6 = New System.Windows.Forms.Panel
        Me.MetalDetectorBack = New System.Windows.Forms.ComboBox
        Me.SkinsBackground = New System.Windows.Forms.ComboBox
        Me.OptionsBackground = New System.Windows.Forms.ComboBox
        Me.WayPointBack = New System.Windows.Forms.ComboBox
        Me.CompassSkin = New System.Windows.Forms.ComboBox
        Me.LevelBacks = New System.Windows.Forms.ComboBox
        Me.SkinsBack = New System.Windows.Forms.PictureBox
        Me.MinimizeMenu = New System.Windows.Forms.MenuItem
        Me.Page2.SuspendLayout()
        Me.Page1.SuspendLayout()
        Me.Page4.SuspendLayout()
        Me.Page5.SuspendLayout()
        Me.Page3.SuspendLayout()
        Me.Page6.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MainMenu)
        Me.MainMenu1.MenuItems.Add(Me.FlashMenu)
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.Add(Me.OptionsMenu)
        Me.MainMenu.MenuItems.Add(Me.SkinsMenu)
        Me.MainMenu.MenuItems.Add(Me.MinimizeMenu)
        Me.MainMenu.MenuItems.Add(Me.ExitMenu)
        Me.MainMenu.Text = "Menu"
        '
        'OptionsMenu
        '
        Me.OptionsMenu.Text = "Options"
        '
        'SkinsMenu
        '
        Me.SkinsMenu.Text = "Skins"
        '
        'ExitMenu
        '
        Me.ExitMenu.Text = "Exit"
        '
        'FlashMenu
        '
        Me.FlashMenu.Text = "Turn ON Flash"
        '
        'ShakeTimer
        '
        Me.ShakeTimer.Interval = 300
        '
        'SystemIdleTimer
        '
        Me.SystemIdleTimer.Enabled = True
        Me.SystemIdleTimer.Interval = 5000
        '
        'GPSTimer
        '
        Me.GPSTimer.Interval = 500
        '
        'PitchTXT
        '
        Me.PitchTXT.BackColor = System.Drawing.Color.Black
        Me.PitchTXT.ForeColor = System.Drawing.Color.Silver
        Me.PitchTXT.Location = New System.Drawing.Point(175, 212)
        Me.PitchTXT.Name = "PitchTXT"
        Me.PitchTXT.Size = New System.Drawing.Size(35, 18)
        Me.PitchTXT.Text = "0 °"
        Me.PitchTXT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RollTXT
        '
        Me.RollTXT.BackColor = System.Drawing.Color.Black
        Me.RollTXT.ForeColor = System.Drawing.Color.Silver
        Me.RollTXT.Location = New System.Drawing.Point(103, 7)
        Me.RollTXT.Name = "RollTXT"
        Me.RollTXT.Size = New System.Drawing.Size(35, 18)
        Me.RollTXT.Text = "0°"
        Me.RollTXT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Page2
        '
        Me.Page2.Controls.Add(Me.LonSec)
        Me.Page2.Controls.Add(Me.LonMin)
        Me.Page2.Controls.Add(Me.LonDeg)
        Me.Page2.Controls.Add(Me.LatSec)
        Me.Page2.Controls.Add(Me.LatMin)
        Me.Page2.Controls.Add(Me.LatDeg)
        Me.Page2.Controls.Add(Me.PrecisionTXT)
        Me.Page2.Controls.Add(Me.SatsTXT)
        Me.Page2.Controls.Add(Me.SpeedTXT)
        Me.Page2.Controls.Add(Me.AltTXT)
        Me.Page2.Controls.Add(Me.DeleteWP_Button)
        Me.Page2.Controls.Add(Me.SetWP_Button)
        Me.Page2.Controls.Add(Me.WPLon)
        Me.Page2.Controls.Add(Me.WPLat)
        Me.Page2.Controls.Add(Me.Page2Background)
        Me.Page2.Location = New System.Drawing.Point(240, 0)
        Me.Page2.Name = "Page2"
        Me.Page2.Size = New System.Drawing.Size(240, 348)
        '
        'LonSec
        '
        Me.LonSec.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.LonSec.Location = New System.Drawing.Point(126, 88)
        Me.LonSec.Name = "LonSec"
        Me.LonSec.Size = New System.Drawing.Size(79, 26)
        Me.LonSec.TabIndex = 80
        Me.LonSec.Visible = False
        '
        'LonMin
        '
        Me.LonMin.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.LonMin.Location = New System.Drawing.Point(81, 88)
        Me.LonMin.Name = "LonMin"
        Me.LonMin.Size = New System.Drawing.Size(39, 26)
        Me.LonMin.TabIndex = 79
        Me.LonMin.Visible = False
        '
        'LonDeg
        '
        Me.LonDeg.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.LonDeg.Location = New System.Drawing.Point(35, 88)
        Me.LonDeg.Name = "LonDeg"
        Me.LonDeg.Size = New System.Drawing.Size(40, 26)
        Me.LonDeg.TabIndex = 78
        Me.LonDeg.Visible = False
        '
        'LatSec
        '
        Me.LatSec.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.LatSec.Location = New System.Drawing.Point(126, 29)
        Me.LatSec.Name = "LatSec"
        Me.LatSec.Size = New System.Drawing.Size(79, 26)
        Me.LatSec.TabIndex = 77
        Me.LatSec.Visible = False
        '
        'LatMin
        '
        Me.LatMin.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.LatMin.Location = New System.Drawing.Point(81, 29)
        Me.LatMin.Name = "LatMin"
        Me.LatMin.Size = New System.Drawing.Size(39, 26)
        Me.LatMin.TabIndex = 76
        Me.LatMin.Visible = False
        '
        'LatDeg
        '
        Me.LatDeg.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.LatDeg.Location = New System.Drawing.Point(35, 29)
        Me.LatDeg.Name = "LatDeg"
        Me.LatDeg.Size = New System.Drawing.Size(40, 26)
        Me.LatDeg.TabIndex = 75
        Me.LatDeg.Visible = False
        '
        'PrecisionTXT
        '
        Me.PrecisionTXT.BackColor = System.Drawing.Color.Black
        Me.PrecisionTXT.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.PrecisionTXT.ForeColor = System.Drawing.Color.Silver
        Me.PrecisionTXT.Location = New System.Drawing.Point(35, 264)
        Me.PrecisionTXT.Name = "PrecisionTXT"
        Me.PrecisionTXT.Size = New System.Drawing.Size(170, 20)
        Me.PrecisionTXT.Text = "Precision: -"
        '
        'SatsTXT
        '
        Me.SatsTXT.BackColor = System.Drawing.Color.Black
        Me.SatsTXT.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.SatsTXT.ForeColor = System.Drawing.Color.Silver
        Me.SatsTXT.Location = New System.Drawing.Point(35, 324)
        Me.SatsTXT.Name = "SatsTXT"
        Me.SatsTXT.Size = New System.Drawing.Size(170, 20)
        Me.SatsTXT.Text = "Sattelites:"
        '
        'SpeedTXT
        '
        Me.SpeedTXT.BackColor = System.Drawing.Color.Black
        Me.SpeedTXT.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.SpeedTXT.ForeColor = System.Drawing.Color.Silver
        Me.SpeedTXT.Location = New System.Drawing.Point(35, 304)
        Me.SpeedTXT.Name = "SpeedTXT"
        Me.SpeedTXT.Size = New System.Drawing.Size(170, 20)
        Me.SpeedTXT.Text = "Speed: -"
        '
        'AltTXT
        '
        Me.AltTXT.BackColor = System.Drawing.Color.Black
        Me.AltTXT.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.AltTXT.ForeColor = System.Drawing.Color.Silver
        Me.AltTXT.Location = New System.Drawing.Point(35, 284)
        Me.AltTXT.Name = "AltTXT"
        Me.AltTXT.Size = New System.Drawing.Size(170, 20)
        Me.AltTXT.Text = "Altitude: -"
        '
        'DeleteWP_Button
        '
        Me.DeleteWP_Button.Enabled = False
        Me.DeleteWP_Button.Location = New System.Drawing.Point(70, 169)
        Me.DeleteWP_Button.Name = "DeleteWP_Button"
        Me.DeleteWP_Button.Size = New System.Drawing.Size(100, 25)
        '
        'SetWP_Button
        '
        Me.SetWP_Button.Location = New System.Drawing.Point(70, 125)
        Me.SetWP_Button.Name = "SetWP_Button"
        Me.SetWP_Button.Size = New System.Drawing.Size(100, 25)
        '
        'WPLon
        '
        Me.WPLon.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.WPLon.Location = New System.Drawing.Point(52, 88)
        Me.WPLon.Name = "WPLon"
        Me.WPLon.Size = New System.Drawing.Size(136, 26)
        Me.WPLon.TabIndex = 73
        '
        'WPLat
        '
        Me.WPLat.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.WPLat.Location = New System.Drawing.Point(53, 29)
        Me.WPLat.Name = "WPLat"
        Me.WPLat.Size = New System.Drawing.Size(135, 26)
        Me.WPLat.TabIndex = 72
        '
        'Page2Background
        '
        Me.Page2Background.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Page2Background.Location = New System.Drawing.Point(0, 0)
        Me.Page2Background.Name = "Page2Background"
        Me.Page2Background.Size = New System.Drawing.Size(240, 348)
        '
        'Page1
        '
        Me.Page1.Controls.Add(Me.ExitPic)
        Me.Page1.Controls.Add(Me.ShakeProgress)
        Me.Page1.Controls.Add(Me.DTW)
        Me.Page1.Controls.Add(Me.LongTXT)
        Me.Page1.Controls.Add(Me.LatTXT)
        Me.Page1.Controls.Add(Me.DegreeTXT)
        Me.Page1.Controls.Add(Me.Compass)
        Me.Page1.Controls.Add(Me.BackGround)
        Me.Page1.Location = New System.Drawing.Point(0, 0)
        Me.Page1.Name = "Page1"
        Me.Page1.Size = New System.Drawing.Size(240, 320)
        Me.Page1.Visible = False
        '
        'ExitPic
        '
        Me.ExitPic.Location = New System.Drawing.Point(65, 152)
        Me.ExitPic.Name = "ExitPic"
        Me.ExitPic.Size = New System.Drawing.Size(109, 33)
        Me.ExitPic.Visible = False
        '
        'ShakeProgress
        '
        Me.ShakeProgress.Location = New System.Drawing.Point(38, 195)
        Me.ShakeProgress.Name = "ShakeProgress"
        Me.ShakeProgress.Size = New System.Drawing.Size(164, 15)
        Me.ShakeProgress.Visible = False
        '
        'DTW
        '
        Me.DTW.BackColor = System.Drawing.Color.Black
        Me.DTW.ForeColor = System.Drawing.Color.Silver
        Me.DTW.Location = New System.Drawing.Point(51, 59)
        Me.DTW.Name = "DTW"
        Me.DTW.Size = New System.Drawing.Size(123, 20)
        Me.DTW.Text = "Destination: N/A"
        Me.DTW.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LongTXT
        '
        Me.LongTXT.BackColor = System.Drawing.Color.Black
        Me.LongTXT.ForeColor = System.Drawing.Color.Silver
        Me.LongTXT.Location = New System.Drawing.Point(114, 39)
        Me.LongTXT.Name = "LongTXT"
        Me.LongTXT.Size = New System.Drawing.Size(126, 20)
        Me.LongTXT.Text = "0,000000 E"
        Me.LongTXT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LatTXT
        '
        Me.LatTXT.BackColor = System.Drawing.Color.Black
        Me.LatTXT.ForeColor = System.Drawing.Color.Silver
        Me.LatTXT.Location = New System.Drawing.Point(0, 39)
        Me.LatTXT.Name = "LatTXT"
        Me.LatTXT.Size = New System.Drawing.Size(108, 20)
        Me.LatTXT.Text = "0,000000 N"
        Me.LatTXT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DegreeTXT
        '
        Me.DegreeTXT.BackColor = System.Drawing.Color.Black
        Me.DegreeTXT.ForeColor = System.Drawing.Color.Silver
        Me.DegreeTXT.Location = New System.Drawing.Point(24, 19)
        Me.DegreeTXT.Name = "DegreeTXT"
        Me.DegreeTXT.Size = New System.Drawing.Size(182, 20)
        Me.DegreeTXT.Text = "Degree:"
        Me.DegreeTXT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Compass
        '
        Me.Compass.Location = New System.Drawing.Point(0, 74)
        Me.Compass.Name = "Compass"
        Me.Compass.Size = New System.Drawing.Size(45, 122)
        '
        'BackGround
        '
        Me.BackGround.Location = New System.Drawing.Point(74, 95)
        Me.BackGround.Name = "BackGround"
        Me.BackGround.Size = New System.Drawing.Size(100, 50)
        '
        'CalibrationPic
        '
        Me.CalibrationPic.Location = New System.Drawing.Point(0, 0)
        Me.CalibrationPic.Name = "CalibrationPic"
        Me.CalibrationPic.Size = New System.Drawing.Size(240, 320)
        Me.CalibrationPic.Visible = False
        '
        'RecalibratePic
        '
        Me.RecalibratePic.Location = New System.Drawing.Point(0, 0)
        Me.RecalibratePic.Name = "RecalibratePic"
        Me.RecalibratePic.Size = New System.Drawing.Size(240, 320)
        Me.RecalibratePic.Visible = False
        '
        'Page4
        '
        Me.Page4.Controls.Add(Me.DetectorBar)
        Me.Page4.Controls.Add(Me.Detector_Button)
        Me.Page4.Controls.Add(Me.DetectorBack)
        Me.Page4.Location = New System.Drawing.Point(720, 0)
        Me.Page4.Name = "Page4"
        Me.Page4.Size = New System.Drawing.Size(240, 320)
        '
        'DetectorBar
        '
        Me.DetectorBar.Location = New System.Drawing.Point(25, 254)
        Me.DetectorBar.Name = "DetectorBar"
        Me.DetectorBar.Size = New System.Drawing.Size(191, 50)
        '
        'Detector_Button
        '
        Me.Detector_Button.Location = New System.Drawing.Point(70, 190)
        Me.Detector_Button.Name = "Detector_Button"
        Me.Detector_Button.Size = New System.Drawing.Size(100, 25)
        '
        'DetectorBack
        '
        Me.DetectorBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetectorBack.Location = New System.Drawing.Point(0, 0)
        Me.DetectorBack.Name = "DetectorBack"
        Me.DetectorBack.Size = New System.Drawing.Size(240, 320)
        '
        'Page5
        '
        Me.Page5.Controls.Add(Me.GPSonoff)
        Me.Page5.Controls.Add(Me.DecimalSexa)
        Me.Page5.Controls.Add(Me.SetWP)
        Me.Page5.Controls.Add(Me.SaveWP)
        Me.Page5.Controls.Add(Me.NAUTICAL)
        Me.Page5.Controls.Add(Me.MILES)
        Me.Page5.Controls.Add(Me.KM)
        Me.Page5.Controls.Add(Me.OptionsBack)
        Me.Page5.Location = New System.Drawing.Point(960, 0)
        Me.Page5.Name = "Page5"
        Me.Page5.Size = New System.Drawing.Size(240, 348)
        '
        'GPSonoff
        '
        Me.GPSonoff.Location = New System.Drawing.Point(185, 195)
        Me.GPSonoff.Name = "GPSonoff"
        Me.GPSonoff.Size = New System.Drawing.Size(40, 40)
        '
        'DecimalSexa
        '
        Me.DecimalSexa.Location = New System.Drawing.Point(185, 147)
        Me.DecimalSexa.Name = "DecimalSexa"
        Me.DecimalSexa.Size = New System.Drawing.Size(40, 40)
        '
        'SetWP
        '
        Me.SetWP.Location = New System.Drawing.Point(6, 304)
        Me.SetWP.Name = "SetWP"
        Me.SetWP.Size = New System.Drawing.Size(40, 40)
        '
        'SaveWP
        '
        Me.SaveWP.Location = New System.Drawing.Point(6, 258)
        Me.SaveWP.Name = "SaveWP"
        Me.SaveWP.Size = New System.Drawing.Size(40, 40)
        '
        'NAUTICAL
        '
        Me.NAUTICAL.Location = New System.Drawing.Point(185, 101)
        Me.NAUTICAL.Name = "NAUTICAL"
        Me.NAUTICAL.Size = New System.Drawing.Size(40, 40)
        '
        'MILES
        '
        Me.MILES.Location = New System.Drawing.Point(185, 55)
        Me.MILES.Name = "MILES"
        Me.MILES.Size = New System.Drawing.Size(40, 40)
        '
        'KM
        '
        Me.KM.Location = New System.Drawing.Point(185, 9)
        Me.KM.Name = "KM"
        Me.KM.Size = New System.Drawing.Size(40, 40)
        '
        'OptionsBack
        '
        Me.OptionsBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionsBack.Location = New System.Drawing.Point(0, 0)
        Me.OptionsBack.Name = "OptionsBack"
        Me.OptionsBack.Size = New System.Drawing.Size(240, 348)
        '
        'MinimizeTimer
        '
        Me.MinimizeTimer.Interval = 1
        '
        'ClosingTimer
        '
        Me.ClosingTimer.Interval = 2000
        '
        'Page3
        '
        Me.Page3.Controls.Add(Me.RollTXT)
        Me.Page3.Controls.Add(Me.PitchTXT)
        Me.Page3.Controls.Add(Me.Vert2)
        Me.Page3.Controls.Add(Me.Horiz2)
        Me.Page3.Controls.Add(Me.Vert1)
        Me.Page3.Controls.Add(Me.Horiz1)
        Me.Page3.Controls.Add(Me.BubbleHoriz)
        Me.Page3.Controls.Add(Me.BubbleVert)
        Me.Page3.Controls.Add(Me.LevelBack)
        Me.Page3.Location = New System.Drawing.Point(480, 0)
        Me.Page3.Name = "Page3"
        Me.Page3.Size = New System.Drawing.Size(240, 320)
        '
        'Vert2
        '
        Me.Vert2.Location = New System.Drawing.Point(63, 152)
        Me.Vert2.Name = "Vert2"
        Me.Vert2.Size = New System.Drawing.Size(4, 55)
        Me.Vert2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Horiz2
        '
        Me.Horiz2.Location = New System.Drawing.Point(26, 131)
        Me.Horiz2.Name = "Horiz2"
        Me.Horiz2.Size = New System.Drawing.Size(55, 4)
        Me.Horiz2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Vert1
        '
        Me.Vert1.Location = New System.Drawing.Point(154, 118)
        Me.Vert1.Name = "Vert1"
        Me.Vert1.Size = New System.Drawing.Size(4, 55)
        Me.Vert1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Horiz1
        '
        Me.Horiz1.Location = New System.Drawing.Point(55, 4)
        Me.Horiz1.Name = "Horiz1"
        Me.Horiz1.Size = New System.Drawing.Size(44, 4)
        Me.Horiz1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'BubbleHoriz
        '
        Me.BubbleHoriz.Location = New System.Drawing.Point(133, 125)
        Me.BubbleHoriz.Name = "BubbleHoriz"
        Me.BubbleHoriz.Size = New System.Drawing.Size(50, 50)
        '
        'BubbleVert
        '
        Me.BubbleVert.Location = New System.Drawing.Point(31, 219)
        Me.BubbleVert.Name = "BubbleVert"
        Me.BubbleVert.Size = New System.Drawing.Size(50, 50)
        '
        'LevelBack
        '
        Me.LevelBack.Location = New System.Drawing.Point(0, 0)
        Me.LevelBack.Name = "LevelBack"
        Me.LevelBack.Size = New System.Drawing.Size(240, 320)
        '
        'Page6
        '
        Me.Page6.Controls.Add(Me.MetalDetectorBack)
        Me.Page6.Controls.Add(Me.SkinsBackground)
        Me.Page6.Controls.Add(Me.OptionsBackground)
        Me.Page6.Controls.Add(Me.WayPointBack)
        Me.Page6.Controls.Add(Me.CompassSkin)
        Me.Page6.Controls.Add(Me.LevelBacks)
        Me.Page6.Controls.Add(Me.SkinsBack)
        Me.Page6.Location = New System.Drawing.Point(1200, 0)
        Me.Page6.Name = "Page6"
        Me.Page6.Size = New System.Drawing.Size(240, 348)
        '
        'MetalDetectorBack
        '
        Me.MetalDetectorBack.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.MetalDetectorBack.Location = New System.Drawing.Point(30, 254)
        Me.MetalDetectorBack.Name = "MetalDetectorBack"
        Me.MetalDetectorBack.Size = New System.Drawing.Size(180, 26)
        Me.MetalDetectorBack.TabIndex = 66
        '
        'SkinsBackground
        '
        Me.SkinsBackground.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.SkinsBackground.Location = New System.Drawing.Point(30, 304)
        Me.SkinsBackground.Name = "SkinsBackground"
        Me.SkinsBackground.Size = New System.Drawing.Size(180, 26)
        Me.SkinsBackground.TabIndex = 64
        '
        'OptionsBackground
        '
        Me.OptionsBackground.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.OptionsBackground.Location = New System.Drawing.Point(30, 200)
        Me.OptionsBackground.Name = "OptionsBackground"
        Me.OptionsBackground.Size = New System.Drawing.Size(180, 26)
        Me.OptionsBackground.TabIndex = 63
        '
        'WayPointBack
        '
        Me.WayPointBack.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.WayPointBack.Location = New System.Drawing.Point(30, 100)
        Me.WayPointBack.Name = "WayPointBack"
        Me.WayPointBack.Size = New System.Drawing.Size(180, 26)
        Me.WayPointBack.TabIndex = 62
        '
        'CompassSkin
        '
        Me.CompassSkin.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.CompassSkin.Location = New System.Drawing.Point(30, 50)
        Me.CompassSkin.Name = "CompassSkin"
        Me.CompassSkin.Size = New System.Drawing.Size(180, 26)
        Me.CompassSkin.TabIndex = 60
        '
        'LevelBacks
        '
        Me.LevelBacks.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.LevelBacks.Location = New System.Drawing.Point(30, 150)
        Me.LevelBacks.Name = "LevelBacks"
        Me.LevelBacks.Size = New System.Drawing.Size(180, 26)
        Me.LevelBacks.TabIndex = 57
        '
        'SkinsBack
        '
        Me.SkinsBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SkinsBack.Location = New System.Drawing.Point(0, 0)
        Me.SkinsBack.Name = "SkinsBack"
        Me.SkinsBack.Size = New System.Drawing.Size(240, 348)
        '
        'MinimizeMenu
        '
        Me.MinimizeMenu.Text = "Minimize"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1292, 348)
        Me.ControlBox = False
        Me.Controls.Add(Me.Page6)
        Me.Controls.Add(Me.Page3)
        Me.Controls.Add(Me.Page5)
        Me.Controls.Add(Me.Page4)
        Me.Controls.Add(Me.Page2)
        Me.Controls.Add(Me.Page1)
        Me.Controls.Add(Me.CalibrationPic)
        Me.Controls.Add(Me.RecalibratePic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "O2Compass V3.21"
        Me.Page2.ResumeLayout(False)
        Me.Page1.ResumeLayout(False)
        Me.Page4.ResumeLayout(False)
        Me.Page5.ResumeLayout(False)
        Me.Page3.ResumeLayout(False)
        Me.Page6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
