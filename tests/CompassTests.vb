''' <summary>
''' Drives the compass form through the Phone helpers. Orientation writes heading, pitch, roll and
''' accuracy to the file the form reads, and StartCompass closes earlier forms and shows a new one.
''' Raise, Swipe and Member then call private handlers and read private fields by reflection. Each
''' test writes an orientation before StartCompass because the start-up screen depends on the
''' accuracy read then. Timer ticks are raised by hand, so each reading is taken exactly when the
''' test raises a tick. NativeOutput collects what the device calls write on stderr.
''' </summary>
Public Class CompassTests

    <Fact>
    Public Sub StartShowsTheCompassAtFullAccuracyElseTheCalibrationScreenUntilSkip()
        Orientation(100)
        Dim form As Object = StartCompass()
        Assert.True(Member(form, "Page1").Visible)
        Assert.True(Member(form, "CompassTimer").Enabled)
        Assert.False(Member(form, "ShakeTimer").Enabled)

        ' At accuracy 40 the same start shows the calibration picture, running ShakeTimer in place
        ' of CompassTimer.
        Orientation(100, accuracy:=40)
        form = StartCompass()
        Assert.False(Member(form, "Page1").Visible)
        Assert.True(Member(form, "CalibrationPic").Visible)
        Assert.True(Member(form, "ShakeTimer").Enabled)
        Assert.False(Member(form, "CompassTimer").Enabled)
        Assert.Equal("Skip", Member(form, "ExitMenu").Text)
        ' Or over the three values is False only when every one of these menus is disabled during
        ' calibration.
        Assert.False(Member(form, "OptionsMenu").Enabled Or Member(form, "SkinsMenu").Enabled Or Member(form, "MinimizeMenu").Enabled)

        ' Accuracy is still 40 here, so the return to page 1 checked below is owed to Skip, not to
        ' the reading.
        Raise(form, "ExitMenu_Click")
        Raise(form, "ShakeTimer_Tick")
        Assert.True(Member(form, "Page1").Visible)
        Assert.False(Member(form, "CalibrationPic").Visible)
        Assert.True(Member(form, "CompassTimer").Enabled)
        Assert.False(Member(form, "ShakeTimer").Enabled)
        Assert.Equal("Exit", Member(form, "ExitMenu").Text)
        ' And over the three is True only when every menu is enabled again.
        Assert.True(Member(form, "OptionsMenu").Enabled And Member(form, "SkinsMenu").Enabled And Member(form, "MinimizeMenu").Enabled)
    End Sub

    <Fact>
    Public Sub SwipeOfMoreThan150PixelsMovesAPageAndWrapsFrom4To1()
        Orientation(100)
        Dim form As Object = StartCompass()
        ' A 140-pixel move, under the 150 the test name gives, so the page stays 1 and no LED line
        ' is written.
        Dim output As String = NativeOutput(Sub() Swipe(form, 400, 260))
        Assert.Equal(1, Member(form, "ActivePage"))
        Assert.DoesNotContain("LED", output)

        output = NativeOutput(Sub() Swipe(form, 400, 100))
        Assert.Equal(2, Member(form, "ActivePage"))
        ' Pages are 480 pixels wide: the page in front sits at Left 0, and page 1 moves to -480,
        ' past the left edge.
        Assert.Equal(0, Member(form, "Page2").Left)
        Assert.Equal(-480, Member(form, "Page1").Left)
        Assert.False(Member(form, "CompassTimer").Enabled)
        ' This page change blinks LED 0 once, on then off.
        Assert.Contains("LED 0 on" & vbLf & "LED 0 off" & vbLf, output)

        Swipe(form, 400, 100)
        ' Page 3 runs LevelTimer, and leaving it for page 4 stops it.
        Assert.True(Member(form, "LevelTimer").Enabled)
        Swipe(form, 400, 100)
        Assert.False(Member(form, "LevelTimer").Enabled)
        Assert.Equal(0, Member(form, "Page4").Left)
        Swipe(form, 400, 100)
        Assert.Equal(1, Member(form, "ActivePage"))
        Assert.Equal(0, Member(form, "Page1").Left)
        Assert.True(Member(form, "CompassTimer").Enabled)
        ' Moving right by 300 from page 1 goes backward and wraps to 4, so page 1 ends at +480,
        ' past the right edge.
        Swipe(form, 100, 400)
        Assert.Equal(4, Member(form, "ActivePage"))
        Assert.Equal(0, Member(form, "Page4").Left)
        Assert.Equal(480, Member(form, "Page1").Left)
    End Sub

    <Fact>
    Public Sub CompassShowsTheHeadingAndItsImageAndAsksForRecalibrationWhenAccuracyDrops()
        Orientation(100)
        Dim form As Object = StartCompass()
        ' The form read 100 at start; the next tick must pick up 91 from the file.
        Orientation(91)
        Raise(form, "CompassTimer_Tick")
        Assert.Equal("Degree: 91°", Member(form, "DegreeTXT").Text)
        Assert.Equal("134", Member(form, "imgName"))
        Assert.Equal(91, Member(form, "Heading"))

        ' A drop while running shows RecalibratePic, not the CalibrationPic seen at start.
        Orientation(91, accuracy:=60)
        Raise(form, "CompassTimer_Tick")
        Assert.False(Member(form, "Page1").Visible)
        Assert.True(Member(form, "RecalibratePic").Visible)
        Assert.False(Member(form, "CompassTimer").Enabled)
        Assert.True(Member(form, "ShakeTimer").Enabled)
        Raise(form, "ShakeTimer_Tick")
        ' ShakeProgress shows the accuracy read on that tick, here 60.
        Assert.Equal(60, Member(form, "ShakeProgress").Value)
        Assert.Equal("Skip", Member(form, "ExitMenu").Text)

        ' Accuracy is back at 100, so one tick restores the compass with no Skip.
        Orientation(91)
        Raise(form, "ShakeTimer_Tick")
        Assert.True(Member(form, "Page1").Visible)
        Assert.False(Member(form, "RecalibratePic").Visible)
        Assert.True(Member(form, "CompassTimer").Enabled)
        Assert.Equal("Exit", Member(form, "ExitMenu").Text)
    End Sub

    <Fact>
    Public Sub LevelShowsPitchAndRollAndMovesTheBubbles()
        Orientation(0)
        Dim form As Object = StartCompass()
        Orientation(0, pitch:=10, roll:=-10)
        Raise(form, "LevelTimer_Tick")
        Assert.Equal("10°", Member(form, "PitchTXT").Text)
        Assert.Equal("-10°", Member(form, "RollTXT").Text)
        ' Pitch 10 gives 416 + 20 and pitch 80 gives 416 + 160 below: 2 pixels per degree of
        ' pitch.
        Assert.Equal(416 + 20, Member(form, "BubbleVert").Top)
        ' Roll -10 puts this bubble at 250, and roll 0 below puts it at 228, a move of 22 pixels.
        Assert.Equal(250, Member(form, "BubbleHoriz").Left)

        ' Past 90 the pitch folds back: 100 stands where 80 does.
        Orientation(0, pitch:=100)
        Raise(form, "LevelTimer_Tick")
        Assert.Equal("100°", Member(form, "PitchTXT").Text)
        Assert.Equal(416 + 160, Member(form, "BubbleVert").Top)
        Assert.Equal(228, Member(form, "BubbleHoriz").Left)
    End Sub

    <Fact>
    Public Sub MetalDetectorWidensTheBarWithTheHeadingsDriftUpTo40AndEmptiesItOnStop()
        Orientation(100)
        Dim form As Object = StartCompass()
        Raise(form, "Detector_Click")
        ' The start value is the heading at the click, 100.
        Assert.Equal(100, Member(form, "DetectorStartValue"))
        Assert.True(Member(form, "MetalDetectorTimer").Enabled)
        Assert.False(Member(form, "LevelTimer").Enabled)

        Orientation(125)
        Raise(form, "MetalDetectorTimer_Tick")
        ' A drift of 25 (125 - 100) gives 188. A drift of 70 (100 - 30), past the cap of 40, gives
        ' the full 300.
        Assert.Equal(188, Member(form, "DetectorBar").Width)
        Orientation(30)
        Raise(form, "MetalDetectorTimer_Tick")
        Assert.Equal(300, Member(form, "DetectorBar").Width)

        Raise(form, "Detector_Click")
        ' A second click stops the detector and empties the bar.
        Assert.Equal(0, Member(form, "DetectorBar").Width)
        Assert.False(Member(form, "MetalDetectorTimer").Enabled)
    End Sub

    <Fact>
    Public Sub BacklightIsKeptOnAndTimersPauseWhileTheFormIsNotInFrontThenResumeForThePageInFront()
        Orientation(100)
        Dim form As Object = StartCompass()
        ' Each SystemIdleTimer tick writes one SetDevicePower call for BKL1 in state D0.
        Assert.Equal("SetDevicePower BKL1: D0" & vbLf, NativeOutput(Sub() Raise(form, "SystemIdleTimer_Tick")))

        ' Checks page 1, then page 3; the two forward swipes at the end of each pass move from 1
        ' to 3.
        For Each page As Integer In {1, 3}
            Raise(form, "Form1_Deactivate")
            Assert.False(Member(form, "SystemIdleTimer").Enabled Or Member(form, "CompassTimer").Enabled Or Member(form, "LevelTimer").Enabled)
            Raise(form, "Form1_Activated")
            Assert.True(Member(form, "SystemIdleTimer").Enabled)
            ' Activation restarts only the timer of the page in front.
            Assert.Equal(page = 1, Member(form, "CompassTimer").Enabled)
            Assert.Equal(page = 3, Member(form, "LevelTimer").Enabled)
            Swipe(form, 400, 100)
            Swipe(form, 400, 100)
        Next
    End Sub

    <Fact>
    Public Sub FlashMenuTogglesTheFlashAndMinimizeCallsShowWindowWith6()
        Orientation(100)
        Dim form As Object = StartCompass()
        Assert.Equal("flash on" & vbLf, NativeOutput(Sub() Raise(form, "FlashMenu_Click")))
        Assert.Equal("Turn OFF Flash", Member(form, "FlashMenu").Text)
        Assert.Equal("flash off" & vbLf, NativeOutput(Sub() Raise(form, "FlashMenu_Click")))
        Assert.Equal("Turn ON Flash", Member(form, "FlashMenu").Text)

        ' The click only arms MinimizeTimer. The ShowWindow call with command 6 comes on its tick,
        ' which disables the timer.
        Raise(form, "MinimizeMenu_Click")
        Assert.True(Member(form, "MinimizeTimer").Enabled)
        Assert.Matches("^ShowWindow window 0x[0-9a-f]+ command 6 ", NativeOutput(Sub() Raise(form, "MinimizeTimer_Tick")))
        Assert.False(Member(form, "MinimizeTimer").Enabled)
    End Sub

    <Fact>
    Public Sub FlashArgumentRunsTheTorchModeWithoutTheCompassSetup()
        Dim output As String = Nothing
        Dim form As O2Compass_VB.Form1
        Try
            form = RunTorch(Of O2Compass_VB.Form1)(Sub() O2Compass_VB.Form1.Main({"-flash"}), output)
        Finally
            ' FlashRun is Shared, so a True value would outlive this form and reach every later
            ' form in the process; Finally resets it even if Main throws.
            SetMember(GetType(O2Compass_VB.Form1), "FlashRun", False)
        End Try
        Assert.True(form.IsDisposed)
        ' CurrentFolder still Nothing shows the compass set-up never ran.
        Assert.Null(Member(form, "CurrentFolder"))
        ' The flash lights at opening, the window is minimized, and the flash goes off on the
        ' return, after which the form is disposed.
        Assert.Matches("flash on\nShowWindow window 0x[0-9a-f]+ command 6 \(minimize\)\nflash off\n$", output)
    End Sub

End Class
