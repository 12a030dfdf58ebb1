' Handles the compass screen's timers, menu clicks and the device's vibration and settings file. A
' compass timer polls the orientation sensor, swaps in a pre-rendered dial image when the heading
' changes, and hands control to a shake timer when accuracy drops below 100. The shake timer polls
' until accuracy reaches 100 or the user presses Skip, then restores the compass page and menus.
' Setting the shared CloseApp flag makes each timer switch itself off on its next tick.
Imports Microsoft.WindowsCE.Forms
Imports Microsoft.WindowsMobile.Samples.Location
Imports System.IO
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Shared FlashRun As Boolean = False
    Private Shared FlashOn As Boolean = False

    ''' <summary>
    ''' Gives a 20 ms pulse by switching every notification LED device on and back off; the Sleep
    ''' blocks the calling thread for that time.
    ''' </summary>
    Sub Vibrate()
        SetVibrate(NotifyLedStatus.ON)
        Thread.Sleep(20)
        SetVibrate(NotifyLedStatus.OFF)
    End Sub

    ''' <summary>
    ''' Returns False without touching any device when the LED count query fails; a count of zero
    ''' skips the loop and still returns True.
    ''' </summary>
    Public Function SetVibrate(ByVal stat As NotifyLedStatus) As Boolean
        Dim cLeds As Integer
        Dim ledCountInfo As New NotifyLedCountInfo()
        If NLedGetDeviceInfo(NLED_COUNT_INFO_ID, ledCountInfo) = True Then
            cLeds = ledCountInfo.cLeds

            Dim ledSettingsInfo As New NotifyLedSettingsInfo()
            ' One settings structure is reused, with only LedNum changing, so every LED index from
            ' 0 to cLeds - 1 gets the same on or off state.
            ledSettingsInfo.OffOnBlink = stat
            Dim i As Integer
            For i = 0 To cLeds - 1
                ledSettingsInfo.LedNum = i
                NLedSetDevice(NLED_SETTINGS_INFO_ID, ledSettingsInfo)
            Next
        Else
            Return False
        End If
        Return True
    End Function

    Private Sub ExitMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenu.Click
        ' While recalibrating, the menu reads "Skip" and only raises SkipBool, which the shake
        ' timer picks up on its next tick.
        If ExitMenu.Text = "Skip" Then
            SkipBool = True

        Else
            If FlashRun = False Then
                ' The closing picture is shown and the settings are saved before the GPS is
                ' closed. CloseApp stops both polling timers, and ClosingTimer carries on the
                ' shutdown.
                ExitPic.Image = New Bitmap(CurrentFolder & "/Images/ClosingPic.jpg")
                SaveConfig()
                ExitPic.Visible = True
                ExitPic.BringToFront()
                Refresh()
                CloseApp = True
                GPS.Close()
                ClosingTimer.Enabled = True
            End If
        End If
    End Sub

    Private Sub FlashMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlashMenu.Click
        ' Changed stops the second test from undoing the first in the same click: after "Turn OFF
        ' Flash" becomes "Turn ON Flash", the second If would otherwise match and turn the flash
        ' straight back on.
        If FlashMenu.Text = "Turn OFF Flash" And Changed = False Then
            FlashMenu.Text = "Turn ON Flash"
            Changed = True
            SmiCameraFlashTurnOff()
        End If

        If FlashMenu.Text = "Turn ON Flash" And Changed = False Then
            FlashMenu.Text = "Turn OFF Flash"
            Changed = True
            SmiCameraFlashTurnOn()
        End If
        Changed = False

    End Sub

    Private Sub CompassTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompassTimer.Tick
        If CloseApp = False Then
            Smi3DOrientationGetPosition(position)


            DegreeTXT.Text = "Degree: " + Convert.ToString(position.Heading) + "°"

            ' The image is reloaded only when the heading changes. Integer division picks one of
            ' the stored dial images, so a heading of 90 gives (360 - 90) \ 2 = 135 and loads
            ' "135.jpg".
            If position.Heading <> Heading Then
                imgName = (360 - position.Heading) \ 2
                Dim CompassImage As New Bitmap(CurrentFolder & "/Compass/" & CompassDir & "/" & imgName & ".jpg")
                Dim OldImage As Image = Compass.Image
                Compass.Image = CompassImage
                ' The old bitmap is disposed only after the new one is on display, which frees its
                ' memory without leaving the control showing a disposed image.
                If OldImage IsNot Nothing Then OldImage.Dispose()

                Heading = position.Heading

            End If

            ' Low accuracy pauses the compass and switches to the shake screen, unless the user
            ' has already skipped calibration.
            If position.Accuracy < 100 And SkipBool = False Then
                Page1.Hide()
                RecalibratePic.Show()
                CompassTimer.Enabled = False
                ShakeProgress.Show()
                ShakeProgress.BringToFront()
                ShakeTimer.Enabled = True
                ExitMenu.Text = "Skip"
                OptionsMenu.Enabled = False
                SkinsMenu.Enabled = False
                MinimizeMenu.Enabled = False

            End If
        Else

            CompassTimer.Enabled = False


        End If
    End Sub

    Private Sub ShakeTimer_Tick(sender As Object, e As System.EventArgs) Handles ShakeTimer.Tick
        If CloseApp = False Then
            Smi3DOrientationGetPosition(position)

            If position.Accuracy = 100 Or SkipBool = True Then
                Page1.Show()
                CalibrationPic.Hide()
                RecalibratePic.Hide()
                CompassTimer.Enabled = True
                ShakeTimer.Enabled = False
                ShakeProgress.Hide()
                'Skip Option
                ExitMenu.Text = "Exit"
                OptionsMenu.Enabled = True
                SkinsMenu.Enabled = True
                MinimizeMenu.Enabled = True

            Else
                ' The progress bar shows raw accuracy, so it fills as the value climbs toward 100.
                ShakeProgress.Value = position.Accuracy
            End If

        Else

            ShakeTimer.Enabled = False

        End If
    End Sub

    Private Sub SaveConfig()
        ' FileMode.Create truncates any earlier file. Each setting goes on its own CRLF-ended line
        ' in a fixed order, so a line's position is what identifies its setting.
        Dim Writer As New IO.FileStream(CurrentFolder & "/config.ini", IO.FileMode.Create, IO.FileAccess.Write)
        Dim StrWriter As New StreamWriter(Writer)
        StrWriter.Write(SAVEWPCHECK.ToString + ControlChars.CrLf)
        StrWriter.Write(SETWPCHECK.ToString + ControlChars.CrLf)
        StrWriter.Write(WPLat.Text + ControlChars.CrLf)
        StrWriter.Write(WPLon.Text + ControlChars.CrLf)
        StrWriter.Write(KMCHECK.ToString + ControlChars.CrLf)
        StrWriter.Write(MILESCHECK.ToString + ControlChars.CrLf)
        StrWriter.Write(NAUTICALCHECK.ToString + ControlChars.CrLf)
        ' A combo box without a selection writes an empty line, which LoadConfig reads as "Original".
        StrWriter.Write(LevelBacks.SelectedItem & ControlChars.CrLf)
        StrWriter.Write(CompassSkin.SelectedItem & ControlChars.CrLf)
        StrWriter.Write(WayPointBack.SelectedItem & ControlChars.CrLf)
        StrWriter.Write(OptionsBackground.SelectedItem & ControlChars.CrLf)
        StrWriter.Write(SkinsBackground.SelectedItem & ControlChars.CrLf)
        StrWriter.Write(DecSexa.ToString + ControlChars.CrLf)
        StrWriter.Write(GPSWork.ToString + ControlChars.CrLf)
        StrWriter.Write(MetalDetectorBack.SelectedItem & ControlChars.CrLf)
        StrWriter.Write(LatDeg.Text + ControlChars.CrLf)
        StrWriter.Write(LatMin.Text + ControlChars.CrLf)
        StrWriter.Write(LatSec.Text + ControlChars.CrLf)
        StrWriter.Write(LonDeg.Text + ControlChars.CrLf)
        StrWriter.Write(LonMin.Text + ControlChars.CrLf)
        StrWriter.Write(LonSec.Text + ControlChars.CrLf)
        ' Close flushes the writer and closes the underlying FileStream.
        StrWriter.Close()
    End Sub

End Class
