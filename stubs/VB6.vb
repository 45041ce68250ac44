' Stand-in for Microsoft.VisualBasic.Compatibility (the VB6 compatibility library), which is not to be had
' under Mono: only the members that SplashPanel calls.
Namespace VB6

    Public Module Compatibility

        ' The folder that the program runs from, with no trailing separator.
        Public Function GetPath() As String
            GetPath = System.AppDomain.CurrentDomain.BaseDirectory.TrimEnd(System.IO.Path.DirectorySeparatorChar)
        End Function

        ' 1440 twips make an inch, on the screen's vertical DPI.
        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Using Screen As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(System.IntPtr.Zero)
                TwipsToPixelsY = Y * Screen.DpiY / 1440
            End Using
        End Function

    End Module

End Namespace
