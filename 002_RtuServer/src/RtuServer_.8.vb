Partial Public Class RtuServer_
    Inherits System.Windows.Forms.UserControl

    Private Sub MpiConnect()
    End Sub

    Private Sub ReadValue()
    End Sub

    Private Sub YazValue()
    End Sub

    Private Function CRC_16(ByVal n As Integer) As UInt16
        Return 0
    End Function

    Private Sub Hata(ByVal TimedOut As Boolean)
    End Sub

    Private Sub SendHata(ByVal TimedOut As Boolean)
    End Sub

    Private Sub ConOff()
    End Sub

    Private Sub ClearCounter()
    End Sub

    Public Property AutoStart_() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

End Class
