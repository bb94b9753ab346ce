' Shows the About dialog, filling the ID box from License.getMacAddress and the version label from
' PublicMain.VersionType; OK closes it.
Imports Microsoft.Win32

Public NotInheritable Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MyLicense As New AutoFTA.License
        txtID.Text = MyLicense.getMacAddress
        lblVersionType.Text = PublicMain.VersionType
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
