Imports System.ComponentModel

Public Class clsfrmDALRETRONaviButtonEditor
    Inherits clsfrmDALRETROBaseButtonEditor


    ''' <summary>
    ''' Set by SetPropertiesbeschriftung. When false, the PIN is neither shown nor written back.
    ''' </summary>
    Dim SeitenPinPropertyexists As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend Overrides Sub ShowPropertiesDetail()

        ' This must run first because it sets SeitenPinPropertyexists.
        Me.SetPropertiesbeschriftung()

        If SeitenPinPropertyexists = True Then
            Me.txtSeitenPIN.Text = Editvalue.seitenPIN
        End If

        ' The parent's page list: a page gives the device's pages (elements, shown by their text), a
        ' navigation bar its chosen page names.
        For Each aktTerm As Object In Editvalue.seitenliste
            Me.cboSeitenziel.Items.Add(aktTerm.ToString)
        Next

        Me.cboSeitenziel.SelectedItem = Nothing

        If Editvalue.Zielseite IsNot Nothing Then
            ' If the stored target is not among the listed page texts, nothing stays selected.
            If Me.cboSeitenziel.Items.Contains(Editvalue.Zielseite) Then
                Me.cboSeitenziel.SelectedItem = Editvalue.Zielseite
            End If
        End If


    End Sub

    Public Sub SetPropertiesbeschriftung()
        Dim Dummy As New ZalleRex.clsTC_Custom
        Dim result As PropertyDescriptorCollection
        Dim aktPropdescriptor As PropertyDescriptor
        result = Dummy.GetProperties(Nothing, Editvalue, Nothing)
        Me.lblSeitenziel.Text = result("Zielseite").DisplayName

        aktPropdescriptor = result("SeitenPIN")
        ' The PIN row shows only when the object exposes a SeitenPIN property.
        If Not aktPropdescriptor Is Nothing Then
            Me.SeitenPinPropertyexists = True
            Me.lblSeitenPIN.Text = result("SeitenPIN").DisplayName
            Me.lblSeitenPIN.Visible = True
            Me.txtSeitenPIN.Visible = True
        Else
            Me.SeitenPinPropertyexists = False
            Me.lblSeitenPIN.Visible = False
            Me.txtSeitenPIN.Visible = False
        End If
    End Sub

    Friend Overrides Sub ClearPropertiesDetail()
        Me.cboSeitenziel.DataSource = Nothing
        ' ShowPropertiesDetail adds the pages one by one, so they are removed here.
        Me.cboSeitenziel.Items.Clear()
    End Sub

    Friend Overrides Sub ReadPropertiesDetail()
        ' With no selection, the DropDownList text is empty, and that is what gets stored.
        Editvalue.Zielseite = Me.cboSeitenziel.Text

        If SeitenPinPropertyexists = True Then
            Editvalue.SeitenPIN = Me.txtSeitenPIN.Text
        End If

    End Sub

    Private Sub cboSeitenziel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSeitenziel.SelectedIndexChanged
        ' While the editor fills its controls (bFillFlag), a change of selection writes nothing, so
        ' the stored target is not overwritten before it is read.
        If bFillFlag Then Exit Sub
        ' The target is written at once, and the labels and PIN row are rebuilt for it.
        Editvalue.Zielseite = Me.cboSeitenziel.Text
        Me.SetPropertiesbeschriftung()

    End Sub

End Class
