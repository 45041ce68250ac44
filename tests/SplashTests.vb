' One test for each thing the splash does, through Form1 and SplashMOD as the program joins them. Closing Form1
' ends the process (End), so closing is tested on SplashPanel.exe started as its own process.
Public Class SplashTests
    Implements IDisposable

    ''' <summary>
    ''' The test assembly's own folder; settings.ini and SplashPanel.exe are looked for here, so the
    ''' program under test reads the file these tests write.
    ''' </summary>
    Private ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly IniFile As String = Path.Combine(Folder, "settings.ini")
    ''' <summary>
    ''' The form shown by the current test is kept here so that Dispose can stop and release it
    ''' afterwards.
    ''' </summary>
    Private Splash As Form1

    Private Const AutoBar As String = "Height = Auto" & vbLf & "Width = Auto" & vbLf & "Top = Auto" & vbLf & "Left = Auto"

    ''' <summary>
    ''' Each call replaces the whole file, so every test starts from known settings; only the
    ''' progress speed and the [Progressbar] section change between tests.
    ''' </summary>
    Private Sub WriteSettings(ByVal ProgressSpeed As String, Optional ByVal Progressbar As String = AutoBar)
        File.WriteAllText(IniFile, "[Skin]" & vbLf & "Background = Splash.jpg" & vbLf & "Transperency = 240" & vbLf &
                          "Progress Speed = " & ProgressSpeed & vbLf & "Fade Speed = 5" & vbLf & "[Progressbar]" & vbLf & Progressbar)
    End Sub

    Private Function ShowSplash() As Form1
        Splash = New Form1
        Splash.Show()
        Return Splash
    End Function

    ' Runs SplashPanel.exe on the settings written, waits for its window to show, does Action (xdotool
    ' commands) to it and returns the exit code.
    Private Function RunSplash(ByVal Action As String) As Integer
        Using Program As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Folder, "SplashPanel.exe") & """") With {.UseShellExecute = False})
            ' The --sync flag makes xdotool wait for the window to appear, and timeout caps that
            ' wait at 20 seconds; %1 in Action names the first window found.
            Dim Finder As Process = Process.Start("timeout", "20 xdotool search --sync --onlyvisible --name SplashPanel " & Action)
            Finder.WaitForExit()
            ' The program gets 30 seconds to exit by itself, and is killed after that so a hung
            ' splash cannot stall the test run.
            Dim Ended As Boolean = Program.WaitForExit(30000)
            If Not Ended Then Program.Kill()
            Assert.True(Finder.ExitCode = 0 And Ended, "SplashPanel did not show or did not end")
            Return Program.ExitCode
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Splash IsNot Nothing Then
            ' The timer is stopped before disposing because a filled bar closes Form1, and that
            ' would end the test process itself.
            Splash.ProgressTimer.Enabled = False
            Splash.Dispose()
            Windows.Forms.Application.DoEvents()
        End If
    End Sub

    <Fact>
    Public Sub StartSizesTheFormToItsSkinPicture()
        File.Delete(IniFile)
        ShowSplash()
        Assert.Equal(New Drawing.Size(400, 300), Splash.BG.Image.Size)
        Assert.Equal(New Drawing.Size(400, 300), Splash.Size)
    End Sub

    <Fact>
    Public Sub MissingSettingsAreWrittenAndExistingOnesKept()
        File.Delete(IniFile)
        ShowSplash().Dispose()
        ' A first start with no file writes the defaults, so Transperency reads back as 240.
        Assert.Equal("240", ReadINI("Skin", "Transperency", IniFile))
        WriteSettings("3")
        Dim Written As String = File.ReadAllText(IniFile)
        ShowSplash()
        Assert.Equal(Written, File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Public Sub ReadINIMatchesKeysWithoutCaseAndTrimsBlanks()
        File.WriteAllText(IniFile, "[skin]" & vbLf & "  progress SPEED   =   12  " & vbLf)
        Assert.Equal("12", ReadINI("Skin", "Progress Speed", IniFile))
        ' A key that is missing from the file gives an empty string.
        Assert.Equal("", ReadINI("Skin", "Fade Speed", IniFile))
    End Sub

    <Theory>
    <InlineData(AutoBar, 260, 16, 240, 70)>
    <InlineData("Height = 300" & vbLf & "Width = 100" & vbLf & "Top = 10" & vbLf & "Left = 20", 100, 20, 10, 20)>
    Public Sub ProgressbarIsPlacedFromItsSettings(ByVal Progressbar As String, ByVal Width As Integer, ByVal Height As Integer, ByVal Top As Integer, ByVal Left As Integer)
        WriteSettings("1", Progressbar)
        ShowSplash()
        ' The theory's values come as width, height, top and left, while Rectangle takes left,
        ' top, width and height.
        Assert.Equal(New Drawing.Rectangle(Left, Top, Width, Height), Splash.PBar.Bounds)
    End Sub

    <Fact>
    Public Sub EachTickGrowsTheBarByProgressSpeed()
        WriteSettings("7")
        ShowSplash()
        Dim Waited As Stopwatch = Stopwatch.StartNew()
        ' Messages are pumped until the first tick lands, for at most 5 seconds; one tick at speed
        ' 7 leaves the value at 7.
        Do While Splash.PBar.Value = 0 And Waited.ElapsedMilliseconds < 5000
            Windows.Forms.Application.DoEvents()
        Loop
        Assert.Equal(7, Splash.PBar.Value)
    End Sub

    <Fact>
    Public Sub FadeInEndsAtTransperency()
        WriteSettings("1")
        ShowSplash()
        Assert.Equal(1, MakeTransparent(Splash.Handle.ToInt32, 256))
        Assert.Equal(1, MakeTransparent(Splash.Handle.ToInt32, -1))
        Dim Reader As Process = Process.Start(New ProcessStartInfo("xprop", "-name SplashPanel _NET_WM_WINDOW_OPACITY") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The opacity property runs from 0 to &HFFFFFFFF, so 240 of 255 is 240 × 16843009 =
        ' 4042322160.
        Assert.EndsWith("= " & (240L * &HFFFFFFFFL \ 255), Reader.StandardOutput.ReadToEnd().Trim())
    End Sub

    <Fact>
    Public Sub AFilledBarEndsTheProgram()
        WriteSettings("30")
        ' At speed 30 the bar fills in a few ticks, so the program should exit with code 0 without
        ' any input.
        Assert.Equal(0, RunSplash(""))
    End Sub

    <Fact>
    Public Sub AClickOnThePictureEndsTheProgram()
        WriteSettings("0")
        ' At speed 0 the bar never grows, so only the click at (200, 100), inside the 400×300
        ' picture, can end the program.
        Assert.Equal(0, RunSplash("mousemove --window %1 200 100 click 1"))
    End Sub
End Class
