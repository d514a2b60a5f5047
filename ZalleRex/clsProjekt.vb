''' <summary>
''' Represents a project stored as a Projekt.pjt file inside its own folder, whose name serves as
''' the project's display name. CreateNew asks for a name when none is given, creates the folder and
''' saves; Save rewrites the file under its current name.
''' </summary>
<Serializable()> _
Public Class clsProjekt
    Inherits clsTEObjekt

    Public Sub New()
        MyBase.New(GetType(clsProjekt).FullName)
    End Sub
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin), _
    System.ComponentModel.Description("Dateiname des Objektes ")> _
        Public Overrides Property Dateiname() As String
        Get
            Return myDateiname
        End Get
        Set(ByVal Value As String)

            myDateiname = Value
            ' E.g. C:\P\Anlage1\Projekt.pjt gives Anlage1; a name without a backslash keeps (neu).
            myBezeichnung = "(neu)"
            Dim myIndex As Int32 = InStrRev(myDateiname, "\")
            If myIndex > 0 Then
                myBezeichnung = Left(myDateiname, myIndex - 1)
                myIndex = InStrRev(myBezeichnung, "\")
                If myIndex > 0 Then
                    myBezeichnung = myBezeichnung.Substring(myIndex)
                End If
            End If
        End Set
    End Property
#Region "Methoden"
    '##################################################################################
    Public Overrides Function CreateNew(ByVal Bezeichnung As String, ByVal Speicherort As String) As Boolean
        Dim myName As String = myLocalizer.localize("Projektdatei", "Projekt")
        If Bezeichnung = "" Then

            Dim myDlg As New clsfrmneuesObjekt
            ' The suggested name is the localized word plus today's short date with slashes turned
            ' into dashes, so it can serve as a folder name; a Nothing result aborts with False.
            Dim myBaseObject As clsTEObjekt = myDlg.GetNewBaseObject(myName, myName & "_" & Now.ToShortDateString.Replace("/", "-"))
            myDlg = Nothing
            If myBaseObject Is Nothing Then Return False
            Bezeichnung = myBaseObject.Bezeichnung
            myBeschreibung = myBaseObject.Beschreibung
            myBaseObject = Nothing
        End If
        Dim mypath As String
        If Speicherort = "" Then
            mypath = KonfigLokal.ProjektBasisPfad & "\" & Bezeichnung
        Else
            mypath = Speicherort & "\" & Bezeichnung
        End If

        If IO.Directory.Exists(mypath) Then
            ' An existing folder is reused only after the user confirms, and its contents are not
            ' cleared.
            If Info.ask(Bezeichnung, "M_1014", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return False
        End If
        IO.Directory.CreateDirectory(mypath)
        ' This assigns the field directly and bypasses the Dateiname setter, so myBezeichnung
        ' is not derived from this path. The file name is the one the project list loads.
        myDateiname = mypath & "\Projekt.pjt"
        Dim mysuccess As Boolean = SaveObjecttoFile(Me, myDateiname, ".pjt", ".xml")
        ' A failed save falls through to the end and returns False, the Boolean default.
        If mysuccess = True Then Return True

    End Function
    Public Overrides Function Save() As Boolean
        Dim mysuccess As Boolean = SaveObjecttoFile(Me, myDateiname, ".pjt", ".xml")
        If mysuccess = True Then Return True
    End Function
#End Region

End Class
