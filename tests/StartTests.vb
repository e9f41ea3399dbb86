''' <summary>
''' Clicks all four start buttons and checks that exactly the four tool forms become visible,
''' compared by form name in sorted order, then closes them so later tests start without them.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartFormButtonsOpenTheFourToolWindows()
        Using selector As New frmSelector
            selector.Show()
            selector.btnPakTool.PerformClick()
            selector.btnTextRepacker.PerformClick()
            selector.btnFonts.PerformClick()
            selector.btnPakMaker.PerformClick()
            Dim tools = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f IsNot selector).ToList()
            Assert.Equal({"frmFonts", "frmMain", "frmMSGrepacker", "frmPatcher"}, tools.Select(Function(f) f.Name).OrderBy(Function(n) n))
            tools.ForEach(Sub(f) f.Close())
        End Using
    End Sub
End Class
