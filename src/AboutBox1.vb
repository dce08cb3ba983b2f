''' <summary>
''' Fills the window title, product label and version label from the application's assembly info
''' when the box loads; OK only closes it.
''' </summary>
Public Class AboutBox1

    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Über " & My.Application.Info.ProductName
        Label_Product.Text = My.Application.Info.ProductName
        Label_Version.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.Close()
    End Sub
End Class
