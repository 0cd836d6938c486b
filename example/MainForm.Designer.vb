<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.FixedFontLabel = New System.Windows.Forms.Label()
        Me.InputPanel = New System.Windows.Forms.Panel()
        Me.InputBox = New System.Windows.Forms.TextBox()
        Me.AboutButton = New System.Windows.Forms.Button()
        Me.ActiveResizer = New ActiveResizerDotNet()
        Me.InputPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.Location = New System.Drawing.Point(20, 20)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(240, 20)
        Me.TitleLabel.Text = "Resize the window to rescale the controls."
        '
        'FixedFontLabel
        '
        Me.FixedFontLabel.Location = New System.Drawing.Point(20, 50)
        Me.FixedFontLabel.Name = "FixedFontLabel"
        Me.FixedFontLabel.Size = New System.Drawing.Size(240, 20)
        Me.FixedFontLabel.Tag = "ex_font"
        Me.FixedFontLabel.Text = "Tag ex_font: this font keeps its size."
        '
        'InputPanel
        '
        Me.InputPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InputPanel.Controls.Add(Me.InputBox)
        Me.InputPanel.Location = New System.Drawing.Point(20, 80)
        Me.InputPanel.Name = "InputPanel"
        Me.InputPanel.Size = New System.Drawing.Size(240, 60)
        '
        'InputBox
        '
        Me.InputBox.Location = New System.Drawing.Point(10, 20)
        Me.InputBox.Name = "InputBox"
        Me.InputBox.Size = New System.Drawing.Size(220, 20)
        Me.InputBox.Text = "Inside the panel"
        '
        'AboutButton
        '
        Me.AboutButton.Location = New System.Drawing.Point(20, 160)
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.Size = New System.Drawing.Size(100, 25)
        Me.AboutButton.Text = "About"
        '
        'ActiveResizer
        '
        Me.ActiveResizer.Location = New System.Drawing.Point(220, 150)
        Me.ActiveResizer.Name = "ActiveResizer"
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(284, 211)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.FixedFontLabel)
        Me.Controls.Add(Me.InputPanel)
        Me.Controls.Add(Me.AboutButton)
        Me.Controls.Add(Me.ActiveResizer)
        Me.Name = "MainForm"
        Me.Text = "ActiveResizerDotNet example"
        Me.InputPanel.ResumeLayout(False)
        Me.InputPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents FixedFontLabel As System.Windows.Forms.Label
    Friend WithEvents InputPanel As System.Windows.Forms.Panel
    Friend WithEvents InputBox As System.Windows.Forms.TextBox
    Friend WithEvents AboutButton As System.Windows.Forms.Button
    Friend WithEvents ActiveResizer As ActiveResizerDotNet

End Class
