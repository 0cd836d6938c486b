''' <summary>
''' The library's about box: its name and version, read from the assembly, and an OK button that
''' closes it. Opened through the default instance, AboutBox1.Show(). My.Application.Info would
''' describe the program that loads the library, so the library's own assembly is read.
''' </summary>
Public Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim info As New ApplicationServices.AssemblyInfo(GetType(AboutBox1).Assembly)
        Me.Text = "About " & info.Title
        Me.LabelProductName.Text = info.ProductName
        Me.LabelVersion.Text = "Version " & info.Version.ToString
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
