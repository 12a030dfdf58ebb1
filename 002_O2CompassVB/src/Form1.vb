' Holds Form1's constructor, its WithEvents controls, and the fields, constants and native DLL
' declarations that Form1's partial parts share. The constructor's only step is
' InitializeComponent. Most state here is Boolean flags with fixed starting values.
#Region " Imports "

Imports System
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Imports Microsoft.WindowsCE.Forms

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Friend WithEvents lets Handles clauses in any part of Form1 attach to these controls;
    ''' assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents SpeedTXT As Label
    Friend WithEvents AltTXT As Label
    Friend WithEvents OptionsBack As PictureBox
    Friend WithEvents SetWP As PictureBox
    Friend WithEvents SaveWP As PictureBox
    Friend WithEvents NAUTICAL As PictureBox
    Friend WithEvents MILES As PictureBox
    Friend WithEvents KM As PictureBox
    Friend WithEvents Page6 As Panel
    Friend WithEvents LevelBacks As ComboBox
    Friend WithEvents CompassSkin As ComboBox
    Friend WithEvents SkinsBack As PictureBox
    Friend WithEvents SkinsBackground As ComboBox
    Friend WithEvents OptionsBackground As ComboBox
    Friend WithEvents WayPointBack As ComboBox
    Friend WithEvents ExitPic As PictureBox
    Friend WithEvents LatSec As TextBox
    Friend WithEvents LatMin As TextBox
    Friend WithEvents LatDeg As TextBox
    Friend WithEvents LonSec As TextBox
    Friend WithEvents LonMin As TextBox
    Friend WithEvents LonDeg As TextBox
    Friend WithEvents DecimalSexa As PictureBox
    Friend WithEvents MetalDetectorBack As ComboBox
    Friend WithEvents GPSonoff As PictureBox
    Friend WithEvents OptionsMenu As MenuItem
    Friend WithEvents SkinsMenu As MenuItem
    Friend WithEvents ExitMenu As MenuItem
    Friend WithEvents MinimizeMenu As MenuItem

#End Region

#Region " Variables "

    Dim NAUTICALCHECK As Boolean = False
    Dim KMCHECK As Boolean = False
    Dim MILESCHECK As Boolean = False

    Dim SETWPCHECK As Boolean = False
    Dim SAVEWPCHECK As Boolean = False

    Dim DecSexa As Boolean = False
    Dim GPSWork As Boolean = True
    Dim CloseApp As Boolean = False

    Dim position As Smi3DOrientationPosition

    Dim Changed As Boolean = False

    Dim w As Integer
    Dim h As Integer

    Dim imgName As String

    Dim CurrentFolder As String

    Dim SkipBool As Boolean = False

    Dim CompassDir As String = ""

    Dim DownMouseX As Integer = 0
    Dim UpMouseX As Integer = 0

    ''' <summary>
    ''' PagePosition(4) has upper index 4, so it holds five Integers, indices 0 to 4; ActivePage, a
    ''' Byte, starts at 1.
    ''' </summary>
    Dim ActivePage As Byte = 1
    Dim PagePosition(4) As Integer

    ''' <summary>
    ''' These pass as nID to NLedGetDeviceInfo and NLedSetDevice below.
    ''' </summary>
    Const NLED_COUNT_INFO_ID As Integer = 0
    Const NLED_SETTINGS_INFO_ID As Integer = 2

    ''' <summary>
    ''' A Declare binds to a coredll.dll export only when first called, so a missing export fails
    ''' then, not at load.
    ''' </summary>
    Declare Function NLedGetDeviceInfo Lib "coredll.dll" (ByVal nID As UInt32, ByVal pOutput As NotifyLedCountInfo) As Boolean
    Declare Function NLedSetDevice Lib "coredll.dll" (ByVal nID As UInt32, ByVal pOutput As NotifyLedSettingsInfo) As Boolean

    Declare Function ShowWindow Lib "coredll.dll" (ByVal hWnd As IntPtr, ByVal nCmdShow As Int32) As Int32

    ''' <summary>
    ''' SW_MINIMIZE is the nCmdShow value that makes ShowWindow minimise the window.
    ''' </summary>
    Const SW_MINIMIZE As Int32 = 6
    Const POWER_NAME As Int32 = 1

    Private Declare Function SmiCameraFlashTurnOff Lib "SamsungMobilesdk_2.dll" Alias "SmiCameraFlashTurnOff" () As UInt32
    Private Declare Function SmiCameraFlashTurnOn Lib "SamsungMobilesdk_2.dll" Alias "SmiCameraFlashTurnOn" () As UInt32

    ''' <summary>
    ''' Restarts the system idle countdown, so keeping the device awake needs a call more often than
    ''' its idle timeout.
    ''' </summary>
    Private Declare Sub IdleTimerReset Lib "coredll.dll" Alias "SystemIdleTimerReset" ()

    ''' <summary>
    ''' Metres per degree: 0.001 degrees of latitude times 110950.58 gives about 110.95 m. A
    ''' longitude degree spans 111317.1 m only at the equator.
    ''' </summary>
    Const MetersPerLat As Double = 110950.58
    Const MetersPerLon As Double = 111317.1

    Const PI As Double = Math.PI
    ''' <summary>
    ''' Multiplying degrees by RAD gives radians: 90 * RAD is about 1.5708.
    ''' </summary>
    Const RAD As Double = PI / 180

    ''' <summary>
    ''' With POWER_NAME as dwDeviceFlags, pvDevice is read as a device name.
    ''' </summary>
    Private Declare Function SetDevicePower _
      Lib "coredll.dll" _
      (ByVal pvDevice As String, _
       ByVal dwDeviceFlags As Integer, _
       ByVal DeviceState As DevicePowerState) As Integer

#End Region

End Class
