''' <summary>About: the program's name and version, read from the assembly.</summary>
Public Class Avtorji
    Inherits System.Windows.Forms.Form

    Private WithEvents btnOK As New Button()

    Public Sub New()
        Dim info As New Label()
        With My.Application.Info
            info.Text = .Title & vbCrLf & "Version " & .Version.ToString(3) & vbCrLf & .Copyright
        End With
        info.SetBounds(20, 20, 300, 70)
        btnOK.Text = "OK"
        ' When the form is shown with ShowDialog, setting DialogResult lets this button close it
        ' and return OK without a Click handler.
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(125, 100, 90, 28)
        Me.Controls.AddRange(New Control() {info, btnOK})
        ' Pressing Enter clicks OK.
        Me.AcceptButton = btnOK
        Me.Text = "About BravoLor"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(340, 145)
    End Sub

End Class
