' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the soft input panel (on-screen keyboard) of
' the pocket device, which is not to be had here. It draws no keyboard: it keeps whether the panel
' is shown, tells of each change, and places the panel as the device does, as a strip along the
' bottom of the primary screen.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits Component

        ' The height of the device's panel in pixels.
        Private Const PanelHeight As Integer = 80
        Private myEnabled As Boolean

        Public Event EnabledChanged As EventHandler

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' True while the panel is shown. Setting a new value raises EnabledChanged.
        ''' </summary>
        Public Property Enabled() As Boolean
            Get
                Return myEnabled
            End Get
            Set(ByVal value As Boolean)
                If value = myEnabled Then Return
                myEnabled = value
                RaiseEvent EnabledChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' The panel's place in screen coordinates.
        ''' </summary>
        Public ReadOnly Property Bounds() As Rectangle
            Get
                Dim myScreen As Rectangle = Screen.PrimaryScreen.Bounds
                Return New Rectangle(myScreen.Left, myScreen.Bottom - PanelHeight, myScreen.Width, PanelHeight)
            End Get
        End Property
    End Class
End Namespace
