' Stand-in for the soft keyboard of Windows Mobile (Microsoft.WindowsCE.Forms.InputPanel). There is
' no soft keyboard here: when Enabled changes, it tells on stderr what the phone would show.
Imports System.ComponentModel

Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits Component

        Private shown As Boolean

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Enabled As Boolean
            Get
                Return shown
            End Get
            Set(ByVal value As Boolean)
                If value = shown Then Return
                shown = value
                Console.Error.WriteLine(If(value, "input panel shown", "input panel hidden"))
            End Set
        End Property

    End Class

End Namespace
