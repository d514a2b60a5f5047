' Builds the fixed three-byte LCN shutter command for up, down, one-button or stop, picked by
' Aktion. The shutter has no further parameters, so the visible-property list always stays empty.
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization

<Serializable()>
Public Class clsLCNRolladen
        Inherits clsKommando

    Private myAktion As eLCNRolladenAktion = eLCNRolladenAktion.hochfahren

    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Enum eLCNRolladenAktion
        hochfahren = 0
        runterfahren = 1
        Einknopf = 2
        stopp = 3
    End Enum
    Public Sub New()

        ' Die sichtbaren Parameter entsprechend festlegen.
        FillVisiblePropsListe()

    End Sub

    Public Overrides Function CreateBefehl() As String
        Dim strHelp As String = ""
        ' Every command is 0x01 followed by two bytes: up sends 228, 0; down 0, 228; one-button
        ' 254, 254; stop 0, 0.
        Select Case myAktion
            Case eLCNRolladenAktion.hochfahren
                strHelp = strHelp & Chr(&H1) & Chr(228) & Chr(0)
            Case eLCNRolladenAktion.runterfahren
                strHelp = strHelp & Chr(&H1) & Chr(0) & Chr(228)
            Case eLCNRolladenAktion.Einknopf
                strHelp = strHelp & Chr(&H1) & Chr(254) & Chr(254)
            Case eLCNRolladenAktion.stopp
                strHelp = strHelp & Chr(&H1) & Chr(0) & Chr(0)
        End Select
        Return strHelp
    End Function

    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            ' No action adds any property, so the list is left empty.
            .Clear()
            Select Case myAktion
                Case eLCNRolladenAktion.hochfahren
                Case eLCNRolladenAktion.runterfahren
                Case eLCNRolladenAktion.Einknopf
                Case eLCNRolladenAktion.stopp
            End Select
        End With
    End Sub

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        ' The text is the label and the action name, for example "Label: stopp".
        Knoten.InnerText = myBezeichnung & ": " & myAktion.ToString
        Return Knoten
    End Function

    <RefreshProperties(ComponentModel.RefreshProperties.All)> Public Property Aktion() As eLCNRolladenAktion
        Get
            Return myAktion
        End Get
        Set(ByVal Value As eLCNRolladenAktion)
            myAktion = Value
            ' Rebuilt to keep the same pattern as the other commands, even though the list stays
            ' empty.
            FillVisiblePropsListe()
        End Set
    End Property

End Class

' *********************************************
' end of clsLCNRolladen
' *********************************************
