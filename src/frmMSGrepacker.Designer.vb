<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMSGrepacker
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.btnLoadFolder = New System.Windows.Forms.Button()
        Me.txtLoadedFile = New System.Windows.Forms.TextBox()
        Me.btnExportMSG = New System.Windows.Forms.Button()
        Me.btnImportMSG = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtLog
        '
        Me.txtLog.Location = New System.Drawing.Point(12, 42)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.Size = New System.Drawing.Size(573, 320)
        Me.txtLog.TabIndex = 0
        '
        'btnLoadFolder
        '
        Me.btnLoadFolder.Location = New System.Drawing.Point(467, 9)
        Me.btnLoadFolder.Name = "btnLoadFolder"
        Me.btnLoadFolder.Size = New System.Drawing.Size(114, 23)
        Me.btnLoadFolder.TabIndex = 1
        Me.btnLoadFolder.Text = "Load Folder"
        Me.btnLoadFolder.UseVisualStyleBackColor = True
        '
        'txtLoadedFile
        '
        Me.txtLoadedFile.Location = New System.Drawing.Point(12, 12)
        Me.txtLoadedFile.Name = "txtLoadedFile"
        Me.txtLoadedFile.Size = New System.Drawing.Size(449, 20)
        Me.txtLoadedFile.TabIndex = 2
        '
        'btnExportMSG
        '
        Me.btnExportMSG.Location = New System.Drawing.Point(12, 368)
        Me.btnExportMSG.Name = "btnExportMSG"
        Me.btnExportMSG.Size = New System.Drawing.Size(117, 23)
        Me.btnExportMSG.TabIndex = 3
        Me.btnExportMSG.Text = "Export"
        Me.btnExportMSG.UseVisualStyleBackColor = True
        '
        'btnImportMSG
        '
        Me.btnImportMSG.Location = New System.Drawing.Point(468, 368)
        Me.btnImportMSG.Name = "btnImportMSG"
        Me.btnImportMSG.Size = New System.Drawing.Size(117, 23)
        Me.btnImportMSG.TabIndex = 4
        Me.btnImportMSG.Text = "Import"
        Me.btnImportMSG.UseVisualStyleBackColor = True
        '
        'frmMSGrepacker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 402)
        Me.Controls.Add(Me.btnImportMSG)
        Me.Controls.Add(Me.btnExportMSG)
        Me.Controls.Add(Me.txtLoadedFile)
        Me.Controls.Add(Me.btnLoadFolder)
        Me.Controls.Add(Me.txtLog)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMSGrepacker"
        Me.Text = "Text Repacker"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtLog As TextBox
    Friend WithEvents btnLoadFolder As Button
    Friend WithEvents txtLoadedFile As TextBox
    Friend WithEvents btnExportMSG As Button
    Friend WithEvents btnImportMSG As Button
End Class
