' Represents one button of an OutlookBar: its text, an icon, an eObjektListTyp value, flags for
' visibility, permission and selection, and a hit rectangle and size flag held in Friend fields.
' The Selected setter writes back into the owner by updating its _SelectedButton and calling
' SetSelectionChanged, so every button needs an Owner. The public constructors create a new
' OutlookBar for that, and OutlookBarButtonCollection.Add replaces it with the collection's owner.
' Hiding a button clears its rectangle, which takes it out of the collection's point lookup.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

<DefaultProperty("Text"), DesignTimeVisible(False)> Public Class OutlookBarButton
	Implements System.IDisposable
	Private disposedValue As Boolean = False        ' So ermitteln Sie überflüssige Aufrufe.
	Friend Owner As OutlookBar
	Friend State As ButtonState = ButtonState.Passive

	''' <summary>
	''' A standalone OutlookBar is created so that Selected can be set before the button is added to
	''' a collection.
	''' </summary>
	Sub New()
		Owner = New OutlookBar()
	End Sub

	Sub New(ByVal text$, ByVal image As Icon)
		Owner = New OutlookBar()
		Me.Text = text
		Me.Image = image
	End Sub

    Friend Sub New(ByVal owner As OutlookBar)
        Me.Owner = owner
    End Sub

	' Dieser Code muss hinzugefügt werden, damit das Dispose-Muster
	' richtig implementiert wird.
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		' Only records that disposal happened; no cleanup code runs in either branch.
		If Not Me.disposedValue Then
			If disposing Then
			End If
		End If
		Me.disposedValue = True
	End Sub

#Region " IDisposable Support "
	' Dieser Code wird von Visual Basic hinzugefügt, damit das Dispose-Muster
	' richtig implementiert wird (Standard)
	Overloads Sub Dispose() Implements IDisposable.Dispose
		' Den Bereinigungscode nicht ändern. Den Bereinigungscode 
		' in der Overloads-Methode Dispose(ByVal disposing As Boolean) einfügen
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

#End Region


    Dim _Text As String
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property


    Private _Typ As GlobalKonstsVars.eObjektListTyp = GlobalKonstsVars.eObjektListTyp.DALRETROSeiten
    Public Property Typ() As GlobalKonstsVars.eObjektListTyp
        Get
            Return _Typ
        End Get
        Set(ByVal Value As GlobalKonstsVars.eObjektListTyp)
            _Typ = Value
        End Set
    End Property


    Private _Visible As Boolean = True
	<DefaultValue(GetType(Boolean), "True")> Public Property Visible() As Boolean
		Get
			Return _Visible
		End Get
		Set(ByVal Value As Boolean)
			_Visible = Value
			If Not Value Then
				Rectangle = Rectangle.Empty
			End If
		End Set
	End Property

	Private _Selected As Boolean
	<DefaultValue(GetType(Boolean), "False"), Browsable(False)> _
	Public Property Selected() As Boolean
		Get
			Return _Selected
		End Get
		Set(ByVal Value As Boolean)
			_Selected = Value
            'aktuell Den gewählten Button merken
            Const myTrue As Boolean = True
			' False clears the owner's selected button, whichever button that currently is; True
			' makes this button the selected one. SetSelectionChanged runs in both cases.
			Select Case Value
				Case False
					Owner._SelectedButton = Nothing
				Case myTrue
					Owner._SelectedButton = Me
			End Select

			Owner.SetSelectionChanged(Me)
		End Set
	End Property

	Private _Allowed As Boolean = True
	<DefaultValue(GetType(Boolean), "True")> Public Property Allowed() As Boolean
		Get
			Return _Allowed
		End Get
		Set(ByVal Value As Boolean)
			_Allowed = Value
			' Withdrawing permission also hides the button, but granting it again leaves Visible
			' False until it is set separately.
			If Not Value Then
				Visible = False
			End If
		End Set
	End Property


    Private _Image As System.Drawing.Icon = My.Resources.Resources.DefaultIcon

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
     Public Property Image() As Icon
        Get
            ' A Nothing image falls back to the default icon, so this getter never returns
            ' Nothing.
            If _Image Is Nothing Then
                Return My.Resources.Resources.DefaultIcon

            Else
                Return _Image
            End If
        End Get

        Set(ByVal Value As Icon)
            _Image = Value
        End Set
    End Property

	Friend Rectangle As Rectangle
	Friend isLarge As Boolean

	Public Overrides Function ToString() As String
		Return Text
	End Function
End Class
