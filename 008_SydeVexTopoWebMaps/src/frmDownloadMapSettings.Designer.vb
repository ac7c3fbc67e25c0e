<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownloadMapSettings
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
        Me.components = New System.ComponentModel.Container()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlWMS = New System.Windows.Forms.Panel()
        Me.trvWMSLayers = New System.Windows.Forms.TreeView()
        Me.cmdWMSDelete = New System.Windows.Forms.Button()
        Me.cmdWMSEdit = New System.Windows.Forms.Button()
        Me.cmdWMSNew = New System.Windows.Forms.Button()
        Me.cmdWMSConnect = New System.Windows.Forms.Button()
        Me.cmbWMS = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.optiOKXE = New System.Windows.Forms.RadioButton()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.optiOCM = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblInstructiosLink = New System.Windows.Forms.LinkLabel()
        Me.btnProxySettings = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.dgvColName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvColUrl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bndXyzData = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbScale = New System.Windows.Forms.ComboBox()
        Me.cmdFolder = New System.Windows.Forms.Button()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkShowImage = New System.Windows.Forms.CheckBox()
        Me.optiOtherFolder = New System.Windows.Forms.RadioButton()
        Me.optiTemp = New System.Windows.Forms.RadioButton()
        Me.optiDwg = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkImageSaveGeoref = New System.Windows.Forms.CheckBox()
        Me.chkOriginalFileName = New System.Windows.Forms.CheckBox()
        Me.chkUniformScale = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.GetImages = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectPoly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectGE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkCurrentScale = New System.Windows.Forms.CheckBox()
        Me.chkCustomMet = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtOverlap = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlWMS.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bndXyzData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TabControl1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 61)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(578, 358)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Πηγή Εικόνων"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(6, 19)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(566, 333)
        Me.TabControl1.TabIndex = 16
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.pnlWMS)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(558, 307)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Υπηρεσίες WMS"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlWMS
        '
        Me.pnlWMS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlWMS.Controls.Add(Me.trvWMSLayers)
        Me.pnlWMS.Controls.Add(Me.cmdWMSDelete)
        Me.pnlWMS.Controls.Add(Me.cmdWMSEdit)
        Me.pnlWMS.Controls.Add(Me.cmdWMSNew)
        Me.pnlWMS.Controls.Add(Me.cmdWMSConnect)
        Me.pnlWMS.Controls.Add(Me.cmbWMS)
        Me.pnlWMS.Enabled = False
        Me.pnlWMS.Location = New System.Drawing.Point(10, 6)
        Me.pnlWMS.Name = "pnlWMS"
        Me.pnlWMS.Size = New System.Drawing.Size(531, 295)
        Me.pnlWMS.TabIndex = 12
        '
        'trvWMSLayers
        '
        Me.trvWMSLayers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvWMSLayers.Location = New System.Drawing.Point(6, 54)
        Me.trvWMSLayers.Name = "trvWMSLayers"
        Me.trvWMSLayers.ShowNodeToolTips = True
        Me.trvWMSLayers.Size = New System.Drawing.Size(517, 238)
        Me.trvWMSLayers.TabIndex = 19
        '
        'cmdWMSDelete
        '
        Me.cmdWMSDelete.Location = New System.Drawing.Point(267, 27)
        Me.cmdWMSDelete.Name = "cmdWMSDelete"
        Me.cmdWMSDelete.Size = New System.Drawing.Size(79, 23)
        Me.cmdWMSDelete.TabIndex = 18
        Me.cmdWMSDelete.Text = "Διαγραφή"
        Me.cmdWMSDelete.UseVisualStyleBackColor = True
        '
        'cmdWMSEdit
        '
        Me.cmdWMSEdit.Location = New System.Drawing.Point(164, 27)
        Me.cmdWMSEdit.Name = "cmdWMSEdit"
        Me.cmdWMSEdit.Size = New System.Drawing.Size(97, 23)
        Me.cmdWMSEdit.TabIndex = 17
        Me.cmdWMSEdit.Text = "Επεξεργασία"
        Me.cmdWMSEdit.UseVisualStyleBackColor = True
        '
        'cmdWMSNew
        '
        Me.cmdWMSNew.Location = New System.Drawing.Point(82, 27)
        Me.cmdWMSNew.Name = "cmdWMSNew"
        Me.cmdWMSNew.Size = New System.Drawing.Size(76, 23)
        Me.cmdWMSNew.TabIndex = 16
        Me.cmdWMSNew.Text = "Νέα"
        Me.cmdWMSNew.UseVisualStyleBackColor = True
        '
        'cmdWMSConnect
        '
        Me.cmdWMSConnect.Location = New System.Drawing.Point(6, 27)
        Me.cmdWMSConnect.Name = "cmdWMSConnect"
        Me.cmdWMSConnect.Size = New System.Drawing.Size(70, 23)
        Me.cmdWMSConnect.TabIndex = 15
        Me.cmdWMSConnect.Text = "Σύνδεση"
        Me.cmdWMSConnect.UseVisualStyleBackColor = True
        '
        'cmbWMS
        '
        Me.cmbWMS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbWMS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWMS.FormattingEnabled = True
        Me.cmbWMS.Items.AddRange(New Object() {"NASA", "OpenStreetMap"})
        Me.cmbWMS.Location = New System.Drawing.Point(6, 3)
        Me.cmbWMS.Name = "cmbWMS"
        Me.cmbWMS.Size = New System.Drawing.Size(517, 21)
        Me.cmbWMS.Sorted = True
        Me.cmbWMS.TabIndex = 13
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.LinkLabel7)
        Me.TabPage2.Controls.Add(Me.LinkLabel1)
        Me.TabPage2.Controls.Add(Me.optiOKXE)
        Me.TabPage2.Controls.Add(Me.PictureBox12)
        Me.TabPage2.Controls.Add(Me.optiOCM)
        Me.TabPage2.Controls.Add(Me.PictureBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(558, 307)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Άλλες Υπηρεσίες"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'LinkLabel7
        '
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.Location = New System.Drawing.Point(297, 13)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(130, 13)
        Me.LinkLabel7.TabIndex = 41
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Text = "Πρόσθετες πληροφορίες"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(297, 53)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(250, 13)
        Me.LinkLabel1.TabIndex = 37
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Πρόσθετες πληροφορίες - όροι χρήσης του ΟΚΧΕ"
        '
        'optiOKXE
        '
        Me.optiOKXE.AutoSize = True
        Me.optiOKXE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.optiOKXE.Location = New System.Drawing.Point(82, 51)
        Me.optiOKXE.Name = "optiOKXE"
        Me.optiOKXE.Size = New System.Drawing.Size(159, 17)
        Me.optiOKXE.TabIndex = 36
        Me.optiOKXE.Text = "Ορθοεικόνες ΟΚΧΕ (Αττική)"
        Me.optiOKXE.UseVisualStyleBackColor = True
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = My.Resources.Resources.okxe
        Me.PictureBox12.Location = New System.Drawing.Point(19, 44)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(35, 32)
        Me.PictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox12.TabIndex = 35
        Me.PictureBox12.TabStop = False
        '
        'optiOCM
        '
        Me.optiOCM.AutoSize = True
        Me.optiOCM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.optiOCM.Location = New System.Drawing.Point(82, 13)
        Me.optiOCM.Name = "optiOCM"
        Me.optiOCM.Size = New System.Drawing.Size(104, 17)
        Me.optiOCM.TabIndex = 30
        Me.optiOCM.Text = "Open Cycle Map"
        Me.optiOCM.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ocm
        Me.PictureBox1.Location = New System.Drawing.Point(19, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(35, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 29
        Me.PictureBox1.TabStop = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lblInstructiosLink)
        Me.TabPage3.Controls.Add(Me.btnProxySettings)
        Me.TabPage3.Controls.Add(Me.DataGridView1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(558, 307)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Υπηρεσίες ΧΥΖ"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lblInstructiosLink
        '
        Me.lblInstructiosLink.AutoSize = True
        Me.lblInstructiosLink.Location = New System.Drawing.Point(505, 288)
        Me.lblInstructiosLink.Name = "lblInstructiosLink"
        Me.lblInstructiosLink.Size = New System.Drawing.Size(47, 13)
        Me.lblInstructiosLink.TabIndex = 2
        Me.lblInstructiosLink.TabStop = True
        Me.lblInstructiosLink.Text = "Οδηγίες"
        '
        'btnProxySettings
        '
        Me.btnProxySettings.Location = New System.Drawing.Point(5, 278)
        Me.btnProxySettings.Name = "btnProxySettings"
        Me.btnProxySettings.Size = New System.Drawing.Size(106, 23)
        Me.btnProxySettings.TabIndex = 1
        Me.btnProxySettings.Text = "Ρυθμίσεις proxy"
        Me.btnProxySettings.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvColName, Me.dgvColUrl})
        Me.DataGridView1.DataSource = Me.bndXyzData
        Me.DataGridView1.Location = New System.Drawing.Point(5, 6)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.Size = New System.Drawing.Size(547, 266)
        Me.DataGridView1.TabIndex = 0
        '
        'dgvColName
        '
        Me.dgvColName.DataPropertyName = "Name"
        Me.dgvColName.HeaderText = "Όνομα"
        Me.dgvColName.MinimumWidth = 8
        Me.dgvColName.Name = "dgvColName"
        Me.dgvColName.Width = 150
        '
        'dgvColUrl
        '
        Me.dgvColUrl.DataPropertyName = "URL"
        Me.dgvColUrl.HeaderText = "URL"
        Me.dgvColUrl.MinimumWidth = 8
        Me.dgvColUrl.Name = "dgvColUrl"
        Me.dgvColUrl.Width = 300
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Κλίμακα Λήψης Εικόνων"
        '
        'cmbScale
        '
        Me.cmbScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScale.FormattingEnabled = True
        Me.cmbScale.Items.AddRange(New Object() {"1:500", "1:1000", "1:2000", "1:5000", "1:7500", "1:10000", "1:15000", "1:20000", "1:50000", "1:100000", "1:200000"})
        Me.cmbScale.Location = New System.Drawing.Point(154, 34)
        Me.cmbScale.Name = "cmbScale"
        Me.cmbScale.Size = New System.Drawing.Size(104, 21)
        Me.cmbScale.TabIndex = 6
        '
        'cmdFolder
        '
        Me.cmdFolder.Enabled = False
        Me.cmdFolder.Location = New System.Drawing.Point(121, 63)
        Me.cmdFolder.Name = "cmdFolder"
        Me.cmdFolder.Size = New System.Drawing.Size(104, 26)
        Me.cmdFolder.TabIndex = 4
        Me.cmdFolder.Text = "Επιλογή"
        Me.cmdFolder.UseVisualStyleBackColor = True
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(9, 99)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(0, 13)
        Me.lblPath.TabIndex = 6
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(150, 118)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(44, 20)
        Me.txtPrefix.TabIndex = 7
        Me.txtPrefix.Text = "Image"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Ονομασία εικόνων (prefix)"
        '
        'chkShowImage
        '
        Me.chkShowImage.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkShowImage.AutoSize = True
        Me.chkShowImage.Location = New System.Drawing.Point(31, 571)
        Me.chkShowImage.Name = "chkShowImage"
        Me.chkShowImage.Size = New System.Drawing.Size(118, 17)
        Me.chkShowImage.TabIndex = 9
        Me.chkShowImage.Text = "Εμφάνιση εικόνων"
        Me.chkShowImage.UseVisualStyleBackColor = True
        '
        'optiOtherFolder
        '
        Me.optiOtherFolder.AutoSize = True
        Me.optiOtherFolder.Location = New System.Drawing.Point(11, 68)
        Me.optiOtherFolder.Name = "optiOtherFolder"
        Me.optiOtherFolder.Size = New System.Drawing.Size(104, 17)
        Me.optiOtherFolder.TabIndex = 11
        Me.optiOtherFolder.Text = "Σε άλλο φάκελο"
        Me.optiOtherFolder.UseVisualStyleBackColor = True
        '
        'optiTemp
        '
        Me.optiTemp.AutoSize = True
        Me.optiTemp.Checked = True
        Me.optiTemp.Location = New System.Drawing.Point(12, 19)
        Me.optiTemp.Name = "optiTemp"
        Me.optiTemp.Size = New System.Drawing.Size(138, 17)
        Me.optiTemp.TabIndex = 12
        Me.optiTemp.TabStop = True
        Me.optiTemp.Text = "Αποθήκευση στο Temp"
        Me.optiTemp.UseVisualStyleBackColor = True
        '
        'optiDwg
        '
        Me.optiDwg.AutoSize = True
        Me.optiDwg.Location = New System.Drawing.Point(12, 43)
        Me.optiDwg.Name = "optiDwg"
        Me.optiDwg.Size = New System.Drawing.Size(215, 17)
        Me.optiDwg.TabIndex = 13
        Me.optiDwg.Text = "Αποθήκευση στον φάκελο του drawing"
        Me.optiDwg.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkImageSaveGeoref)
        Me.GroupBox2.Controls.Add(Me.chkOriginalFileName)
        Me.GroupBox2.Controls.Add(Me.optiDwg)
        Me.GroupBox2.Controls.Add(Me.optiTemp)
        Me.GroupBox2.Controls.Add(Me.optiOtherFolder)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtPrefix)
        Me.GroupBox2.Controls.Add(Me.lblPath)
        Me.GroupBox2.Controls.Add(Me.cmdFolder)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 422)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(578, 143)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Αρχεία Εικόνων"
        '
        'chkImageSaveGeoref
        '
        Me.chkImageSaveGeoref.AutoSize = True
        Me.chkImageSaveGeoref.Location = New System.Drawing.Point(410, 120)
        Me.chkImageSaveGeoref.Name = "chkImageSaveGeoref"
        Me.chkImageSaveGeoref.Size = New System.Drawing.Size(163, 17)
        Me.chkImageSaveGeoref.TabIndex = 15
        Me.chkImageSaveGeoref.Text = "Αποθήκευση γεωαναφοράς"
        Me.chkImageSaveGeoref.UseVisualStyleBackColor = True
        '
        'chkOriginalFileName
        '
        Me.chkOriginalFileName.AutoSize = True
        Me.chkOriginalFileName.Location = New System.Drawing.Point(204, 120)
        Me.chkOriginalFileName.Name = "chkOriginalFileName"
        Me.chkOriginalFileName.Size = New System.Drawing.Size(202, 17)
        Me.chkOriginalFileName.TabIndex = 14
        Me.chkOriginalFileName.Text = "Διατήρηση πρωτότυπης ονομασίας"
        Me.chkOriginalFileName.UseVisualStyleBackColor = True
        '
        'chkUniformScale
        '
        Me.chkUniformScale.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkUniformScale.AutoSize = True
        Me.chkUniformScale.Location = New System.Drawing.Point(31, 594)
        Me.chkUniformScale.Name = "chkUniformScale"
        Me.chkUniformScale.Size = New System.Drawing.Size(189, 17)
        Me.chkUniformScale.TabIndex = 14
        Me.chkUniformScale.Text = "Ομοιόμορφη κλίμακα κατά x και y"
        Me.chkUniformScale.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetImages, Me.mnuCancel})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(602, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'GetImages
        '
        Me.GetImages.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectPoint, Me.mnuSelectPoly, Me.mnuSelectGE})
        Me.GetImages.Name = "GetImages"
        Me.GetImages.Size = New System.Drawing.Size(97, 20)
        Me.GetImages.Text = "Λήψη εικόνων"
        '
        'mnuSelectPoint
        '
        Me.mnuSelectPoint.Enabled = False
        Me.mnuSelectPoint.Image = My.Resources.Resources.point
        Me.mnuSelectPoint.Name = "mnuSelectPoint"
        Me.mnuSelectPoint.Size = New System.Drawing.Size(401, 22)
        Me.mnuSelectPoint.Text = "Σε σημείο"
        '
        'mnuSelectPoly
        '
        Me.mnuSelectPoly.Enabled = False
        Me.mnuSelectPoly.Image = My.Resources.Resources.Select1
        Me.mnuSelectPoly.Name = "mnuSelectPoly"
        Me.mnuSelectPoly.Size = New System.Drawing.Size(401, 22)
        Me.mnuSelectPoly.Text = "Δημιουργία μωσαϊκού από Polyline στο CAD"
        '
        'mnuSelectGE
        '
        Me.mnuSelectGE.Enabled = False
        Me.mnuSelectGE.Image = My.Resources.Resources.GE
        Me.mnuSelectGE.Name = "mnuSelectGE"
        Me.mnuSelectGE.Size = New System.Drawing.Size(401, 22)
        Me.mnuSelectGE.Text = "Δημιουργία μωσαϊκού στην τρέχουσα θέση του Google Earth"
        '
        'mnuCancel
        '
        Me.mnuCancel.Name = "mnuCancel"
        Me.mnuCancel.Size = New System.Drawing.Size(72, 20)
        Me.mnuCancel.Text = "Ακύρωση"
        '
        'chkCurrentScale
        '
        Me.chkCurrentScale.AutoSize = True
        Me.chkCurrentScale.Location = New System.Drawing.Point(282, 36)
        Me.chkCurrentScale.Name = "chkCurrentScale"
        Me.chkCurrentScale.Size = New System.Drawing.Size(77, 17)
        Me.chkCurrentScale.TabIndex = 8
        Me.chkCurrentScale.Text = "Αυτόματα"
        Me.chkCurrentScale.UseVisualStyleBackColor = True
        '
        'chkCustomMet
        '
        Me.chkCustomMet.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkCustomMet.AutoSize = True
        Me.chkCustomMet.Location = New System.Drawing.Point(31, 617)
        Me.chkCustomMet.Name = "chkCustomMet"
        Me.chkCustomMet.Size = New System.Drawing.Size(224, 17)
        Me.chkCustomMet.TabIndex = 15
        Me.chkCustomMet.Text = "Προσαρμογή γεωαναφοράς από αρχείο"
        Me.chkCustomMet.UseVisualStyleBackColor = True
        '
        'txtOverlap
        '
        Me.txtOverlap.Location = New System.Drawing.Point(533, 34)
        Me.txtOverlap.Name = "txtOverlap"
        Me.txtOverlap.Size = New System.Drawing.Size(53, 20)
        Me.txtOverlap.TabIndex = 16
        Me.txtOverlap.Text = "5"
        Me.txtOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(451, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Επικάλυψη (%)"
        '
        'frmDownloadMapSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 642)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtOverlap)
        Me.Controls.Add(Me.chkCustomMet)
        Me.Controls.Add(Me.chkUniformScale)
        Me.Controls.Add(Me.chkCurrentScale)
        Me.Controls.Add(Me.cmbScale)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkShowImage)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(585, 623)
        Me.Name = "frmDownloadMapSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Επιλογές Λήψης Εικόνων"
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pnlWMS.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bndXyzData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbScale As System.Windows.Forms.ComboBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents pnlWMS As System.Windows.Forms.Panel
    Friend WithEvents trvWMSLayers As System.Windows.Forms.TreeView
    Friend WithEvents cmdWMSDelete As System.Windows.Forms.Button
    Friend WithEvents cmdWMSEdit As System.Windows.Forms.Button
    Friend WithEvents cmdWMSNew As System.Windows.Forms.Button
    Friend WithEvents cmdWMSConnect As System.Windows.Forms.Button
    Friend WithEvents cmbWMS As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdFolder As System.Windows.Forms.Button
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkShowImage As System.Windows.Forms.CheckBox
    Friend WithEvents optiOtherFolder As System.Windows.Forms.RadioButton
    Friend WithEvents optiTemp As System.Windows.Forms.RadioButton
    Friend WithEvents optiDwg As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents GetImages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectPoly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectGE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optiOCM As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents optiOKXE As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents chkUniformScale As System.Windows.Forms.CheckBox
    Friend WithEvents chkCurrentScale As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel7 As System.Windows.Forms.LinkLabel
    Friend WithEvents chkCustomMet As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkOriginalFileName As System.Windows.Forms.CheckBox
    Friend WithEvents chkImageSaveGeoref As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtOverlap As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents dgvColName As DataGridViewTextBoxColumn
    Friend WithEvents dgvColUrl As DataGridViewTextBoxColumn
    Friend WithEvents bndXyzData As BindingSource
    Friend WithEvents btnProxySettings As Button
    Friend WithEvents lblInstructiosLink As LinkLabel
End Class
