Option Explicit On

Module modScreenGrab

    ''' <summary>
    ''' Copies the given screen area (screen coordinates) into a new bitmap of the same size.
    ''' </summary>
    Public Function ScreenGrab(ByVal rcArea As Rectangle) As Bitmap
        Dim bmGrab As New Bitmap(rcArea.Width, rcArea.Height)
        Using grGrab As Graphics = Graphics.FromImage(bmGrab)
            grGrab.CopyFromScreen(rcArea.Location, Point.Empty, rcArea.Size)
        End Using
        Return bmGrab
    End Function

End Module
