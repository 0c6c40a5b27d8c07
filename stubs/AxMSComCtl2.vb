' Stand-in for the Common Controls-2 Animation ActiveX control (AxMSComCtl2.AxAnimation).
' There is no ActiveX hosting here, so this is a plain Windows Forms control: it keeps the file it
' was given and draws nothing.
Namespace Global.AxMSComCtl2

    Public Class AxAnimation
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As System.Windows.Forms.AxHost.State
        Public Property AutoPlay As Boolean
        ' The file last opened, Nothing once closed.
        Private FileName As String

        Public Sub Open(ByVal bstrFilename As String)
            FileName = bstrFilename
        End Sub

        Public Sub Close()
            FileName = Nothing
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
