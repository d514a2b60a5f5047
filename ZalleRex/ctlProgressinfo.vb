' A user control that shows a progress bar and a label, with Inc advancing the bar by one, either
' from the caller or on each timer tick. The second constructor sets the bar's maximum and can
' start the timer, and Inc stops the timer once Value equals Maximum.
Partial Public Class ctlProgressinfo
	Inherits System.Windows.Forms.UserControl

	Public Sub New()
		MyBase.New()

		'Dieser Aufruf ist f人 den Komponenten-Designer erforderlich.
		InitializeComponent()

		'F人en Sie die Initialisierung nach dem InitializeComponent()-Aufruf hinzu

	End Sub

	Private myDauer As Int32

	Sub New(ByVal Max As Int32, Optional ByVal AutoInc As Boolean = True)

		'Dieser Aufruf ist f人 den Komponenten-Designer erforderlich.
		InitializeComponent()

		'F人en Sie die Initialisierung nach dem InitializeComponent()-Aufruf hinzu

		myDauer = Max
		With ctlFortschritt
			.Value = 0
			' One step above Max, e.g. Max=3 gives Maximum=4, so four Inc calls fill the bar and
			' the fifth stops the timer.
			.Maximum = Max + 1
		End With

		'Timer einschalten

		If AutoInc = True Then
			ctlTimer.Enabled = True
			ctlTimer.Start()
		End If
	End Sub

	Property DauerInSec() As Int32
		Get
			Return myDauer
		End Get
		Set(ByVal Dauer As Int32)
			' Unlike the constructor, this uses Dauer itself as Maximum, without the extra step.
			ctlFortschritt.Maximum = Dauer
			myDauer = Dauer
		End Set
	End Property

	Public Localizer As clsLocalizer
	Private Function localize(ByVal text As String) As String
		'nur Texte mit Lang-o: behandeln
		If Len(text) > 2 Then
			' Only texts longer than two characters starting with "M_" reach Localizer, which must
			' be assigned before such text arrives.
			If text.Substring(0, 2) = "M_" Then
				Return Localizer.localize(text, "")
			Else
				Return text
			End If
		Else
			Return text
		End If
	End Function


	Public Property Beschriftung() As String
		Get
			Return lblInfo.Text
		End Get
		Set(ByVal Value As String)
			lblInfo.Text = Value
		End Set
	End Property

	Public Sub Inc(Optional ByVal Beschriftung As String = "")
		With ctlFortschritt
			If Beschriftung <> "" Then
				If InStr(Beschriftung, "M_") = 1 _
				  Or InStr(Beschriftung, "E_") = 1 _
				  Then
					lblInfo.Text = localize(Beschriftung)
				Else
					lblInfo.Text = Beschriftung
				End If
			End If
			' Repaints and raises the parent so each step shows at once.
			If Me.Parent Is Nothing = False Then
				Parent.Refresh()
				Parent.BringToFront()
			End If
			' At the maximum the timer stops instead of incrementing, so Value never exceeds
			' Maximum.
			If .Value = .Maximum Then
				ctlTimer.Stop()
				ctlTimer.Enabled = False
			Else
				.Value += 1
			End If
		End With
	End Sub

	Public Sub Reset()
		ctlFortschritt.Value = 0
	End Sub

	Private Sub ctlTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlTimer.Tick
		Inc()
		' Keeps ticking only while the bar is not full.
		If ctlFortschritt.Value < ctlFortschritt.Maximum Then
			ctlTimer.Enabled = True
		End If
	End Sub
End Class
