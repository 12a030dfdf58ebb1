' Turns the camera flash on when the form loads, then minimizes the window on the first timer
' tick. The Flash field lets the first activation pass, and the next activation, when the window
' is brought back, turns the flash off and closes the form.
Imports System.Runtime.InteropServices
Public Class Form1
    Private Flash As Boolean = True
    Const SW_MINIMIZE = 6 'WinMinimize constant

    Public Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub
    Public Declare Function ShowWindow Lib "coredll.dll" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Integer

    <DllImport("SamsungMobilesdk_2.dll", CharSet:=CharSet.Ansi, EntryPoint:="SmiCameraFlashTurnOff", ExactSpelling:=True, SetLastError:=True)> _
    Private Shared Function SmiCameraFlashTurnOff() As UInt32

    End Function

    <DllImport("SamsungMobilesdk_2.dll", CharSet:=CharSet.Ansi, EntryPoint:="SmiCameraFlashTurnOn", ExactSpelling:=True, SetLastError:=True)> _
    Private Shared Function SmiCameraFlashTurnOn() As UInt32

    End Function

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The first activation comes right after loading, so only a later one ends the app.
        If Flash = True Then
            Flash = False
        Else
            SmiCameraFlashTurnOff()
            Me.Close()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SmiCameraFlashTurnOn()
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ShowWindow(Me.Handle, SW_MINIMIZE)
        ' Disabled here so the window is minimized only once.
        Timer1.Enabled = False
    End Sub

End Class
