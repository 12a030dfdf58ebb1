' Stand-in for the GPS driver's wrapper (Microsoft.WindowsMobile.Samples.Location). The receiver is
' the text file named by the environment variable GPS_FILE: while it is open, about once a second
' the file's last line is raised as a fix. A line is "latitude longitude altitude speed satellites
' satellitesInView pdop" in the invariant culture: decimal degrees, metres above sea level, knots.
' With the variable unset or the file unreadable no fix comes, as from a GPS without one.
Imports System.Globalization
Imports System.IO
Imports System.Threading

Namespace Microsoft.WindowsMobile.Samples.Location

    Public Class Gps

        Private Const ReadInterval As Integer = 1000
        Private reader As Timer

        Public Event LocationChanged(ByVal sender As Object, ByVal args As LocationChangedEventArgs)

        Public Sub Open()
            If reader Is Nothing Then reader = New Timer(AddressOf ReadFix, Nothing, 0, ReadInterval)
        End Sub

        Public Sub Close()
            If reader IsNot Nothing Then reader.Dispose()
            reader = Nothing
        End Sub

        Private Sub ReadFix(ByVal state As Object)
            Dim path As String = Environment.GetEnvironmentVariable("GPS_FILE")
            If String.IsNullOrEmpty(path) Then Return
            Dim lastLine As String = Nothing
            Dim position As GpsPosition
            Try
                For Each line As String In File.ReadAllLines(path)
                    If line.Trim() <> "" Then lastLine = line
                Next
                If lastLine Is Nothing Then Return
                position = GpsPosition.Parse(lastLine)
            Catch ex As Exception
                ' An unreadable file or line is a receiver without a fix.
                Return
            End Try
            RaiseEvent LocationChanged(Me, New LocationChangedEventArgs(position))
        End Sub

    End Class

    Public Class LocationChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal position As GpsPosition)
            Me.Position = position
        End Sub

        Public ReadOnly Property Position As GpsPosition

    End Class

    Public Class GpsPosition

        Public Property Latitude As Double
        Public Property Longitude As Double
        Public Property SeaLevelAltitude As Double
        ''' <summary>Knots.</summary>
        Public Property Speed As Double
        Public Property SatelliteCount As Integer
        Public Property SatellitesInViewCount As Integer
        Public Property PositionDilutionOfPrecision As Double

        Public ReadOnly Property LatitudeInDegreesMinutesSeconds As DegreesMinutesSeconds
            Get
                Return New DegreesMinutesSeconds(Latitude)
            End Get
        End Property

        Public ReadOnly Property LongitudeInDegreesMinutesSeconds As DegreesMinutesSeconds
            Get
                Return New DegreesMinutesSeconds(Longitude)
            End Get
        End Property

        Friend Shared Function Parse(ByVal line As String) As GpsPosition
            Dim fields() As String = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            Dim culture As CultureInfo = CultureInfo.InvariantCulture
            Return New GpsPosition With {
                .Latitude = Double.Parse(fields(0), culture),
                .Longitude = Double.Parse(fields(1), culture),
                .SeaLevelAltitude = Double.Parse(fields(2), culture),
                .Speed = Double.Parse(fields(3), culture),
                .SatelliteCount = Integer.Parse(fields(4), culture),
                .SatellitesInViewCount = Integer.Parse(fields(5), culture),
                .PositionDilutionOfPrecision = Double.Parse(fields(6), culture)}
        End Function

    End Class

    ''' <summary>An angle in whole degrees and minutes and decimal seconds; the sign is on Degrees.</summary>
    Public Class DegreesMinutesSeconds

        Public Sub New(ByVal decimalDegrees As Double)
            Dim value As Double = Math.Abs(decimalDegrees)
            Degrees = CInt(Math.Floor(value))
            Dim totalMinutes As Double = (value - Degrees) * 60
            Minutes = CInt(Math.Floor(totalMinutes))
            Seconds = (totalMinutes - Minutes) * 60
            If decimalDegrees < 0 Then Degrees = -Degrees
        End Sub

        Public ReadOnly Property Degrees As Integer
        Public ReadOnly Property Minutes As Integer
        Public ReadOnly Property Seconds As Double

    End Class

End Namespace
