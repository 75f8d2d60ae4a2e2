Imports hit.Shared.Config

Public Class SettingsTests

    <Fact>
    Public Sub Placeholder()
        Dim f As New frmProgress()
        f.Show()
        Application.DoEvents()
        Assert.NotNull(f.Icon)
        f.Close()
    End Sub

End Class
