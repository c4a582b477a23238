''' <summary>
''' Help > About: the program's title, version, copyright and description from
''' My.Application.Info, and an OK button that closes it.
''' </summary>
Public Class AboutBox
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelProductName As Label
    Friend WithEvents LabelVersion As Label
    Friend WithEvents LabelCopyright As Label
    Friend WithEvents TextBoxDescription As TextBox
    Friend WithEvents OKButton As Button

    Public Sub New()
        LabelProductName = New Label With {.Location = New Point(12, 12), .AutoSize = True}
        LabelVersion = New Label With {.Location = New Point(12, 36), .AutoSize = True}
        LabelCopyright = New Label With {.Location = New Point(12, 60), .AutoSize = True}
        ' TabStop is off and labels take no focus, so OK is the only control Tab reaches.
        TextBoxDescription = New TextBox With {.Location = New Point(12, 86), .Size = New Size(330, 80), .Multiline = True, .ReadOnly = True, .TabStop = False}
        ' DialogResult closes the form by itself when it is shown with ShowDialog, and the Click
        ' handler closes it when it is shown modelessly.
        OKButton = New Button With {.Location = New Point(267, 176), .Size = New Size(75, 26), .Text = "&OK", .DialogResult = DialogResult.OK}
        Controls.AddRange(New Control() {LabelProductName, LabelVersion, LabelCopyright, TextBoxDescription, OKButton})
        ' With OK as both AcceptButton and CancelButton, Enter and Esc each close the box the same
        ' way.
        AcceptButton = OKButton
        CancelButton = OKButton
        ClientSize = New Size(354, 214)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' Each caption is read from the assembly attributes on every Load. An attribute left empty
    ''' shows as an empty label.
    ''' </summary>
    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = "About " & My.Application.Info.Title
        LabelProductName.Text = My.Application.Info.Title
        LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
        LabelCopyright.Text = My.Application.Info.Copyright
        TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
