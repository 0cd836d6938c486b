''' <summary>
''' Example program: a Resizer rescales the controls whenever the window is resized, and the
''' ActiveResizerDotNet control centres the form, runs its own Initialize and shows its about box.
''' </summary>
Public Class MainForm

    Private ReadOnly FormResizer As New Resizer()

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormResizer.Initialize(Me)
        ActiveResizer.AutoCenterForm()
        ActiveResizer.Initialize(Me)
    End Sub

    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        FormResizer.ResizeControls(Me)
    End Sub

    Private Sub AboutButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutButton.Click
        ActiveResizer.ShowAbout()
    End Sub

End Class
