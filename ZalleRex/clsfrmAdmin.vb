' Form code that labels its controls on load, copies the selected user level index into the global
' aktUserlevel, and runs export or import over each localizer in GlobalKonstsVars.Localizers.
Imports System.Reflection


Public Class clsfrmAdmin

    Dim ob1 As clsTestcoll
    Dim ob2 As clsTestcoll
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

    Private Sub clsfrmAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Divers.SetControlsBeschriftung(Me, Nothing, "")
    End Sub


    Private Sub cbotempUserlevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbotempUserlevel.SelectedIndexChanged
        ' The list position itself becomes the level, so item order defines the level numbers;
        ' with nothing selected this stores -1.
        ZalleRex.GlobalKonstsVars.aktUserlevel = cbotempUserlevel.SelectedIndex
    End Sub

    Private Sub cmdExportSprachdatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportSprachdatei.Click
        ' Disabled during the loop to block repeat clicks; an exception from Export leaves it
        ' disabled.
        cmdExportSprachdatei.Enabled = False
        For Each ls As clsLocalizer In GlobalKonstsVars.Localizers
            ' Checked selects the isnew mode for every localizer, unchecked selects alle.
            If ctlExportSprachdateineu.Checked Then
                'wenn sich irgdw eine sprache geaendert hat, dann alle exportieren, sonst nur die neuen
                ls.Export(clsLocalizer.eLocalizerExportmode.isnew)

            Else
                ls.Export(clsLocalizer.eLocalizerExportmode.alle)
            End If
        Next
        cmdExportSprachdatei.Enabled = True

    End Sub

    Private Sub cmdImportSprachdatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportSprachdatei.Click
        cmdImportSprachdatei.Enabled = False
        For Each ls As clsLocalizer In GlobalKonstsVars.Localizers
            ls.Import()
        Next
        cmdImportSprachdatei.Enabled = True
    End Sub

End Class
