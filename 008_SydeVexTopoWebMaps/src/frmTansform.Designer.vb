<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTansform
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvCoords = New System.Windows.Forms.DataGridView()
        Me.fromX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fromY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.xTo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.yTo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.xError = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.errorY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.participation = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.lblS0 = New System.Windows.Forms.Label()
        Me.udGrade = New System.Windows.Forms.NumericUpDown()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkImgRS = New System.Windows.Forms.CheckBox()
        Me.chkTransformBlock = New System.Windows.Forms.CheckBox()
        Me.chkTransformText = New System.Windows.Forms.CheckBox()
        Me.chkTransformCopy = New System.Windows.Forms.CheckBox()
        CType(Me.dgvCoords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.udGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCoords
        '
        Me.dgvCoords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCoords.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCoords.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCoords.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.fromX, Me.fromY, Me.Column1, Me.xTo, Me.yTo, Me.Column2, Me.xError, Me.errorY, Me.participation})
        Me.dgvCoords.Location = New System.Drawing.Point(6, 36)
        Me.dgvCoords.Name = "dgvCoords"
        Me.dgvCoords.Size = New System.Drawing.Size(750, 226)
        Me.dgvCoords.TabIndex = 0
        '
        'fromX
        '
        Me.fromX.FillWeight = 90.0!
        Me.fromX.HeaderText = "Χ Προέλευσης"
        Me.fromX.Name = "fromX"
        Me.fromX.ReadOnly = True
        '
        'fromY
        '
        Me.fromY.FillWeight = 90.0!
        Me.fromY.HeaderText = "Y Προέλευσης"
        Me.fromY.Name = "fromY"
        Me.fromY.ReadOnly = True
        '
        'Column1
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        Me.Column1.Text = "..."
        Me.Column1.UseColumnTextForButtonValue = True
        Me.Column1.Width = 20
        '
        'xTo
        '
        Me.xTo.FillWeight = 90.0!
        Me.xTo.HeaderText = "Χ Προορισμού"
        Me.xTo.Name = "xTo"
        Me.xTo.ReadOnly = True
        '
        'yTo
        '
        Me.yTo.FillWeight = 90.0!
        Me.yTo.HeaderText = "Y Προορισμού"
        Me.yTo.Name = "yTo"
        Me.yTo.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = ""
        Me.Column2.Name = "Column2"
        Me.Column2.Text = "..."
        Me.Column2.UseColumnTextForButtonValue = True
        Me.Column2.Width = 20
        '
        'xError
        '
        Me.xError.HeaderText = "Σφάλμα Χ"
        Me.xError.Name = "xError"
        Me.xError.ReadOnly = True
        Me.xError.Width = 60
        '
        'errorY
        '
        Me.errorY.HeaderText = "Σφάλμα Y"
        Me.errorY.Name = "errorY"
        Me.errorY.ReadOnly = True
        Me.errorY.Width = 60
        '
        'participation
        '
        Me.participation.HeaderText = "Συμμετοχή"
        Me.participation.Name = "participation"
        Me.participation.Width = 70
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Βαθμός Πολυωνύμου"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(627, 312)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = My.Resources.Resources.filesave_24
        Me.cmdSave.Location = New System.Drawing.Point(57, 309)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(41, 35)
        Me.cmdSave.TabIndex = 0
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.Image = My.Resources.Resources.open_file_24
        Me.cmdOpen.Location = New System.Drawing.Point(13, 309)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(38, 35)
        Me.cmdOpen.TabIndex = 1
        '
        'lblS0
        '
        Me.lblS0.AutoSize = True
        Me.lblS0.Location = New System.Drawing.Point(191, 8)
        Me.lblS0.Name = "lblS0"
        Me.lblS0.Size = New System.Drawing.Size(23, 13)
        Me.lblS0.TabIndex = 4
        Me.lblS0.Text = "σ0:"
        '
        'udGrade
        '
        Me.udGrade.Location = New System.Drawing.Point(128, 6)
        Me.udGrade.Name = "udGrade"
        Me.udGrade.Size = New System.Drawing.Size(36, 20)
        Me.udGrade.TabIndex = 5
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(770, 294)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dgvCoords)
        Me.TabPage1.Controls.Add(Me.udGrade)
        Me.TabPage1.Controls.Add(Me.lblS0)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(762, 268)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Παράμετροι μετασχηματισμού"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkImgRS)
        Me.TabPage2.Controls.Add(Me.chkTransformBlock)
        Me.TabPage2.Controls.Add(Me.chkTransformText)
        Me.TabPage2.Controls.Add(Me.chkTransformCopy)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(762, 268)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Επιλογές"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkImgRS
        '
        Me.chkImgRS.AutoSize = True
        Me.chkImgRS.Checked = True
        Me.chkImgRS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImgRS.Location = New System.Drawing.Point(17, 120)
        Me.chkImgRS.Name = "chkImgRS"
        Me.chkImgRS.Size = New System.Drawing.Size(207, 17)
        Me.chkImgRS.TabIndex = 6
        Me.chkImgRS.Text = "Μετασχηματισμός αρχείων εικόνων"
        Me.chkImgRS.UseVisualStyleBackColor = True
        '
        'chkTransformBlock
        '
        Me.chkTransformBlock.AutoSize = True
        Me.chkTransformBlock.Location = New System.Drawing.Point(17, 52)
        Me.chkTransformBlock.Name = "chkTransformBlock"
        Me.chkTransformBlock.Size = New System.Drawing.Size(390, 17)
        Me.chkTransformBlock.TabIndex = 5
        Me.chkTransformBlock.Text = "Μετασχηματισμός των Blocks ΜΟΝΟ ως προς το σημείο εισαγωγής τους"
        Me.chkTransformBlock.UseVisualStyleBackColor = True
        '
        'chkTransformText
        '
        Me.chkTransformText.AutoSize = True
        Me.chkTransformText.Location = New System.Drawing.Point(17, 87)
        Me.chkTransformText.Name = "chkTransformText"
        Me.chkTransformText.Size = New System.Drawing.Size(434, 17)
        Me.chkTransformText.TabIndex = 4
        Me.chkTransformText.Text = "Μετασχηματισμός των Text (κειμένων) ΜΟΝΟ ως προς το σημείο εισαγωγής τους"
        Me.chkTransformText.UseVisualStyleBackColor = True
        '
        'chkTransformCopy
        '
        Me.chkTransformCopy.AutoSize = True
        Me.chkTransformCopy.Location = New System.Drawing.Point(17, 17)
        Me.chkTransformCopy.Name = "chkTransformCopy"
        Me.chkTransformCopy.Size = New System.Drawing.Size(264, 17)
        Me.chkTransformCopy.TabIndex = 3
        Me.chkTransformCopy.Text = "Αντιγραφή και μετασχηματισμός αντικειμένων"
        Me.chkTransformCopy.UseVisualStyleBackColor = True
        '
        'frmTansform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(709, 280)
        Me.Name = "frmTansform"
        Me.Text = "Πολυωνυμικός Μετασχηματισμός"
        CType(Me.dgvCoords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.udGrade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvCoords As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents fromX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fromY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents xTo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents yTo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents xError As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents errorY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents participation As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents lblS0 As System.Windows.Forms.Label
    Friend WithEvents udGrade As System.Windows.Forms.NumericUpDown
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkTransformBlock As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransformText As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransformCopy As System.Windows.Forms.CheckBox
    Friend WithEvents chkImgRS As System.Windows.Forms.CheckBox

End Class
