Namespace Global.ScreenLibrary

    ''' <summary>
    ''' Images a window and reads its rectangle through the Win32 declarations in MainWindow.
    ''' </summary>
    Public Class ScreenCapture

        ''' <summary>
        ''' The window's own content at the size of its rectangle, even where other windows cover
        ''' it; Nothing when the window has no area or PrintWindow fails.
        ''' </summary>
        Public Function CaptureWindow(handle As IntPtr) As System.Drawing.Image
            Dim bounds As System.Drawing.Rectangle = GetWindowRectangle(handle)

            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then
                Return Nothing
            End If

            Dim bmp As New System.Drawing.Bitmap(bounds.Width, bounds.Height)
            Dim printed As Boolean

            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                Dim hdc As IntPtr = g.GetHdc()
                printed = ForceWindow.MainWindow.PrintWindow(handle, hdc, ForceWindow.MainWindow.PrintWindowOptions.PW_RENDERFULLCONTENT)
                g.ReleaseHdc(hdc)
            End Using

            If Not printed Then
                bmp.Dispose()
                Return Nothing
            End If

            Return bmp
        End Function

        ''' <summary>
        ''' X, Y, Width and Height of the window on screen.
        ''' </summary>
        Public Function GetWindowRectangle(handle As IntPtr) As System.Drawing.Rectangle
            Dim bounds As New ForceWindow.MainWindow.RECT

            ForceWindow.MainWindow.GetWindowRect(handle, bounds)

            Return System.Drawing.Rectangle.FromLTRB(bounds.Left, bounds.Top, bounds.Right, bounds.Bottom)
        End Function

    End Class

End Namespace
