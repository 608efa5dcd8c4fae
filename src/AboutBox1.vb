''' <summary>
''' Fills the About box's window title and labels from the application's assembly info when the form
''' loads, prefixing the title with "About" and the version with "Version".
''' </summary>
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = String.Format("About {0}", My.Application.Info.Title)
        lblProductName.Text = My.Application.Info.ProductName
        lblVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        lblCompanyName.Text = My.Application.Info.CompanyName
    End Sub

End Class
