' Edits a Steuerbutton by showing one button-style tab per key event of eSTBTastenereignis and
' putting the command list of the chosen tab into CtlBefehlsliste. ShowPropertiesDetail rebuilds
' the tabs, restores the previously chosen tab from lastSelectedElements and then calls the
' selection handler directly, which shows the commands and stores the index back for the next
' time.
Imports System.ComponentModel

''' <summary>
''' Treebased Editor for Steuerbutton
''' </summary>
''' <remarks></remarks>
Public Class clsfrmDALRETROSteuerbuttonEditor
    Inherits ZalleRex.clsfrmDALRETROBaseButtonEditor

    Private Const TabBreite As Integer = 400
    Private Const LASTTASTENEREIGNIS As String = "Tastenereignis"

#Region "New"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' Subclassfunktion
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub ShowPropertiesDetail()
        Dim asTAST As String
        Dim aTab As TabPage
        With Me.ctlTastenereignis
            .SizeMode = TabSizeMode.Fixed
            .Appearance = TabAppearance.Buttons
            .TabPages.Clear()

            'Alle Tastenereignisse in Tastenereignis-Liste aufnehmen, oberen Teil des Enums decken die Tastendefinitionen ab
            Dim TastenereignisEnum As clsTC_Enum
            TastenereignisEnum = TypeDescriptor.GetConverter(GetType(GlobalKonstsVars.eSTBTastenereignis))
            For Each asTAST In System.Enum.GetNames(GetType(GlobalKonstsVars.eSTBTastenereignis))
                ' The "ohne" member gets no tab, so tab indices follow the remaining enum names in
                ' declaration order.
                If asTAST <> "ohne" Then
                    aTab = New TabPage(asTAST)
                    aTab.Width = TabBreite
                    aTab.Text = TastenereignisEnum.ToLocalString(asTAST, True)
                    .TabPages.Add(aTab)
                End If
            Next

            ' Select last tabnumber if existing
            If lastSelectedElements.ContainsKey(LASTTASTENEREIGNIS) Then

                ' A stored index outside the rebuilt tabs is ignored; with three tabs, a stored 3
                ' leaves the default selection.
                If (lastSelectedElements.Item(LASTTASTENEREIGNIS) < Me.ctlTastenereignis.TabCount) Then
                    Me.ctlTastenereignis.SelectedIndex = CType(lastSelectedElements.Item(LASTTASTENEREIGNIS), Integer)
                End If

            End If

            ' The flag is cleared before the direct call so the handler does not exit early; the
            ' call fills the command list even when the selection did not change and raised no
            ' event.
            bFillFlag = False

            ' -------- Aufruf setzen der Properties entsprechend Tastenereignis
            Call ctlTastenereignis_SelectedIndexChanged(Nothing, Nothing)

        End With
    End Sub


    ''' <summary>
    ''' set the befehle of the tastenereignis
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ctlTastenereignis_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlTastenereignis.SelectedIndexChanged

        If bFillFlag Then Exit Sub

        If Not IsNothing(Editvalue) Then
            ' Only indices 0 to 2 are mapped; any other index, such as -1 with no tabs, leaves the
            ' previous list shown.
            Select Case ctlTastenereignis.SelectedIndex
                Case 0
                    Me.CtlBefehlsliste.SelectedObject = Editvalue.BefehleKurz
                Case 1
                    Me.CtlBefehlsliste.SelectedObject = Editvalue.BefehleLang
                Case 2
                    Me.CtlBefehlsliste.SelectedObject = Editvalue.BefehleLos
            End Select
        End If


        ' Save State
        If lastSelectedElements.ContainsKey(LASTTASTENEREIGNIS) Then
            ' The index is stored even when Editvalue is Nothing.
            lastSelectedElements(LASTTASTENEREIGNIS) = ctlTastenereignis.SelectedIndex
        Else
            lastSelectedElements.Add(LASTTASTENEREIGNIS, ctlTastenereignis.SelectedIndex)
        End If

        Me.CtlBefehlsliste.Select()

    End Sub

End Class
