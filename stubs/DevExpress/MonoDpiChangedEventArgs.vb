' Fills a gap of Mono's Windows Forms: it has no DpiChangedEventArgs, which the DpiChanged event of
' the XtraForm stand-in carries.
Namespace System.Windows.Forms

    Public Class DpiChangedEventArgs
        Inherits System.ComponentModel.CancelEventArgs

        Public Sub New(oldDpi As Integer, newDpi As Integer, suggestedRectangle As Drawing.Rectangle)
            DeviceDpiOld = oldDpi
            DeviceDpiNew = newDpi
            Me.SuggestedRectangle = suggestedRectangle
        End Sub

        Public ReadOnly Property DeviceDpiOld As Integer
        Public ReadOnly Property DeviceDpiNew As Integer
        Public ReadOnly Property SuggestedRectangle As Drawing.Rectangle
    End Class

End Namespace
