<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPatcher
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOutFolder = New System.Windows.Forms.Button()
        Me.btnBinaryLoad = New System.Windows.Forms.Button()
        Me.txtOutFolder = New System.Windows.Forms.TextBox()
        Me.txtBinaryPath = New System.Windows.Forms.TextBox()
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnMakePatch = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Input Dir  :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(476, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Out Binary File Source :"
        '
        'btnOutFolder
        '
        Me.btnOutFolder.Location = New System.Drawing.Point(369, 23)
        Me.btnOutFolder.Name = "btnOutFolder"
        Me.btnOutFolder.Size = New System.Drawing.Size(98, 23)
        Me.btnOutFolder.TabIndex = 18
        Me.btnOutFolder.Text = "Open Folder.."
        Me.btnOutFolder.UseVisualStyleBackColor = True
        '
        'btnBinaryLoad
        '
        Me.btnBinaryLoad.Location = New System.Drawing.Point(826, 25)
        Me.btnBinaryLoad.Name = "btnBinaryLoad"
        Me.btnBinaryLoad.Size = New System.Drawing.Size(105, 23)
        Me.btnBinaryLoad.TabIndex = 19
        Me.btnBinaryLoad.Text = "Save File.."
        Me.btnBinaryLoad.UseVisualStyleBackColor = True
        '
        'txtOutFolder
        '
        Me.txtOutFolder.Location = New System.Drawing.Point(15, 25)
        Me.txtOutFolder.Name = "txtOutFolder"
        Me.txtOutFolder.Size = New System.Drawing.Size(348, 20)
        Me.txtOutFolder.TabIndex = 16
        Me.txtOutFolder.Text = "E:\PS4\RE7\EXTRACTED\"
        '
        'txtBinaryPath
        '
        Me.txtBinaryPath.Location = New System.Drawing.Point(476, 25)
        Me.txtBinaryPath.Name = "txtBinaryPath"
        Me.txtBinaryPath.Size = New System.Drawing.Size(343, 20)
        Me.txtBinaryPath.TabIndex = 17
        Me.txtBinaryPath.Text = "E:\PS4\RE7\patch_new.pak"
        '
        'lvFiles
        '
        Me.lvFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvFiles.FullRowSelect = True
        Me.lvFiles.GridLines = True
        Me.lvFiles.Location = New System.Drawing.Point(12, 64)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(919, 386)
        Me.lvFiles.TabIndex = 22
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Id"
        Me.ColumnHeader1.Width = 50
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "FileName"
        Me.ColumnHeader2.Width = 555
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "HashName L"
        Me.ColumnHeader3.Width = 132
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "HashName U"
        Me.ColumnHeader4.Width = 123
        '
        'btnMakePatch
        '
        Me.btnMakePatch.Location = New System.Drawing.Point(288, 456)
        Me.btnMakePatch.Name = "btnMakePatch"
        Me.btnMakePatch.Size = New System.Drawing.Size(306, 37)
        Me.btnMakePatch.TabIndex = 23
        Me.btnMakePatch.Text = "PAK Maker"
        Me.btnMakePatch.UseVisualStyleBackColor = True
        '
        'frmPatcher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(946, 505)
        Me.Controls.Add(Me.btnMakePatch)
        Me.Controls.Add(Me.lvFiles)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOutFolder)
        Me.Controls.Add(Me.btnBinaryLoad)
        Me.Controls.Add(Me.txtOutFolder)
        Me.Controls.Add(Me.txtBinaryPath)
        Me.Name = "frmPatcher"
        Me.Text = "frmPatcher"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnOutFolder As Button
    Friend WithEvents btnBinaryLoad As Button
    Friend WithEvents txtOutFolder As TextBox
    Friend WithEvents txtBinaryPath As TextBox
    Friend WithEvents lvFiles As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents btnMakePatch As Button
    Friend WithEvents ColorDialog1 As ColorDialog
End Class
