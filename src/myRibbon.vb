Imports Microsoft.Office.Tools.Ribbon

Public Class myRibbon

    Private Sub myRibbon_Load(ByVal sender As System.Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load
        ' Both steps run on every Load, so the toggle shows gTrackON as it stands at that moment.
        ToggleButton1.Checked = gTrackON
        Menu1_Populate(Menu1)
    End Sub
End Class
