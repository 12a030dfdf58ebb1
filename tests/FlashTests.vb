''' <summary>
''' Runs O2Flash's Main through RunTorch and expects the flash lit, the window minimized, then the
''' flash off and the form disposed.
''' </summary>
Public Class FlashTests

    <Fact>
    Public Sub O2FlashTurnsTheFlashOnMinimizesAndClosesWithTheFlashOffWhenBroughtBack()
        Dim output As String = Nothing
        Dim form As O2Flash.Form1 = RunTorch(Of O2Flash.Form1)(AddressOf O2Flash.Form1.Main, output)
        Assert.True(form.IsDisposed)
        Assert.Matches("flash on\nShowWindow window 0x[0-9a-f]+ command 6 \(minimize\)\nflash off\n$", output)
    End Sub

End Class
