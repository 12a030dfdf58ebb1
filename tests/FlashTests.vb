Public Class FlashTests

    <Fact>
    Public Sub O2FlashTurnsTheFlashOnMinimizesAndClosesWithTheFlashOffWhenBroughtBack()
        CloseAll()
        Dim form As O2Flash.Form1 = Nothing
        Dim output As String = NativeOutput(
            Sub()
                Using comeBack As New System.Windows.Forms.Timer With {.Interval = 500}
                    AddHandler comeBack.Tick,
                        Sub()
                            comeBack.Stop()
                            form = Application.OpenForms.OfType(Of O2Flash.Form1)().Single()
                            ' Without a window manager the display activates no window: the first
                            ' call stands for the opening, the second for the return to the front.
                            Raise(form, "Form1_Activated")
                            Assert.False(form.IsDisposed)
                            Raise(form, "Form1_Activated")
                        End Sub
                    comeBack.Start()
                    O2Flash.Form1.Main()
                End Using
            End Sub)
        Assert.True(form.IsDisposed)
        Assert.Matches("flash on\nShowWindow window 0x[0-9a-f]+ command 6 \(minimize\)\nflash off\n$", output)
    End Sub

End Class
