' Represents an internal-function command that turns the chosen function into a short command
' code. Validation always rejects it and asks the user to recreate it. Only Option Explicit is set
' here, so implicit conversions are allowed in this file.
Option Explicit On 
Imports System.ComponentModel

Public Class clsGTMinterneFunktion
    Inherits clsKommando

#Region "Deklarationen"

    <TypeConverter(GetType(clsTC_Enum))> _
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eGTMsonstigeFunktion
        ohne
        Quit
        refreshStatus
        KopplerSperren
    End Enum

    Private myFunktion As eGTMsonstigeFunktion

#End Region

    Public Sub New()
        ' Defaults to ohne, for which CreateBefehl produces an empty string.
        myFunktion = eGTMsonstigeFunktion.ohne
    End Sub

    Public Overrides Function CreateBefehl() As String
        Select Case myFunktion
            Case eGTMsonstigeFunktion.Quit
                Return "Q:"
            Case eGTMsonstigeFunktion.ohne
                Return ""
            Case eGTMsonstigeFunktion.refreshStatus
                Return "A:"
            Case eGTMsonstigeFunktion.KopplerSperren
                Return "L:UC"
            ' Reached only by an enum value outside the four names, for example one cast from an
            ' integer; the user sees a message box and no command is produced.
            Case Else
                MsgBox("nicht implementierte interne Funktion in clsGTMinterneFunktion")
                Return ""
        End Select

    End Function

    Public Overrides Sub FillVisiblePropsListe()
        ''nix, veraltet
    End Sub

#Region "validation"
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        ' Always returns Fehler and writes one error entry naming the parent, so any project
        ' containing this command fails validation.
        validate = GlobalKonstsVars.eValidateResult.Fehler
        aktlog.log(myParent.bezeichnung & " : veraltetes Kommando für 'interne Funktion', neu erstellen!", clsLog.eLogEintragsTyp.Fehler, Me)
    End Function
#End Region

    Public Overrides Function ToString() As String
        ' Ignores the selected function, so lists show every instance the same way.
        Return "veraltet ! "
    End Function

End Class
