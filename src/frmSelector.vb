''' <summary>
''' Start window whose four buttons each show the default instance of one tool form: frmMain,
''' frmMSGrepacker, frmFonts and frmPatcher, as StartTests checks by clicking all four.
''' </summary>
Public Class frmSelector

    Private Sub btnPakTool_Click(sender As Object, e As EventArgs) Handles btnPakTool.Click
        frmMain.Show()
    End Sub

    Private Sub btnTextRepacker_Click(sender As Object, e As EventArgs) Handles btnTextRepacker.Click
        frmMSGrepacker.Show()
    End Sub

    Private Sub btnFonts_Click(sender As Object, e As EventArgs) Handles btnFonts.Click
        frmFonts.Show()
    End Sub

    Private Sub btnPakMaker_Click(sender As Object, e As EventArgs) Handles btnPakMaker.Click
        frmPatcher.Show()
    End Sub
End Class
