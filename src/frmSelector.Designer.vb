<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnPakTool = New System.Windows.Forms.Button()
        Me.btnTextRepacker = New System.Windows.Forms.Button()
        Me.btnFonts = New System.Windows.Forms.Button()
        Me.btnPakMaker = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnPakTool
        '
        Me.btnPakTool.Location = New System.Drawing.Point(12, 12)
        Me.btnPakTool.Name = "btnPakTool"
        Me.btnPakTool.Size = New System.Drawing.Size(200, 34)
        Me.btnPakTool.TabIndex = 0
        Me.btnPakTool.Text = "PAK Tool"
        Me.btnPakTool.UseVisualStyleBackColor = True
        '
        'btnTextRepacker
        '
        Me.btnTextRepacker.Location = New System.Drawing.Point(12, 52)
        Me.btnTextRepacker.Name = "btnTextRepacker"
        Me.btnTextRepacker.Size = New System.Drawing.Size(200, 34)
        Me.btnTextRepacker.TabIndex = 1
        Me.btnTextRepacker.Text = "Text Repacker"
        Me.btnTextRepacker.UseVisualStyleBackColor = True
        '
        'btnFonts
        '
        Me.btnFonts.Location = New System.Drawing.Point(12, 92)
        Me.btnFonts.Name = "btnFonts"
        Me.btnFonts.Size = New System.Drawing.Size(200, 34)
        Me.btnFonts.TabIndex = 2
        Me.btnFonts.Text = "Fonts"
        Me.btnFonts.UseVisualStyleBackColor = True
        '
        'btnPakMaker
        '
        Me.btnPakMaker.Location = New System.Drawing.Point(12, 132)
        Me.btnPakMaker.Name = "btnPakMaker"
        Me.btnPakMaker.Size = New System.Drawing.Size(200, 34)
        Me.btnPakMaker.TabIndex = 3
        Me.btnPakMaker.Text = "PAK Maker"
        Me.btnPakMaker.UseVisualStyleBackColor = True
        '
        'frmSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 178)
        Me.Controls.Add(Me.btnPakMaker)
        Me.Controls.Add(Me.btnFonts)
        Me.Controls.Add(Me.btnTextRepacker)
        Me.Controls.Add(Me.btnPakTool)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmSelector"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RE7 Loc"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnPakTool As Button
    Friend WithEvents btnTextRepacker As Button
    Friend WithEvents btnFonts As Button
    Friend WithEvents btnPakMaker As Button
End Class
