' Stand-in for the outside webcam library (namespace AForge.Video): the frame event types and the
' video source contract; no camera is driven.
Imports System.Drawing

Namespace AForge.Video

    Public Class NewFrameEventArgs
        Inherits EventArgs
        Public Property Frame As Bitmap

        Public Sub New(bmp As Bitmap)
            Frame = bmp
        End Sub
    End Class

    Public Delegate Sub NewFrameEventHandler(sender As Object, eventArgs As NewFrameEventArgs)

    Public Interface IVideoSource
        Event NewFrame As NewFrameEventHandler
        Sub Start()
        Sub SignalToStop()
    End Interface

End Namespace
