' A user control edits a touch button object in place. Assigning SelectedObject stores the object,
' sets the tab and label captions from its property descriptors and loads its values into the
' controls. Reading SelectedObject first copies the edited texts and button style back into the
' object. Picking a source in the combo box writes it to the object at once and switches the style
' editor on or off.
Option Explicit On 

Imports System
Imports System.ComponentModel

Public Class ctlTouchbuttonEdit
    Inherits System.Windows.Forms.UserControl

#Region "Properties"

    Private myselectedObject As clsDALRETROBaseTouchbutton

    ''' <summary>
    ''' Reading this property has a side effect: ReadProperties runs first, so callers always get
    ''' the current edits. Assigning Nothing leaves the controls showing the previous object.
    ''' </summary>
    Public Property SelectedObject() As clsDALRETROBaseTouchbutton
        Get
            ReadProperties()
            Return myselectedObject
        End Get
        Set(ByVal Value As clsDALRETROBaseTouchbutton)
            myselectedObject = Value
            If Not myselectedObject Is Nothing Then
                SetLocalBeschriftung()
                ShowProperties()
            End If
        End Set
    End Property

#End Region


    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu

    End Sub

    ''' <summary>
    ''' QuelleButtondarstellung is not copied here, because the combo box handler already writes it
    ''' when the selection changes.
    ''' </summary>
    Public Sub ReadProperties()
        If Not myselectedObject Is Nothing Then
            myselectedObject.Bezeichnung = txtBezeichnung.Text
            myselectedObject.Beschreibung = txtBeschreibung.Text
            myselectedObject.Beschriftung = txtBeschriftung.Text
            myselectedObject.Buttondarstellung = CtlTouchbuttonStyle.SelectedObject
        End If
    End Sub

    Private bFillflag As Boolean = True

    Private Sub ShowProperties()
        bFillflag = True
        With Me
            .txtBezeichnung.Text = .myselectedObject.Bezeichnung
            .txtBeschreibung.Text = .myselectedObject.Beschreibung
            .txtBeschriftung.Text = .myselectedObject.Beschriftung
            .ctlBegrenzung.SelectedObject = .myselectedObject.Begrenzung
            .cboQuelleButtondarstellung.Fill(.myselectedObject.QuelleButtondarstellung)
            .cboQuelleButtondarstellung.EnumValue = .myselectedObject.QuelleButtondarstellung
        End With
        bFillflag = False
    End Sub

    Public Sub SetLocalBeschriftung()
        Dim oPropColl As PropertyDescriptorCollection
        Dim o As ZalleRex.clsTC_Custom = New ZalleRex.clsTC_Custom
        ' Captions come from the DisplayName of descriptors that clsTC_Custom returns for this
        ' object, looked up by property name.
        oPropColl = o.GetProperties(Nothing, myselectedObject, Nothing)
        With Me.ctlRegisterTexte
            .TabPages(0).Text = oPropColl.Item("Beschriftung").DisplayName
            .TabPages(1).Text = oPropColl.Item("Bezeichnung").DisplayName
            .TabPages(2).Text = oPropColl.Item("Beschreibung").DisplayName
        End With
        Me.lblQuelleButtondarstellung.Text = oPropColl("QuelleButtondarstellung").DisplayName
        Me.lblSize.Text = oPropColl("Begrenzung").DisplayName

        ' The size label and editor are shown only for user levels ranked above admin in the
        ' eUserLevel enum.
        If aktUserlevel > eUserLevel.admin Then
            lblSize.Visible = True
            ctlBegrenzung.Visible = True
        Else
            lblSize.Visible = False
            ctlBegrenzung.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Writes straight into myselectedObject, so an object must already be assigned. The style
    ''' editor is enabled only for individuell, but it is reloaded from the object either way.
    ''' </summary>
    Private Sub cboQuelleButtondarstellung_SelectedEnumChanged(ByVal newvalue As System.Enum) Handles cboQuelleButtondarstellung.SelectedEnumChanged
        myselectedObject.QuelleButtondarstellung = CType(newvalue, GlobalKonstsVars.eDALRETROQuelleButtonDarstellung)
        If myselectedObject.QuelleButtondarstellung = GlobalKonstsVars.eDALRETROQuelleButtonDarstellung.individuell Then
            CtlTouchbuttonStyle.Enabled = True
        Else
            CtlTouchbuttonStyle.Enabled = False
        End If
        CtlTouchbuttonStyle.SelectedObject = myselectedObject.Buttondarstellung
    End Sub
End Class
