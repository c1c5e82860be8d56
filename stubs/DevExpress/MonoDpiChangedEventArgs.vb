' Fills a gap of Mono's Windows Forms: it has no DpiChangedEventArgs, which the DpiChanged event of
' the XtraForm stand-in carries. Mono never changes a window's DPI, so nothing raises that event.
Namespace System.Windows.Forms

    Public Class DpiChangedEventArgs
        Inherits System.ComponentModel.CancelEventArgs
    End Class

End Namespace
