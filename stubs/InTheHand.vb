' Stand-in for the device's InTheHand library, which can't be had here.
Namespace InTheHand

    ''' <summary>The device's owner: here, this machine's user.</summary>
    Public Class Owner
        Public ReadOnly Property Name() As String
            Get
                Return System.Environment.UserName
            End Get
        End Property
    End Class

    ''' <summary>The licence check. This stand-in refuses every key.</summary>
    Public Class Registration
        Public Shared Function Check(ByVal productCode() As Byte, ByVal key As String) As Boolean
            Return False
        End Function
    End Class

End Namespace
