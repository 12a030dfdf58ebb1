Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Variables "
    'Define the length of the WayPoint Needle
    Private WP_needle_length_big As Integer = 130 'half length because is including center point
    ''' <summary>
    ''' Created once per form instance; 5.0F is the line width in pixels.
    ''' </summary>
    Dim BigPen As New System.Drawing.Pen(Color.Red, 5.0F)
    Dim SmallPen As New System.Drawing.Pen(Color.Blue, 5.0F)
#End Region

End Class
