' Stand-in for the device's Microsoft.WindowsCE.Forms library, which can't be had here.
Imports System.Windows.Forms

Namespace Microsoft.WindowsCE.Forms

    ''' <summary>The device's soft keyboard. Here it only keeps whether it is enabled.</summary>
    Public Class InputPanel
        Private mEnabled As Boolean

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal Value As Boolean)
                mEnabled = Value
            End Set
        End Property
    End Class

    ''' <summary>Sends a window message. The only one the program sends is WM_COPY, to a text box.</summary>
    Public Class MessageWindow
        Private Const WM_COPY As Integer = &H301

        Public Shared Sub SendMessage(ByRef m As Message)
            Dim box As TextBoxBase = TryCast(Control.FromHandle(m.HWnd), TextBoxBase)
            If box IsNot Nothing AndAlso m.Msg = WM_COPY Then box.Copy()
        End Sub
    End Class

End Namespace
