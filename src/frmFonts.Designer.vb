<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFonts
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnLoadFile = New System.Windows.Forms.Button()
        Me.txtLoadedFile = New System.Windows.Forms.TextBox()
        Me.btnMakeTTF = New System.Windows.Forms.Button()
        Me.btnMakeOTF = New System.Windows.Forms.Button()
        Me.btnFontPrev = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtPrevText = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnLoadFile
        '
        Me.btnLoadFile.Location = New System.Drawing.Point(460, 27)
        Me.btnLoadFile.Name = "btnLoadFile"
        Me.btnLoadFile.Size = New System.Drawing.Size(157, 26)
        Me.btnLoadFile.TabIndex = 0
        Me.btnLoadFile.Text = "Load File.."
        Me.btnLoadFile.UseVisualStyleBackColor = True
        '
        'txtLoadedFile
        '
        Me.txtLoadedFile.Location = New System.Drawing.Point(12, 31)
        Me.txtLoadedFile.Name = "txtLoadedFile"
        Me.txtLoadedFile.Size = New System.Drawing.Size(427, 20)
        Me.txtLoadedFile.TabIndex = 1
        '
        'btnMakeTTF
        '
        Me.btnMakeTTF.Location = New System.Drawing.Point(12, 71)
        Me.btnMakeTTF.Name = "btnMakeTTF"
        Me.btnMakeTTF.Size = New System.Drawing.Size(190, 34)
        Me.btnMakeTTF.TabIndex = 2
        Me.btnMakeTTF.Text = "Decrypt to TTF"
        Me.btnMakeTTF.UseVisualStyleBackColor = True
        '
        'btnMakeOTF
        '
        Me.btnMakeOTF.Location = New System.Drawing.Point(427, 71)
        Me.btnMakeOTF.Name = "btnMakeOTF"
        Me.btnMakeOTF.Size = New System.Drawing.Size(190, 34)
        Me.btnMakeOTF.TabIndex = 2
        Me.btnMakeOTF.Text = "Encryot to OFT.1"
        Me.btnMakeOTF.UseVisualStyleBackColor = True
        '
        'btnFontPrev
        '
        Me.btnFontPrev.Enabled = False
        Me.btnFontPrev.Location = New System.Drawing.Point(219, 71)
        Me.btnFontPrev.Name = "btnFontPrev"
        Me.btnFontPrev.Size = New System.Drawing.Size(190, 34)
        Me.btnFontPrev.TabIndex = 2
        Me.btnFontPrev.Text = "Preview Font"
        Me.btnFontPrev.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(12, 122)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(605, 375)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'txtPrevText
        '
        Me.txtPrevText.Location = New System.Drawing.Point(12, 503)
        Me.txtPrevText.Multiline = True
        Me.txtPrevText.Name = "txtPrevText"
        Me.txtPrevText.Size = New System.Drawing.Size(605, 83)
        Me.txtPrevText.TabIndex = 5
        Me.txtPrevText.Text = "YOUR PREV TEXT"
        '
        'frmFonts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(642, 598)
        Me.Controls.Add(Me.txtPrevText)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnFontPrev)
        Me.Controls.Add(Me.btnMakeOTF)
        Me.Controls.Add(Me.btnMakeTTF)
        Me.Controls.Add(Me.txtLoadedFile)
        Me.Controls.Add(Me.btnLoadFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFonts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fonts"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnLoadFile As Button
    Friend WithEvents txtLoadedFile As TextBox
    Friend WithEvents btnMakeTTF As Button
    Friend WithEvents btnMakeOTF As Button
    Friend WithEvents btnFontPrev As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents txtPrevText As TextBox
End Class
