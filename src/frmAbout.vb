''' <summary>
''' About dialog that fills its caption and labels from the application's assembly information on
''' load, paints a diagonal grey gradient behind one panel, and closes when OK is clicked.
''' </summary>
Public NotInheritable Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set the title of the form using application information and the executing assembly information.
        Dim ApplicationTitle As String
        ' An empty Title falls back to the assembly name without its extension, so the caption
        ' still names the program when no title is set.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", ApplicationTitle)
        'Initialize all of the text display fields on the About dialog.
        labProductName.Text = My.Application.Info.ProductName
        labVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        labCopyright.Text = My.Application.Info.Copyright
        labCompanyName.Text = My.Application.Info.CompanyName

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

        Dim rect As Rectangle = New Rectangle(0, 0, Panel1.Width, Panel1.Height)


        ' The gradient runs from dark grey at the top-left to light grey at the bottom-right
        ' across the panel's full size, and the brush is disposed as soon as the fill is done.
        Dim fadeBrush As Brush = New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.FromArgb(50, 50, 50), Color.FromArgb(220, 220, 220), Drawing2D.LinearGradientMode.ForwardDiagonal)
        e.Graphics.FillRectangle(fadeBrush, rect)
        fadeBrush.Dispose()


        End Sub

End Class
