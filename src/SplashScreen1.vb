Partial Public NotInheritable Class SplashScreen1
    ''' <summary>
    ''' The designer's Version text is a format string whose {0} and {1} receive the major and minor
    ''' version numbers.
    ''' </summary>
    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Apply the version to the label text
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)

        ' Copyright info
        Copyright.Text = "Ana B. Carter, Ben D. Ellis" & vbCrLf & "and Cora F. Grant" & vbCrLf & "Allrights Reserved 2008"

    End Sub

End Class
