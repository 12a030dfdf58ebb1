' Stand-in for the soft keyboard of Windows Mobile (Microsoft.WindowsCE.Forms.InputPanel). There is
' no soft keyboard here: Enabled only records whether the program asked for it.
Imports System.ComponentModel

Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Enabled As Boolean

    End Class

End Namespace
