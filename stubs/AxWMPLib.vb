' Stand-in for the Windows Media Player ActiveX control (AxWMPLib), a renderer that is not
' rebuilt here: it takes what the designer and frmTV set and shows the URL it was given.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxWMPLib

    Public Class AxWindowsMediaPlayer
        Inherits Label
        Implements ISupportInitialize

        Public Property OcxState As AxHost.State

        Public ReadOnly Property settings As New PlayerSettings

        Public Property URL As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class PlayerSettings
        Public Property autoStart As Boolean
    End Class

End Namespace
