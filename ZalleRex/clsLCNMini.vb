' Holds one LCN control target: a module and segment address, a label and an output. A list of
' visible property names is kept for the current data type, and it is rebuilt from the constructor
' and whenever Datatype is set. validate checks the module and segment against fixed ranges and
' writes the checked values back to the fields.
Imports System.ComponentModel
<System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
Public Class clsLCNMini
    Implements Interfaces.iBEvalidateable
    Implements ICloneable

    ''' <summary>
    ''' The module range is 5 to 254 and the segment range is 0 to 250; the defaults start at the
    ''' lower bound of each.
    ''' </summary>
    Private Const maxModul As Integer = 254
    Private Const maxSegment As Integer = 250
    Private Const minModul As Integer = 5
    Private Const minSegment As Integer = 0
    Private myModul As Integer = minModul
    Private mySegment As Integer = minSegment
    Private myBeschriftung As String = ""
    ''' <summary>
    ''' Steuerbefehl is the only data type, so FillVisiblePropsListe always produces the same four
    ''' names.
    ''' </summary>
    Public Enum eLCNminidatatype
        Steuerbefehl
    End Enum
    Private myDatatype As eLCNminidatatype = eLCNminidatatype.Steuerbefehl

    Sub New()
        FillVisiblePropsListe()
    End Sub

    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Datatype() As eLCNminidatatype
        Get
            Return myDatatype
        End Get
        Set(ByVal Value As eLCNminidatatype)
            myDatatype = Value
            ' The visible-name list is rebuilt immediately so it matches the new type.
            FillVisiblePropsListe()
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Modul() As Integer
        Get
            Return myModul
        End Get
        Set(ByVal Value As Integer)
            myModul = Value
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Segment() As Integer
        Get
            Return mySegment
        End Get
        Set(ByVal Value As Integer)
            mySegment = Value
        End Set
    End Property
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Beschriftung() As String
        Get
            Return myBeschriftung
        End Get
        Set(ByVal Value As String)
            myBeschriftung = Value
        End Set
    End Property
    Private myAusgang As clsLCNAusgang.eLCNAusgangSimple = clsLCNAusgang.eLCNAusgangSimple.A1
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Ausgang() As clsLCNAusgang.eLCNAusgangSimple
        Get
            Return myAusgang
        End Get
        Set(ByVal Value As clsLCNAusgang.eLCNAusgangSimple)
            myAusgang = Value
        End Set
    End Property
#Region "Kapselung InterfaceZugriff"
    ''' <summary>
    ''' Shallow copies made by Clone share this list, so calling FillVisiblePropsListe on a copy
    ''' also clears and refills the original's list.
    ''' </summary>
    Protected Friend myVisibleProps As New ArrayList
    ''' <summary>
    ''' The property is hidden from browsing and marked for the admin user level.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Property VisibleProps() As ArrayList
        Get
            Return myVisibleProps
        End Get
        Set(ByVal Value As ArrayList)
            myVisibleProps = Value
        End Set
    End Property
#End Region
    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim akt As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        Dim aktint As Object
        ' A module of 0 or less skips the module check entirely, so it passes validate as ok.
        If myModul > 0 Then
            aktint = myModul
            ' An out-of-range module is checked with error severity, while the segment below uses
            ' warning severity; the two results are ORed together.
            akt = CheckWert(aktint, minModul, maxModul, "Modul", GlobalKonstsVars.eValidateResult.Fehler, aktlog, Me, True)
            ' After the call, the field takes whatever value CheckWert leaves in aktint.
            myModul = aktint
        End If
        aktint = mySegment
        akt = akt Or CheckWert(aktint, minSegment, maxSegment, "Segment", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
        mySegment = aktint
        Return akt
    End Function

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

    Public Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case myDatatype
                Case eLCNminidatatype.Steuerbefehl
                    .Add("Modul")
                    .Add("Segment")
                    .Add("Beschriftung")
                    .Add("Ausgang")
            End Select
        End With
    End Sub
End Class
