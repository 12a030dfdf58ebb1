' Declares two Int16 fields of Form1, both starting at zero.
Imports System
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim Heading As Int16 = 0
    Dim DetectorStartValue As Int16 = 0

End Class
