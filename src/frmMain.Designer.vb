<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Me.btnDEcompress = New System.Windows.Forms.Button()
        Me.txtLog = New System.Windows.Forms.ListBox()
        Me.btnRepack = New System.Windows.Forms.Button()
        Me.btnExtractAll = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOutFolder = New System.Windows.Forms.Button()
        Me.btnBinaryLoad = New System.Windows.Forms.Button()
        Me.txtOutFolder = New System.Windows.Forms.TextBox()
        Me.txtBinaryPath = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExtractFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.btnCompress = New System.Windows.Forms.Button()
        Me.txtFilesFilter = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.btnExtractTextures = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.rbPC = New System.Windows.Forms.RadioButton()
        Me.rbPS4 = New System.Windows.Forms.RadioButton()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDEcompress
        '
        Me.btnDEcompress.Location = New System.Drawing.Point(590, 486)
        Me.btnDEcompress.Name = "btnDEcompress"
        Me.btnDEcompress.Size = New System.Drawing.Size(165, 23)
        Me.btnDEcompress.TabIndex = 20
        Me.btnDEcompress.Text = "Decompress Test"
        Me.btnDEcompress.UseVisualStyleBackColor = True
        Me.btnDEcompress.Visible = False
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.FormattingEnabled = True
        Me.txtLog.Location = New System.Drawing.Point(12, 423)
        Me.txtLog.Name = "txtLog"
        Me.txtLog.Size = New System.Drawing.Size(937, 147)
        Me.txtLog.TabIndex = 18
        '
        'btnRepack
        '
        Me.btnRepack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRepack.Enabled = False
        Me.btnRepack.Location = New System.Drawing.Point(789, 389)
        Me.btnRepack.Name = "btnRepack"
        Me.btnRepack.Size = New System.Drawing.Size(153, 23)
        Me.btnRepack.TabIndex = 17
        Me.btnRepack.Text = "Repack All .."
        Me.btnRepack.UseVisualStyleBackColor = True
        Me.btnRepack.Visible = False
        '
        'btnExtractAll
        '
        Me.btnExtractAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExtractAll.Enabled = False
        Me.btnExtractAll.Location = New System.Drawing.Point(23, 389)
        Me.btnExtractAll.Name = "btnExtractAll"
        Me.btnExtractAll.Size = New System.Drawing.Size(146, 23)
        Me.btnExtractAll.TabIndex = 16
        Me.btnExtractAll.Text = "Unpack All.."
        Me.btnExtractAll.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(492, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Output Dir  :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Binary File Source :"
        '
        'btnOutFolder
        '
        Me.btnOutFolder.Location = New System.Drawing.Point(849, 22)
        Me.btnOutFolder.Name = "btnOutFolder"
        Me.btnOutFolder.Size = New System.Drawing.Size(98, 23)
        Me.btnOutFolder.TabIndex = 12
        Me.btnOutFolder.Text = "Open Folder.."
        Me.btnOutFolder.UseVisualStyleBackColor = True
        '
        'btnBinaryLoad
        '
        Me.btnBinaryLoad.Location = New System.Drawing.Point(373, 24)
        Me.btnBinaryLoad.Name = "btnBinaryLoad"
        Me.btnBinaryLoad.Size = New System.Drawing.Size(105, 23)
        Me.btnBinaryLoad.TabIndex = 13
        Me.btnBinaryLoad.Text = "Open File.."
        Me.btnBinaryLoad.UseVisualStyleBackColor = True
        '
        'txtOutFolder
        '
        Me.txtOutFolder.Location = New System.Drawing.Point(495, 24)
        Me.txtOutFolder.Name = "txtOutFolder"
        Me.txtOutFolder.Size = New System.Drawing.Size(348, 20)
        Me.txtOutFolder.TabIndex = 10
        Me.txtOutFolder.Text = "E:\PS4\RE7\EXTRACTED\"
        '
        'txtBinaryPath
        '
        Me.txtBinaryPath.Location = New System.Drawing.Point(23, 24)
        Me.txtBinaryPath.Name = "txtBinaryPath"
        Me.txtBinaryPath.Size = New System.Drawing.Size(343, 20)
        Me.txtBinaryPath.TabIndex = 11
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExtractFileToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(137, 26)
        '
        'ExtractFileToolStripMenuItem
        '
        Me.ExtractFileToolStripMenuItem.Name = "ExtractFileToolStripMenuItem"
        Me.ExtractFileToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ExtractFileToolStripMenuItem.Text = "Extract File.."
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Compressed"
        Me.ColumnHeader6.Width = 90
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "cSize"
        Me.ColumnHeader5.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "uSize"
        Me.ColumnHeader4.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Offset"
        Me.ColumnHeader3.Width = 120
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "FileName"
        Me.ColumnHeader2.Width = 450
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Id"
        Me.ColumnHeader1.Width = 50
        '
        'lvFiles
        '
        Me.lvFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvFiles.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lvFiles.FullRowSelect = True
        Me.lvFiles.GridLines = True
        Me.lvFiles.Location = New System.Drawing.Point(10, 79)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(937, 296)
        Me.lvFiles.TabIndex = 9
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.Details
        '
        'btnCompress
        '
        Me.btnCompress.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCompress.Location = New System.Drawing.Point(761, 486)
        Me.btnCompress.Name = "btnCompress"
        Me.btnCompress.Size = New System.Drawing.Size(165, 23)
        Me.btnCompress.TabIndex = 19
        Me.btnCompress.Text = "Compress Test"
        Me.btnCompress.UseVisualStyleBackColor = True
        Me.btnCompress.Visible = False
        '
        'txtFilesFilter
        '
        Me.txtFilesFilter.Location = New System.Drawing.Point(85, 53)
        Me.txtFilesFilter.Name = "txtFilesFilter"
        Me.txtFilesFilter.Size = New System.Drawing.Size(281, 20)
        Me.txtFilesFilter.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Filter Files:"
        '
        'btnFilter
        '
        Me.btnFilter.Location = New System.Drawing.Point(373, 51)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(105, 23)
        Me.btnFilter.TabIndex = 23
        Me.btnFilter.Text = "Clear"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'btnExtractTextures
        '
        Me.btnExtractTextures.Location = New System.Drawing.Point(486, 486)
        Me.btnExtractTextures.Name = "btnExtractTextures"
        Me.btnExtractTextures.Size = New System.Drawing.Size(98, 23)
        Me.btnExtractTextures.TabIndex = 24
        Me.btnExtractTextures.Text = "Extract Textures"
        Me.btnExtractTextures.UseVisualStyleBackColor = True
        Me.btnExtractTextures.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(299, 486)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 23)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "Extract Textures"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'rbPC
        '
        Me.rbPC.AutoSize = True
        Me.rbPC.Checked = True
        Me.rbPC.Location = New System.Drawing.Point(495, 50)
        Me.rbPC.Name = "rbPC"
        Me.rbPC.Size = New System.Drawing.Size(39, 17)
        Me.rbPC.TabIndex = 26
        Me.rbPC.TabStop = True
        Me.rbPC.Text = "PC"
        Me.rbPC.UseVisualStyleBackColor = True
        '
        'rbPS4
        '
        Me.rbPS4.AutoSize = True
        Me.rbPS4.Location = New System.Drawing.Point(580, 50)
        Me.rbPS4.Name = "rbPS4"
        Me.rbPS4.Size = New System.Drawing.Size(45, 17)
        Me.rbPS4.TabIndex = 26
        Me.rbPS4.Text = "PS4"
        Me.rbPS4.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(954, 582)
        Me.Controls.Add(Me.rbPS4)
        Me.Controls.Add(Me.rbPC)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnExtractTextures)
        Me.Controls.Add(Me.btnFilter)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFilesFilter)
        Me.Controls.Add(Me.btnCompress)
        Me.Controls.Add(Me.btnDEcompress)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.btnRepack)
        Me.Controls.Add(Me.btnExtractAll)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOutFolder)
        Me.Controls.Add(Me.btnBinaryLoad)
        Me.Controls.Add(Me.txtOutFolder)
        Me.Controls.Add(Me.txtBinaryPath)
        Me.Controls.Add(Me.lvFiles)
        Me.Name = "frmMain"
        Me.Text = "PAK Tool"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnDEcompress As Button
    Friend WithEvents txtLog As ListBox
    Friend WithEvents btnRepack As Button
    Friend WithEvents btnExtractAll As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnOutFolder As Button
    Friend WithEvents btnBinaryLoad As Button
    Friend WithEvents txtOutFolder As TextBox
    Friend WithEvents txtBinaryPath As TextBox
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents ExtractFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents lvFiles As ListView
    Friend WithEvents btnCompress As Button
    Friend WithEvents txtFilesFilter As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnFilter As Button
    Friend WithEvents btnExtractTextures As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents rbPC As RadioButton
    Friend WithEvents rbPS4 As RadioButton
End Class
