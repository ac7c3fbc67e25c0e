Imports GeoAPI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ctlPointInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblSourceSRS = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbGYS50000 = New System.Windows.Forms.ComboBox()
        Me.cmdEGSA5000 = New System.Windows.Forms.Button()
        Me.cmdEGSA1000 = New System.Windows.Forms.Button()
        Me.cmdTM35000 = New System.Windows.Forms.Button()
        Me.cmdTM31000 = New System.Windows.Forms.Button()
        Me.cmdTM3500 = New System.Windows.Forms.Button()
        Me.cmdGYS5000 = New System.Windows.Forms.Button()
        Me.cmdGYS50000 = New System.Windows.Forms.Button()
        Me.txtEGSA5000 = New System.Windows.Forms.MaskedTextBox()
        Me.txtEGSA1000 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTM35000 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTM31000 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTM3500 = New System.Windows.Forms.MaskedTextBox()
        Me.txtGYS5000 = New System.Windows.Forms.MaskedTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdSourceSRS = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmdDestSRS = New System.Windows.Forms.Button()
        Me.lblDestSRS = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtDestY = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDestX = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdSelectPoint = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtSourceY = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSourceX = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtSourceK = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtDestK = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSourceSRS
        '
        Me.lblSourceSRS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSourceSRS.AutoSize = True
        Me.lblSourceSRS.Location = New System.Drawing.Point(19, 28)
        Me.lblSourceSRS.Name = "lblSourceSRS"
        Me.lblSourceSRS.Size = New System.Drawing.Size(0, 13)
        Me.lblSourceSRS.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cmbGYS50000)
        Me.GroupBox1.Controls.Add(Me.cmdEGSA5000)
        Me.GroupBox1.Controls.Add(Me.cmdEGSA1000)
        Me.GroupBox1.Controls.Add(Me.cmdTM35000)
        Me.GroupBox1.Controls.Add(Me.cmdTM31000)
        Me.GroupBox1.Controls.Add(Me.cmdTM3500)
        Me.GroupBox1.Controls.Add(Me.cmdGYS5000)
        Me.GroupBox1.Controls.Add(Me.cmdGYS50000)
        Me.GroupBox1.Controls.Add(Me.txtEGSA5000)
        Me.GroupBox1.Controls.Add(Me.txtEGSA1000)
        Me.GroupBox1.Controls.Add(Me.txtTM35000)
        Me.GroupBox1.Controls.Add(Me.txtTM31000)
        Me.GroupBox1.Controls.Add(Me.txtTM3500)
        Me.GroupBox1.Controls.Add(Me.txtGYS5000)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(268, 376)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Διανομές"
        '
        'cmbGYS50000
        '
        Me.cmbGYS50000.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbGYS50000.FormattingEnabled = True
        Me.cmbGYS50000.Location = New System.Drawing.Point(10, 34)
        Me.cmbGYS50000.Name = "cmbGYS50000"
        Me.cmbGYS50000.Size = New System.Drawing.Size(190, 21)
        Me.cmbGYS50000.Sorted = True
        Me.cmbGYS50000.TabIndex = 24
        '
        'cmdEGSA5000
        '
        Me.cmdEGSA5000.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEGSA5000.Enabled = False
        Me.cmdEGSA5000.Image = My.Resources.Resources.rectangle2
        Me.cmdEGSA5000.Location = New System.Drawing.Point(204, 264)
        Me.cmdEGSA5000.Name = "cmdEGSA5000"
        Me.cmdEGSA5000.Size = New System.Drawing.Size(59, 21)
        Me.cmdEGSA5000.TabIndex = 23
        Me.cmdEGSA5000.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdEGSA5000.UseVisualStyleBackColor = True
        '
        'cmdEGSA1000
        '
        Me.cmdEGSA1000.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEGSA1000.Enabled = False
        Me.cmdEGSA1000.Image = My.Resources.Resources.rectangle2
        Me.cmdEGSA1000.Location = New System.Drawing.Point(204, 237)
        Me.cmdEGSA1000.Name = "cmdEGSA1000"
        Me.cmdEGSA1000.Size = New System.Drawing.Size(59, 21)
        Me.cmdEGSA1000.TabIndex = 22
        Me.cmdEGSA1000.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdEGSA1000.UseVisualStyleBackColor = True
        '
        'cmdTM35000
        '
        Me.cmdTM35000.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTM35000.Enabled = False
        Me.cmdTM35000.Image = My.Resources.Resources.rectangle2
        Me.cmdTM35000.Location = New System.Drawing.Point(204, 186)
        Me.cmdTM35000.Name = "cmdTM35000"
        Me.cmdTM35000.Size = New System.Drawing.Size(59, 21)
        Me.cmdTM35000.TabIndex = 21
        Me.cmdTM35000.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdTM35000.UseVisualStyleBackColor = True
        '
        'cmdTM31000
        '
        Me.cmdTM31000.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTM31000.Enabled = False
        Me.cmdTM31000.Image = My.Resources.Resources.rectangle2
        Me.cmdTM31000.Location = New System.Drawing.Point(204, 159)
        Me.cmdTM31000.Name = "cmdTM31000"
        Me.cmdTM31000.Size = New System.Drawing.Size(59, 21)
        Me.cmdTM31000.TabIndex = 20
        Me.cmdTM31000.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdTM31000.UseVisualStyleBackColor = True
        '
        'cmdTM3500
        '
        Me.cmdTM3500.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTM3500.Enabled = False
        Me.cmdTM3500.Image = My.Resources.Resources.rectangle2
        Me.cmdTM3500.Location = New System.Drawing.Point(204, 134)
        Me.cmdTM3500.Name = "cmdTM3500"
        Me.cmdTM3500.Size = New System.Drawing.Size(59, 21)
        Me.cmdTM3500.TabIndex = 19
        Me.cmdTM3500.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdTM3500.UseVisualStyleBackColor = True
        '
        'cmdGYS5000
        '
        Me.cmdGYS5000.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGYS5000.Enabled = False
        Me.cmdGYS5000.Image = My.Resources.Resources.rectangle2
        Me.cmdGYS5000.Location = New System.Drawing.Point(204, 78)
        Me.cmdGYS5000.Name = "cmdGYS5000"
        Me.cmdGYS5000.Size = New System.Drawing.Size(59, 21)
        Me.cmdGYS5000.TabIndex = 18
        Me.cmdGYS5000.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdGYS5000.UseVisualStyleBackColor = True
        '
        'cmdGYS50000
        '
        Me.cmdGYS50000.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGYS50000.Enabled = False
        Me.cmdGYS50000.Image = My.Resources.Resources.rectangle2
        Me.cmdGYS50000.Location = New System.Drawing.Point(204, 33)
        Me.cmdGYS50000.Name = "cmdGYS50000"
        Me.cmdGYS50000.Size = New System.Drawing.Size(59, 21)
        Me.cmdGYS50000.TabIndex = 17
        Me.cmdGYS50000.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdGYS50000.UseVisualStyleBackColor = True
        '
        'txtEGSA5000
        '
        Me.txtEGSA5000.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEGSA5000.Location = New System.Drawing.Point(10, 263)
        Me.txtEGSA5000.Mask = "###.#-####.#/5"
        Me.txtEGSA5000.Name = "txtEGSA5000"
        Me.txtEGSA5000.Size = New System.Drawing.Size(190, 20)
        Me.txtEGSA5000.TabIndex = 16
        Me.txtEGSA5000.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEGSA1000
        '
        Me.txtEGSA1000.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEGSA1000.Location = New System.Drawing.Point(10, 237)
        Me.txtEGSA1000.Mask = "###.#-####.#/1"
        Me.txtEGSA1000.Name = "txtEGSA1000"
        Me.txtEGSA1000.Size = New System.Drawing.Size(190, 20)
        Me.txtEGSA1000.TabIndex = 15
        Me.txtEGSA1000.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTM35000
        '
        Me.txtTM35000.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM35000.Location = New System.Drawing.Point(10, 186)
        Me.txtTM35000.Mask = "?? ##.##-5/#.#"
        Me.txtTM35000.Name = "txtTM35000"
        Me.txtTM35000.Size = New System.Drawing.Size(190, 20)
        Me.txtTM35000.TabIndex = 14
        Me.txtTM35000.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTM31000
        '
        Me.txtTM31000.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM31000.Location = New System.Drawing.Point(10, 160)
        Me.txtTM31000.Mask = "?? ##.##-1/##.##"
        Me.txtTM31000.Name = "txtTM31000"
        Me.txtTM31000.Size = New System.Drawing.Size(190, 20)
        Me.txtTM31000.TabIndex = 13
        Me.txtTM31000.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTM3500
        '
        Me.txtTM3500.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM3500.Location = New System.Drawing.Point(10, 134)
        Me.txtTM3500.Mask = "?? ##.##-5/##.##"
        Me.txtTM3500.Name = "txtTM3500"
        Me.txtTM3500.Size = New System.Drawing.Size(190, 20)
        Me.txtTM3500.TabIndex = 12
        Me.txtTM3500.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGYS5000
        '
        Me.txtGYS5000.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGYS5000.Location = New System.Drawing.Point(10, 78)
        Me.txtGYS5000.Mask = "####-#"
        Me.txtGYS5000.Name = "txtGYS5000"
        Me.txtGYS5000.Size = New System.Drawing.Size(190, 20)
        Me.txtGYS5000.TabIndex = 3
        Me.txtGYS5000.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 221)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "ΕΓΣΑ, 1:1000 / 1:5000"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(178, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "ΥΠΕΧΩΔΕ, 1:500 / 1:1000 / 1:5000"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "ΓΥΣ, 1:5 000"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "ΓΥΣ, Φ.Χ. 1:50 000"
        '
        'cmdSourceSRS
        '
        Me.cmdSourceSRS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSourceSRS.Image = My.Resources.Resources.TwSetSRS16
        Me.cmdSourceSRS.Location = New System.Drawing.Point(232, 11)
        Me.cmdSourceSRS.Name = "cmdSourceSRS"
        Me.cmdSourceSRS.Size = New System.Drawing.Size(43, 31)
        Me.cmdSourceSRS.TabIndex = 5
        Me.cmdSourceSRS.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.cmdSourceSRS)
        Me.GroupBox2.Controls.Add(Me.lblSourceSRS)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 7)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(291, 54)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Σύστημα σχεδίου"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cmdDestSRS)
        Me.GroupBox3.Controls.Add(Me.lblDestSRS)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 18)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(266, 58)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Σύστημα αποτελεσμάτων"
        '
        'cmdDestSRS
        '
        Me.cmdDestSRS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDestSRS.Image = My.Resources.Resources.TwSetSRS16
        Me.cmdDestSRS.Location = New System.Drawing.Point(207, 19)
        Me.cmdDestSRS.Name = "cmdDestSRS"
        Me.cmdDestSRS.Size = New System.Drawing.Size(43, 31)
        Me.cmdDestSRS.TabIndex = 5
        Me.cmdDestSRS.UseVisualStyleBackColor = True
        '
        'lblDestSRS
        '
        Me.lblDestSRS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDestSRS.AutoSize = True
        Me.lblDestSRS.Location = New System.Drawing.Point(19, 28)
        Me.lblDestSRS.Name = "lblDestSRS"
        Me.lblDestSRS.Size = New System.Drawing.Size(0, 13)
        Me.lblDestSRS.TabIndex = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.txtDestK)
        Me.GroupBox4.Controls.Add(Me.txtDestY)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.txtDestX)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 81)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(266, 107)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Αποτελέσματα"
        '
        'txtDestY
        '
        Me.txtDestY.Location = New System.Drawing.Point(158, 26)
        Me.txtDestY.Name = "txtDestY"
        Me.txtDestY.ReadOnly = True
        Me.txtDestY.Size = New System.Drawing.Size(100, 20)
        Me.txtDestY.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(135, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Y:"
        '
        'txtDestX
        '
        Me.txtDestX.Location = New System.Drawing.Point(30, 26)
        Me.txtDestX.Name = "txtDestX"
        Me.txtDestX.ReadOnly = True
        Me.txtDestX.Size = New System.Drawing.Size(100, 20)
        Me.txtDestX.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "X:"
        '
        'cmdSelectPoint
        '
        Me.cmdSelectPoint.Image = My.Resources.Resources.Select1
        Me.cmdSelectPoint.Location = New System.Drawing.Point(232, 12)
        Me.cmdSelectPoint.Name = "cmdSelectPoint"
        Me.cmdSelectPoint.Size = New System.Drawing.Size(43, 27)
        Me.cmdSelectPoint.TabIndex = 0
        Me.cmdSelectPoint.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Επιλέξτε το σημείο"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.txtSourceK)
        Me.GroupBox5.Controls.Add(Me.txtSourceY)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.txtSourceX)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.cmdSelectPoint)
        Me.GroupBox5.Location = New System.Drawing.Point(14, 68)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(291, 117)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Δεδομένα"
        '
        'txtSourceY
        '
        Me.txtSourceY.Location = New System.Drawing.Point(175, 46)
        Me.txtSourceY.Name = "txtSourceY"
        Me.txtSourceY.ReadOnly = True
        Me.txtSourceY.Size = New System.Drawing.Size(100, 20)
        Me.txtSourceY.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(152, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Y:"
        '
        'txtSourceX
        '
        Me.txtSourceX.Location = New System.Drawing.Point(30, 46)
        Me.txtSourceX.Name = "txtSourceX"
        Me.txtSourceX.ReadOnly = True
        Me.txtSourceX.Size = New System.Drawing.Size(100, 20)
        Me.txtSourceX.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "X:"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(14, 191)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(292, 383)
        Me.TabControl1.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(284, 357)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Μετατροπή συντεταγμένων"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(284, 391)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Το σημείο ανήκει"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'txtSourceK
        '
        Me.txtSourceK.Location = New System.Drawing.Point(175, 81)
        Me.txtSourceK.Name = "txtSourceK"
        Me.txtSourceK.ReadOnly = True
        Me.txtSourceK.Size = New System.Drawing.Size(100, 20)
        Me.txtSourceK.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 84)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(121, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Συντελεστής κλίμακας"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 75)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(121, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Συντελεστής κλίμακας"
        '
        'txtDestK
        '
        Me.txtDestK.Location = New System.Drawing.Point(158, 72)
        Me.txtDestK.Name = "txtDestK"
        Me.txtDestK.ReadOnly = True
        Me.txtDestK.Size = New System.Drawing.Size(100, 20)
        Me.txtDestK.TabIndex = 13
        '
        'ctlPointInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.MinimumSize = New System.Drawing.Size(314, 577)
        Me.Name = "ctlPointInfo"
        Me.Size = New System.Drawing.Size(314, 577)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSourceSRS As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEGSA5000 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtEGSA1000 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTM35000 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTM31000 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTM3500 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtGYS5000 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdGYS50000 As System.Windows.Forms.Button
    Friend WithEvents cmdSourceSRS As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDestSRS As System.Windows.Forms.Button
    Friend WithEvents lblDestSRS As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSelectPoint As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDestY As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDestX As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSourceY As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSourceX As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdTM35000 As System.Windows.Forms.Button
    Friend WithEvents cmdTM31000 As System.Windows.Forms.Button
    Friend WithEvents cmdTM3500 As System.Windows.Forms.Button
    Friend WithEvents cmdEGSA5000 As System.Windows.Forms.Button
    Friend WithEvents cmdEGSA1000 As System.Windows.Forms.Button
    Friend WithEvents cmdGYS5000 As System.Windows.Forms.Button
    Friend WithEvents cmbGYS50000 As System.Windows.Forms.ComboBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDestK As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSourceK As System.Windows.Forms.TextBox

End Class
