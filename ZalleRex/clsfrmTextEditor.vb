' A modal free-text editor. Edit keeps the original, copies it into Editvalue (empty when null),
' shows it in the text box and opens the dialog. OK reads the box back and closes when
' CheckProperties passes, while Abbruch closes with the cancel flag set. After the dialog, Edit
' returns the original on cancel and the edited text otherwise, clearing the other field.
Option Strict On
Option Explicit On 

Partial Public Class clsfrmTextEditor
    Protected Friend Editvalue As String
    Protected Friend OrigValue As String
    Dim cancel As Boolean = False

    Sub New()
        MyBase.New()

        ' Der Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Public Function Edit(ByVal oldval As String) As String
        OrigValue = oldval
        Divers.SetControlsBeschriftung(Me, Nothing, "")
        If Not oldval Is Nothing Then Editvalue = CStr(oldval.Clone) Else Editvalue = ""

        ShowProperties()

        ShowDialog()

        ' Closing the window any other way leaves cancel False and skips ReadProperties, so Edit
        ' returns the pre-dialog Editvalue: the original text, or "" when oldval was Nothing.
        If cancel = True Then
            Editvalue = Nothing
            Return OrigValue
        Else
            OrigValue = Nothing
            Return Editvalue
        End If

    End Function

    Public Sub ShowProperties()
        txtEditText.Text = Editvalue
    End Sub

    Friend Function CheckProperties() As Boolean
        'Plausibilitätsprüfungen
        Dim valResult As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        ' valResult is never changed from ok, so this check passes and OK always closes.
        Return (valResult = GlobalKonstsVars.eValidateResult.ok)
    End Function

    Public Sub ReadProperties()
        Editvalue = txtEditText.Text
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ReadProperties()
        If CheckProperties() Then
            cancel = False
            Me.Close()
        End If
    End Sub

    Private Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbruch.Click
        cancel = True
        Me.Close()

    End Sub

    Private Sub clsfrmBaseEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub txtEditText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEditText.TextChanged
        ' Also fires when ShowProperties fills the box, so the count matches the starting text,
        ' e.g. "abc" shows 3.
        txtAnzahlZeichen.Text = txtEditText.Text.Length.ToString
    End Sub
End Class
