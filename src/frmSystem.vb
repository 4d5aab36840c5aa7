''' <summary>
''' The About dialog, opened from the main form's menu: the program's title and version.
''' </summary>
Public Class frmSystem

    Private Sub frmSystem_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblTitle.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Close()
    End Sub
End Class
