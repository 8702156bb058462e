' Stand-in for the outside forms library's control extensions (Ralvaria.Forms): painting of a
' RichTextBox held back while it is refilled.
Imports System.Runtime.CompilerServices

Namespace Ralvaria.Forms

    Public Module modControlExtensions
        <Extension()>
        Public Sub SuspendPaint(rtb As RichTextBox)
            rtb.SuspendLayout()
        End Sub

        <Extension()>
        Public Sub ResumePaint(rtb As RichTextBox)
            rtb.ResumeLayout()
            rtb.Invalidate()
        End Sub
    End Module

End Namespace
