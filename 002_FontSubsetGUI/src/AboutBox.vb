Public NotInheritable Class AboutBox

    ''' <summary>
    ''' Fills the labels from the assembly information that the .vbproj sets.
    ''' </summary>
    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            Text = String.Format("About {0}", .Title)
            lblProductName.Text = .ProductName
            lblVersion.Text = String.Format("Version {0}", .Version.ToString())
            lblCopyright.Text = .Copyright
            lblCompanyName.Text = .CompanyName
            txtDescription.Text = .Description
        End With
    End Sub

End Class
