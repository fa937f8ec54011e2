''' <summary>
''' Stand-in for the ActiveX movie player's interop control. The real control is a COM renderer
''' that this machine cannot host, so this is a plain Control with the members the designer sets.
''' It draws nothing but a black area where the player sits.
''' </summary>
Public Class AxMoviePlayer
    Inherits System.Windows.Forms.Control
    Implements System.ComponentModel.ISupportInitialize

    Public Property OcxState As System.Windows.Forms.AxHost.State

    Public Sub New()
        BackColor = System.Drawing.Color.Black
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

End Class
