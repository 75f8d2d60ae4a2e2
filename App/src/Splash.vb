''' <summary>
''' The start-up screen the programs show while they load their settings and lists.
''' </summary>
Public Class Splash
    Sub New()
        InitializeComponent()
        lblMessage.Text = My.Application.Info.ProductName & ControlChars.NewLine & lblMessage.Text
    End Sub
End Class
