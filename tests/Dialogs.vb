Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal dialogs that an action opens, so that no test waits on one. While the action
''' runs, a timer looks at the open dialogs of Windows Forms (message boxes, file and folder
''' dialogs), puts the given path into a file dialog's name box or a folder dialog's selection, and
''' clicks the button that bears the answer.
''' </summary>
Module Dialogs
    Public Function Answer(answerText As String, action As Action, Optional path As String = Nothing) As Integer
        Dim answered = 0
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Namespace = "System.Windows.Forms").ToList()
                        For Each box As Control In dialog.Controls
                            If path Is Nothing Then Exit For
                            If TypeOf box Is ComboBox AndAlso CType(box, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then
                                box.Text = path
                                Exit For
                            ElseIf box.GetType().Name = "FolderBrowserTreeView" Then
                                Dim field = box.GetType().GetField("parentDialog", BindingFlags.Instance Or BindingFlags.NonPublic)
                                CType(field.GetValue(box), FolderBrowserDialog).SelectedPath = path
                            End If
                        Next
                        dialog.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = answerText).PerformClick()
                        answered += 1
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return answered
    End Function
End Module
