Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module SplashMOD

	Public Declare Function getprivateprofilestring Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationname As String, ByVal lpKeyname As String, ByVal lpdefault As String, ByVal lpreturnedstring As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

	'================================================================
	'This is all code for the splashscreen
	'================================================================
	'Notes:
	'All it does is make a form Transparent, all the hard request
	'going on is reading the ini file so you can store the images
	'================================================================
	Private Declare Function SetLayeredWindowAttributes Lib "user32" (ByVal hWnd As Integer, ByVal crKey As Integer, ByVal bAlpha As Byte, ByVal dwFlags As Integer) As Integer
	Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer
	Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

	'=== Constants ==================================================
	Private Const ULW_ALPHA As Short = &H2S
	Private Const GWL_EXSTYLE As Short = (-20)
	Private Const WS_EX_LAYERED As Integer = &H80000
	Private Const LWA_ALPHA As Short = &H2S


    ''' <summary>
    ''' A missing section or key returns an empty string. Values longer than the 255-character
    ''' buffer are cut short. Left trims the trailing nulls using the copied length.
    ''' </summary>
    Public Function ReadINI(ByRef Section As String, ByRef KeyName As String, ByRef FileName As String) As String

        Dim X As Integer
        Dim Temp As String
        Temp = New String(Chr(0), 255)
        X = getprivateprofilestring(Section, KeyName, "", Temp, Len(Temp), FileName)
        ReadINI = Microsoft.VisualBasic.Left(Temp, X)
    End Function
    Public Function MakeTransparent(ByVal hWnd As Integer, ByRef Alpha As Short) As Integer
        On Error Resume Next
        'this code accualy sets the form transparent
        ' Alpha runs from 0 (invisible) to 255 (opaque). The result is 1 when out of range,
        ' 2 on error, otherwise 0.
        If (Alpha < 0 Or Alpha > 255) Then
            MakeTransparent = 1
            Exit Function
        End If
        Dim hInt As Integer
        hInt = GetWindowLong(hWnd, GWL_EXSTYLE)
        ' The layered style must be set before SetLayeredWindowAttributes has any effect.
        hInt = hInt Or WS_EX_LAYERED
        Call SetWindowLong(hWnd, GWL_EXSTYLE, hInt)
        Call SetLayeredWindowAttributes(hWnd, 0, Alpha, LWA_ALPHA)
        If Err.Number <> 0 Then
            MakeTransparent = 2
        End If
    End Function
    Public Sub FadeIn(ByRef What As System.Windows.Forms.Form, ByRef Final As Short)
        On Error Resume Next
        'this transforms the form in from nothing to what you set it as in the ini file
        ' Alpha 0 before Show keeps the form from flashing fully opaque.
        MakeTransparent(What.Handle.ToInt32, 0) 'make the form invisible so you can see real start of fade
        What.Show()
        System.Windows.Forms.Application.DoEvents()
        Dim a As Short
        a = 10
        ' There is no delay between steps. With defaults 240 and 5 the alpha runs 15, 20 and so
        ' on, ending at 240.
        Do While a <= Final
            ' Fade Speed is reread from the file on every step.
            a = a + CInt(ReadINI("Skin", "Fade Speed", VB6.GetPath & "\settings.ini"))
            MakeTransparent(What.Handle.ToInt32, System.Math.Min(a, Final))
        Loop
    End Sub
    Public Sub FadeOut(ByRef What As System.Windows.Forms.Form, ByRef UnldForm As Boolean)
        On Error Resume Next
        'this fades the form out from what you set it as in the ini file to nothing
        ' With defaults 240 and 5 the alpha drops 235, 230 and so on, ending at 5.
        MakeTransparent(What.Handle.ToInt32, ReadINI("Skin", "Transperency", VB6.GetPath & "\settings.ini"))
        Dim a As Short
        a = ReadINI("Skin", "Transperency", VB6.GetPath & "\settings.ini")
        Do While a >= 10
            a = a - ReadINI("Skin", "Fade Speed", VB6.GetPath & "\settings.ini")
            MakeTransparent(What.Handle.ToInt32, a)
        Loop
    End Sub
    Public Sub WriteDefault()
        ' File number 1 is shared with FileExists. The key spellings written here must match what
        ' the readers ask for.
        FileOpen(1, VB6.GetPath & "\settings.ini", OpenMode.Output)
        PrintLine(1, "[Skin]")
        PrintLine(1, "Background = Splash.jpg")
        PrintLine(1, "Transperency = 240")
        PrintLine(1, "Progress Speed = 1")
        PrintLine(1, "Fade Speed = 5")
        PrintLine(1)
        PrintLine(1, "[Progressbar]")
        PrintLine(1, "Height = Auto")
        PrintLine(1, "Width = Auto")
        PrintLine(1, "Top = Auto")
        PrintLine(1, "Left = Auto")
        FileClose(1)
    End Sub
    Public Function FileExists(ByRef FullFileName As String) As Boolean
        ' Any failure to open counts as the file not existing.
        On Error GoTo NotFound
        FileOpen(1, FullFileName, OpenMode.Input)
        FileClose(1)
        Return True
NotFound:
        Return False
    End Function
End Module
