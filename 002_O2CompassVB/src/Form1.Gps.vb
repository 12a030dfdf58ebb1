Imports Microsoft.WindowsMobile.Samples.Location

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Variables: GPS "

    ''' <summary>
    ''' WithEvents lets handlers bind to this receiver's events, and ExitMenu_Click closes it while
    ''' the app shuts down.
    ''' </summary>
    Private WithEvents GPS As New Gps
    Dim GPSDatas As LocationChangedEventArgs
    Private LatRef, LonRef As String
    ''' <summary>
    ''' LoadConfig sets Latitude and Longitude from either the saved decimal text or the six DMS
    ''' fields.
    ''' </summary>
    Private WP As WayPoint
    Dim DistanceUnitCode As Char = "K"c
    Private DistanceUnit As String = " km"
    Private SpeedUnit As String = " kmh"
    ''' <summary>
    ''' 1.852 km per knot; 10 knots times 1.852 gives 18.52 kmh.
    ''' </summary>
    Dim SpeedX As Single = 1.852
    Dim AltUnit As String = " m"
    Dim AltX As Single = 1

    Private BearingValue As Double = 0
    Dim GPSDatasHere As Boolean = False

#End Region
End Class
