' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the handheld's soft keyboard (Windows CE only).
' There is no soft keyboard here: it only keeps Enabled and raises EnabledChanged when it changes.
Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Private bEnabled As Boolean

        Public Event EnabledChanged As EventHandler

        Public Property Enabled() As Boolean
            Get
                Return bEnabled
            End Get
            Set(ByVal value As Boolean)
                If value <> bEnabled Then
                    bEnabled = value
                    RaiseEvent EnabledChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

    End Class

End Namespace
