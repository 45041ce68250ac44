''' <summary>
''' Initializes common controls, enables visual styles where the OS supports themes, then runs the
''' splash form as the application's main window.
''' </summary>
Module XPInit
    Private Declare Function InitCommonControls Lib "COMCTL32" () As Integer

    <System.STAThread()> _
    Sub Main()
        InitCommonControls()
        If Not System.Windows.Forms.OSFeature.Feature.GetVersionPresent(System.Windows.Forms.OSFeature.Themes) Is Nothing Then
            System.Windows.Forms.Application.EnableVisualStyles()
        End If
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

End Module
