' Shows a skinned splash window configured from settings.ini beside the executable, writing
' defaults first if that file is missing. Load sizes the form to the skin image, lays out the
' progress bar and fades in. A timer advances the bar and closes the form once it passes 99, as
' does a click on the background. Closing fades out and ends the program.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class Form1
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As Form1
	Private Shared m_InitializingDefInstance As Boolean
	Private iniFile As String

	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		InitializeComponent()
	End Sub

	Public Shared Property DefInstance() As Form1
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				' The flag makes the constructor adopt this new instance as the default, even when
				' it is not the startup form.
				m_vb6FormDefInstance = New Form1()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As Form1)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Private Sub BG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BG.Click
		On Error Resume Next
		Me.Close()
	End Sub

	Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		iniFile = VB6.GetPath & "\settings.ini"
		If FileExists(iniFile) = False Then
			WriteDefault()
		End If
		BG.Image = System.Drawing.Image.FromFile(System.IO.Path.GetFullPath(VB6.GetPath & "\Skins\" & ReadINI("Skin", "Background", iniFile)))
		Me.Width = BG.Image.Width
		Me.Height = BG.Image.Height
		If ReadINI("Progressbar", "Height", iniFile) = "Auto" Then
			'nothing for now
		Else
			' Only an explicit height is read as twips and converted; explicit width, top and left
			' are used as pixels.
			PBar.Height = VB6.TwipsToPixelsY(CSng(ReadINI("Progressbar", "Height", iniFile)))
		End If
		If ReadINI("Progressbar", "Width", iniFile) = "Auto" Then
			' Auto keys use fixed proportions: a 400 by 300 image gives width 260, top 240 and
			' left 70.
			PBar.Width = Me.Width * 0.65
		Else
			PBar.Width = CSng(ReadINI("Progressbar", "Width", iniFile))
		End If
		If ReadINI("Progressbar", "Top", iniFile) = "Auto" Then
			PBar.Top = Me.Height * 0.8
		Else
			PBar.Top = CSng(ReadINI("Progressbar", "Top", iniFile))
		End If
		If ReadINI("Progressbar", "Left", iniFile) = "Auto" Then
			PBar.Left = PBar.Width * 0.27
		Else
			PBar.Left = CSng(ReadINI("Progressbar", "Left", iniFile))
		End If
		FadeIn(Me, ReadINI("Skin", "Transperency", iniFile))
	End Sub

	Private Sub Form1_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		On Error Resume Next
		FadeOut(Me, True)
		End 'unload every thing
	End Sub

	Private Sub ProgressTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProgressTimer.Tick
		On Error Resume Next
		' The INI value comes back as text and is converted for the addition; the result is capped
		' at the bar's maximum.
		PBar.Value = System.Math.Min(PBar.Value + ReadINI("Skin", "Progress Speed", iniFile), PBar.Maximum)
		If PBar.Value > 99 Then
			Me.Close()
		End If
	End Sub
End Class
