' Collects the settings for a map image download: image folder and file prefix, scale,
' georeference options, and one source among WMS services, the tile sources on the second tab, and
' XYZ URL templates. On load it restores values from My.Settings, reads the WMS service list from
' wmslist.txt, and reads the XYZ list from a file under local application data. opti recomputes
' MapSource and which menu actions are enabled whenever the tab, a source option, the scale or the
' layer changes. The select menus check the folder, save the XYZ list, raise a flag for the chosen
' action and close with OK. FormClosed then writes the settings, and sometimes the WMS list, back
' only for OK; choosing a WMS service connects to it and lists its layers in the tree.
Imports System.IO
Imports System.Windows.Forms.Form

Public Class frmDownloadMapSettings

    ''' <summary>
    ''' Each select flag is set only by its menu handler just before Close, so after the dialog
    ''' returns at most one of them is True; Shown clears all three.
    ''' </summary>
    Public SelectPoint As Boolean = False
    Public SelectPoly As Boolean = False
    Public SelectGE As Boolean = False
    Public CurrentView As Boolean = False
    ''' <summary>
    ''' Written only by opti, from the active tab and the tile-source option.
    ''' </summary>
    Public MapSource As MapSource
    Public ImagePath As String
    Public ImagePrefix As String
    Public frmWMS As dlgWMSDetails
    ''' <summary>
    ''' Folder of the active drawing, or the temp folder when the drawing name has no path; set in
    ''' Load and used by optiFolder.
    ''' </summary>
    Dim DwgPath As String
    ''' <summary>
    ''' Keyed by the trimmed service name, the same text that goes into cmbWMS, so Add throws on a
    ''' duplicate name.
    ''' </summary>
    Public WMSServersList As New Dictionary(Of String, MyWmsLayer)
    ''' <summary>The layer node chosen in trvWMSLayers; the tree forgets its SelectedNode once the dialog closes (Mono).</summary>
    Public WmsLayerNode As TreeNode
    ''' <summary>
    ''' Rows shown through bndXyzData; filled from the template tiles file in New and written back
    ''' by SaveXYZData.
    ''' </summary>
    Private lstOfxyzData As New List(Of xyzData)


    ''' <summary>
    ''' The row under the binding source's cursor, or Nothing when the list has no current row.
    ''' </summary>
    Public ReadOnly Property currentXyzData() As xyzData
        Get
            Return CType(bndXyzData.Current, xyzData)
        End Get
    End Property
    ''' <summary>
    ''' One XYZ source, stored as a single "name;url" line in the template tiles file.
    ''' </summary>
    Public Class xyzData
        Property Name As String
        Property URL As String
    End Class

    ''' <summary>
    ''' Recomputes MapSource and which actions may be used: tab 0 is WMS, tab 1 is OCM or the FTP
    ''' source, and any other tab is XYZ. On tab 1 with neither option checked, MapSource keeps its
    ''' previous value, and mnuSelectGE keeps whatever state it had. Everything is enabled first so
    ''' that each branch only has to disable.
    ''' </summary>
    Private Sub opti()
        pnlWMS.Enabled = True
        cmbScale.Enabled = True
        chkCurrentScale.Enabled = True


        ' Tab 0 keeps generated names, so the original-name option is switched off there.
        If TabControl1.SelectedIndex = 0 Then
            chkOriginalFileName.Checked = False
            chkOriginalFileName.Enabled = False
            mnuSelectPoint.Enabled = True
            mnuSelectPoly.Enabled = True
            mnuSelectGE.Enabled = True
            MapSource = SydeVex.TopoWebMaps.MapSource.mpsWMS
        ElseIf TabControl1.SelectedIndex = 1 Then
            chkOriginalFileName.Enabled = True

            If optiOCM.Checked Then
                MapSource = SydeVex.TopoWebMaps.MapSource.mpsOCM
            ElseIf optiOKXE.Checked Then
                MapSource = SydeVex.TopoWebMaps.MapSource.mpsFTP
                ' The FTP source ignores scale, so the current-scale option is disabled as well,
                ' which also makes the final block below skip.
                cmbScale.Enabled = False
                chkCurrentScale.Enabled = False
            End If
            mnuSelectPoint.Enabled = True
            mnuSelectPoly.Enabled = True
        Else
            MapSource = SydeVex.TopoWebMaps.MapSource.XYZ
            mnuSelectGE.Enabled = False
            mnuSelectPoint.Enabled = True
            mnuSelectPoly.Enabled = True
        End If
        ' Using the current view's scale replaces the scale list and rules out polygon selection.
        ' Example: on tab 0 with chkCurrentScale ticked, cmbScale and mnuSelectPoly end up
        ' disabled while point and GE stay enabled.
        If chkCurrentScale.Checked And chkCurrentScale.Enabled Then
            cmbScale.Enabled = False
            mnuSelectPoly.Enabled = False


        End If
    End Sub

    ''' <summary>
    ''' Starts the browser at the current folder; a cancelled browse leaves ImagePath unchanged.
    ''' </summary>
    Private Sub cmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFolder.Click
        FolderBrowserDialog1.SelectedPath = ImagePath
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            ImagePath = FolderBrowserDialog1.SelectedPath
            UpdateImageLabel(ImagePath)
        End If
    End Sub
    Private Sub optiBM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        opti()
    End Sub
    ''' <summary>
    ''' Persists the settings only when the dialog closed with OK; a Cancel or Escape close leaves
    ''' My.Settings as it was, except for changes other handlers have already saved.
    ''' </summary>
    Private Sub frmDownloadMapSettings_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            My.Settings.ImagePath = ImagePath
            My.Settings.ImagePrefix = ImagePrefix
            My.Settings.ImageSaveGeoref = chkImageSaveGeoref.Checked
            My.Settings.ShowImage = chkShowImage.Checked
            My.Settings.ImageScale = cmbScale.Text
            My.Settings.UniformScale = chkUniformScale.Checked
            My.Settings.getImageOverlap = txtOverlap.Text
            ' An empty service box keeps the previously saved service.
            If cmbWMS.Text <> "" Then
                My.Settings.cWmsService = cmbWMS.Text
            End If

            My.Settings.Save()




            ' The layer is saved by its tree text, the title, which is what Load compares against.
            ' The WMS list file is rewritten only when a layer is selected.
            If Not trvWMSLayers.SelectedNode Is Nothing Then
                My.Settings.cWmsLayer = trvWMSLayers.SelectedNode.Text
                ' Load splits the lines at CR, whatever the system's line ending.
                Dim fs As New StreamWriter(GetCDir() & "\wmslist.txt", False) With {.NewLine = vbCrLf}
                For Each i As MyWmsLayer In WMSServersList.Values
                    ' Entries with a user name are written as five fields separated by ";"; all
                    ' others are written as "name; url", so their password and additional data are
                    ' not kept. Load trims each field, so the space after ";" is harmless. A field
                    ' that contains ";" changes the field count, and Load then skips that line.
                    If (i.UserName <> "") Then
                        fs.WriteLine(String.Join(";", i.ServerName, i.Url, i.UserName, i.Password, i.AdditionalData))
                    Else
                        fs.WriteLine(i.ServerName & "; " & i.Url)
                    End If
                Next
                fs.Close()
                My.Settings.Save()
            End If

        End If
    End Sub

    Private Sub frmDownloadMapSettings_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            mnuCancel_Click(sender, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Restores controls from My.Settings, resolves the drawing folder, then loads the WMS list.
    ''' The Finally block reselects the saved service and layer even when the list had to be reset.
    ''' </summary>
    Private Sub frmDownloadMapSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ss As String
        cmbScale.Text = My.Settings.ImageScale
        ImagePath = My.Settings.ImagePath
        ImagePrefix = My.Settings.ImagePrefix
        ' A saved .met file is solved again on every load and installed as the global polynomial
        ' transform; if reading or solving fails, the setting is cleared so the next load does not
        ' fail again.
        If My.Settings.customMetFile <> "" Then
            Try
                Dim trans As New TwPolynomialTransform(My.Settings.customMetFile)
                trans.Solve()
                TwConv.PolynomialTransform = trans
                chkCustomMet.Checked = True
            Catch ex As System.Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                chkCustomMet.Checked = False
                My.Settings.customMetFile = ""
            End Try
            UpdateCustomMetLabel()
        Else
            chkCustomMet.Checked = False
        End If
        txtPrefix.Text = ImagePrefix
        chkShowImage.Checked = My.Settings.ShowImage
        chkImageSaveGeoref.Checked = My.Settings.ImageSaveGeoref
        chkUniformScale.Checked = My.Settings.UniformScale
        ' Example: a drawing named "C:\work\site.dwg" gives DwgPath "C:\work"; a name without a
        ' backslash gives the temp folder.
        ss = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Name
        If ss.Contains("\") Then
            DwgPath = ss.Remove(ss.LastIndexOf("\"))
        Else
            DwgPath = FileIO.SpecialDirectories.Temp
        End If
        ' Checking a radio button runs optiFolder through its CheckedChanged handler, which sets
        ' ImagePath again and updates the label and the browse button.
        If ImagePath = FileIO.SpecialDirectories.Temp Then
            optiTemp.Checked = True
        ElseIf ImagePath = DwgPath Then
            optiDwg.Checked = True
        Else
            optiOtherFolder.Checked = True
        End If
        If cmbScale.Text = "" Then
            cmbScale.Text = "1:1000"
        End If

        Try
            cmbWMS.Items.Clear()
            WMSServersList = New Dictionary(Of String, MyWmsLayer)

            ' Any failure in this block, such as a missing file or a duplicate service name, goes
            ' to the Catch, which replaces the whole file with one default service.
            Using srWms = New StreamReader(GetCDir() & "\wmslist.txt")
                ss = srWms.ReadToEnd
                srWms.Close()
            End Using
            ' Each piece after the first begins with the LF of the CRLF pair; the Trim calls below
            ' remove it.
            For Each s In ss.Split(vbCrLf)
                If s.Trim() <> "" Then
                    ' Only lines with exactly 2 fields (name;url) or 5 fields (with credentials)
                    ' go into the dictionary and the list. A duplicate name makes Add throw.
                    Dim t As String() = s.Split(";")
                    If t.Count = 2 Then
                        WMSServersList.Add(t(0).Trim(), New MyWmsLayer(t(0).Trim(), t(1).Trim()))
                    ElseIf t.Count = 5 Then
                        WMSServersList.Add(t(0).Trim(), New MyWmsLayer(t(0).Trim(), t(1).Trim(), t(2).Trim(), t(3).Trim(), t(4).Trim()))
                    Else
                        Continue For
                    End If
                    cmbWMS.Items.Add(t(0).Trim())
                End If


            Next
        Catch ex As System.Exception
            ' Tells the user the file is corrupt and will be reset, then rebuilds both the file
            ' and the in-memory list with the single default entry.
            MsgBox("Το αρχείο " & GetCDir() & "\wmslist.txt είναι διεφθαρμένο και θα αρχικοποιηθεί", MsgBoxStyle.Information)
            Using fs = New StreamWriter(GetCDir() & "\wmslist.txt", False)
                fs.WriteLine("EKXA; http://gis.ktimanet.GR/wms/wmsopen/wmsserver.aspx")
                fs.Close()
            End Using
            WMSServersList = New Dictionary(Of String, MyWmsLayer)
            WMSServersList.Add("EKXA", New MyWmsLayer("EKXA", "http://gis.ktimanet.GR/wms/wmsopen/wmsserver.aspx"))
            cmbWMS.Items.Clear()
            cmbWMS.Items.Add("EKXA")
        Finally
            ' When the text matches an item, the combo selects it and raises SelectedIndexChanged,
            ' which connects to the service and fills the tree that the next block searches. With
            ' an empty list, FirstOrDefault gives Nothing and the box is left empty.
            If WMSServersList.Keys.Any(Function(x) x = My.Settings.cWmsService) Then
                cmbWMS.Text = My.Settings.cWmsService
            Else
                cmbWMS.Text = WMSServersList.Keys.FirstOrDefault
            End If
            ' Only the direct children of the root node are compared with the saved layer title;
            ' if several match, the last one stays selected.
            If Me.trvWMSLayers.Nodes.Count > 0 Then
                Dim tvn As TreeNode = trvWMSLayers.Nodes(0)
                For Each tvn2 As TreeNode In tvn.Nodes
                    If tvn2.Text = My.Settings.cWmsLayer Then
                        trvWMSLayers.SelectedNode = tvn2
                    End If
                Next
            End If
        End Try

    End Sub
    Sub ReadWmsFile()

    End Sub
    ''' <summary>
    ''' Keeps ImagePrefix in step with the box so FormClosed saves whatever was typed last.
    ''' </summary>
    Private Sub txtPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged
        ImagePrefix = txtPrefix.Text
    End Sub
    ''' <summary>
    ''' Paths longer than 58 characters are cut to 54 plus "...". Example: a 60-character path shows
    ''' as 57 characters, while a 58-character path is shown whole.
    ''' </summary>
    Sub UpdateImageLabel(ByVal label As String)
        If label.Length > 58 Then
            lblPath.Text = label.Substring(0, 54) & "..."
        Else
            lblPath.Text = label
        End If
    End Sub
    ''' <summary>
    ''' Shows the saved .met path in the check box text, cut to its first 50 characters plus "..."
    ''' when it is longer than 50.
    ''' </summary>
    Sub UpdateCustomMetLabel()
        If My.Settings.customMetFile.Length > 50 Then
            chkCustomMet.Text = "Προσαρμογή γεωαναφοράς από αρχείο: " & My.Settings.customMetFile.Substring(0, 50) & "..."
        ElseIf My.Settings.customMetFile <> "" Then
            chkCustomMet.Text = "Προσαρμογή γεωαναφοράς από αρχείο: " & My.Settings.customMetFile

        Else
            chkCustomMet.Text = "Προσαρμογή γεωαναφοράς από αρχείο"
        End If
    End Sub
    Private Sub cmbScale_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbScale.SelectedValueChanged
        opti()
    End Sub
    ''' <summary>
    ''' Add runs before the combo is touched, so a duplicate name throws, shows the uniqueness
    ''' message and leaves both the dictionary and the list unchanged. Entries added here always
    ''' carry all five fields.
    ''' </summary>
    Private Sub cmdWMSNew_Click(sender As Object, e As EventArgs) Handles cmdWMSNew.Click
        frmWMS = New dlgWMSDetails

        If frmWMS.ShowDialog = DialogResult.OK Then
            Try
                WMSServersList.Add(frmWMS.txtName.Text.Trim, New MyWmsLayer(frmWMS.txtName.Text.Trim, frmWMS.txtURL.Text.Trim, frmWMS.txtUserName.Text.Trim, frmWMS.txtPassword.Text.Trim, frmWMS.txtAdditional.Text.Trim))
                cmbWMS.Items.Add(frmWMS.txtName.Text.Trim)
                cmbWMS.Text = frmWMS.txtName.Text.Trim
            Catch ex As System.Exception
                MsgBox("Το όνομα της υπηρεσίας πρέπει να είναι μοναδικό", MsgBoxStyle.Information)
            End Try


        End If
    End Sub
    ''' <summary>
    ''' Connects to the service named in the combo and rebuilds the tree: a root node titled after
    ''' the service's root layer, then one child per direct child layer. Deeper layers are not
    ''' listed. On a connection failure it shows a message and leaves the tree as it was.
    ''' </summary>
    Private Sub cmdWMSConnect_Click(sender As Object, e As EventArgs) Handles cmdWMSConnect.Click
        If cmbWMS.Text <> "" Then

            Dim ml As MyWmsLayer = WMSServersList(cmbWMS.Text.Trim)
            Dim wms As SharpMap.Layers.WmsLayer

            Try
                ml.Connect()

            Catch ex As System.Exception
                MsgBox("Παρουσιάστηκε κάποιο πρόβλημα στη σύνδεση με την υπηρεσία", MsgBoxStyle.Information)
                Exit Sub
            End Try
            wms = ml.WmsLayer

            trvWMSLayers.Nodes.Clear()


            Dim l As TreeNode = trvWMSLayers.Nodes.Add(wms.RootLayer.Title)
            Dim i As Long = 0
            For Each st As SharpMap.Web.Wms.Client.WmsServerLayer In (wms.RootLayer.ChildLayers)
                Dim t As TreeNode = l.Nodes.Add(st.Title)
                t.ToolTipText = st.Abstract
                ' The tooltip gets the abstract for display, and Tag gets the layer Name, the
                ' identifier as opposed to the display title.
                t.Tag = st.Name
                i = i + 1
                ' Selecting the first layer raises AfterSelect, so WmsLayerNode is set as soon as
                ' a connection succeeds.
                If i = 1 Then
                    trvWMSLayers.SelectedNode = t
                    trvWMSLayers.Select()
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Fills the details dialog from the selected entry. On OK, the old entry and its combo item
    ''' are removed before the new one is added, so keeping the same name does not collide. If the
    ''' new name belongs to another service, Add throws and the edited entry stays removed.
    ''' </summary>
    Private Sub cmdWMSEdit_Click(sender As Object, e As EventArgs) Handles cmdWMSEdit.Click
        If cmbWMS.Text <> "" Then
            frmWMS = New dlgWMSDetails
            With WMSServersList(cmbWMS.Text)
                frmWMS.txtName.Text = .ServerName
                frmWMS.txtURL.Text = .Url
                frmWMS.txtUserName.Text = .UserName
                frmWMS.txtPassword.Text = .Password
                frmWMS.txtAdditional.Text = .AdditionalData
            End With
            If frmWMS.ShowDialog = DialogResult.OK Then
                WMSServersList.Remove(cmbWMS.Text)
                cmbWMS.Items.Remove(cmbWMS.SelectedItem)
                Try
                    WMSServersList.Add(frmWMS.txtName.Text.Trim, New MyWmsLayer(frmWMS.txtName.Text, frmWMS.txtURL.Text, frmWMS.txtUserName.Text.Trim, frmWMS.txtPassword.Text.Trim, frmWMS.txtAdditional.Text.Trim))
                    cmbWMS.Items.Add(frmWMS.txtName.Text)
                    cmbWMS.Text = frmWMS.txtName.Text
                Catch ex As System.Exception
                    MsgBox("Το όνομα της υπηρεσίας πρέπει να είναι μοναδικό", MsgBoxStyle.Information)
                End Try

            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes from both the dictionary and the combo after confirmation; wmslist.txt changes only
    ''' when FormClosed rewrites it.
    ''' </summary>
    Private Sub cmdWMSDelete_Click(sender As Object, e As EventArgs) Handles cmdWMSDelete.Click
        If cmbWMS.Text <> "" Then
            If MsgBox("Είσαστε σίγουροι;", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                WMSServersList.Remove(cmbWMS.Text)
                cmbWMS.Items.Remove(cmbWMS.SelectedItem)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switching service discards the old layer tree and connects to the new service straight away.
    ''' </summary>
    Private Sub cmbWMS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWMS.SelectedIndexChanged
        trvWMSLayers.Nodes.Clear()
        cmdWMSConnect_Click(Nothing, Nothing)

        opti()

    End Sub
    ''' <summary>
    ''' Keeps its own copy of the chosen node, because SelectedNode cannot be relied on after the
    ''' dialog closes.
    ''' </summary>
    Private Sub trvWMSLayers_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvWMSLayers.AfterSelect
        WmsLayerNode = e.Node
        opti()
    End Sub
    Private Sub frmDownloadMapSettings_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        SelectPoint = False
        SelectPoly = False
        SelectGE = False
    End Sub
    ''' <summary>
    ''' The Temp and Dwg options fix ImagePath; the Other option keeps the current path and is the
    ''' only one that enables the browse button.
    ''' </summary>
    Private Sub optiFolder()
        If optiTemp.Checked Then
            ImagePath = FileIO.SpecialDirectories.Temp
        ElseIf optiDwg.Checked Then
            ImagePath = DwgPath
        End If
        UpdateImageLabel(ImagePath)
        If optiOtherFolder.Checked Then
            cmdFolder.Enabled = True
        Else
            cmdFolder.Enabled = False
        End If

    End Sub
    Private Sub optiTemp_CheckedChanged(sender As Object, e As EventArgs) Handles optiTemp.CheckedChanged
        optiFolder()
    End Sub
    Private Sub optiDwg_CheckedChanged(sender As Object, e As EventArgs) Handles optiDwg.CheckedChanged
        optiFolder()
    End Sub
    Private Sub optiOtherFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optiOtherFolder.CheckedChanged
        optiFolder()
    End Sub
    Private Sub optiOtherWMS_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    Private Sub optiWMSSRTM_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    Private Sub optiWMSOSM_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    Private Sub TabControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        opti()
    End Sub
    Private Sub optiOSM_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    Private Sub optiOCM_CheckedChanged(sender As Object, e As EventArgs) Handles optiOCM.CheckedChanged
        opti()
    End Sub
    Private Sub optiMQ_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    Private Sub optiMQA_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    ''' <summary>
    ''' Closing with Cancel still runs FormClosing, which saves the XYZ list, but FormClosed skips
    ''' the settings.
    ''' </summary>
    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Refuses to close unless the image folder exists and, for the XYZ source, the current row has
    ''' both a name and a URL. If SaveXYZData finds duplicate names it returns False and the dialog
    ''' stays open.
    ''' </summary>
    Private Sub mnuSelectPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectPoint.Click
        If Not System.IO.Directory.Exists(ImagePath) Then
            MsgBox("Πρέπει να επιλέξετε ένα έγκυρο φάκελο αποθήκευσης εικόνων", MsgBoxStyle.Information)
            Exit Sub
        End If


        ' Only the XYZ source needs a valid XYZ row.
        If MapSource = SydeVex.TopoWebMaps.MapSource.XYZ AndAlso (currentXyzData Is Nothing OrElse String.IsNullOrEmpty(currentXyzData.Name) Or String.IsNullOrEmpty(currentXyzData.URL)) Then
            MsgBox("Τα στοιχεία της πηγής XYZ που έχετε επιλέξει δεν είναι έγκυρα", MsgBoxStyle.Information)
            Exit Sub
        End If

        If SaveXYZData() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            SelectPoint = True
            CurrentView = False
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same checks as point selection, but raises SelectPoly instead.
    ''' </summary>
    Private Sub mnuSelectPoly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectPoly.Click
        If Not System.IO.Directory.Exists(ImagePath) Then
            MsgBox("Πρέπει να επιλέξετε ένα έγκυρο φάκελο αποθήκευσης εικόνων", MsgBoxStyle.Information)
            Exit Sub
        End If

        If MapSource = SydeVex.TopoWebMaps.MapSource.XYZ AndAlso (currentXyzData Is Nothing OrElse String.IsNullOrEmpty(currentXyzData.Name) Or String.IsNullOrEmpty(currentXyzData.URL)) Then
            MsgBox("Τα στοιχεία της πηγής XYZ που έχετε επιλέξει δεν είναι έγκυρα", MsgBoxStyle.Information)
            Exit Sub
        End If

        If SaveXYZData() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            SelectPoly = True
            CurrentView = False
            Me.Close()
        End If
    End Sub
    Private Sub optiGMAPS_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    Private Sub optiGE_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    Private Sub optiBAerial_CheckedChanged(sender As Object, e As EventArgs)
        opti()
    End Sub
    ''' <summary>
    ''' Checks only the folder; the XYZ list is not saved here, though FormClosing still saves it on
    ''' close.
    ''' </summary>
    Private Sub mnuSelectGE_Click(sender As Object, e As EventArgs) Handles mnuSelectGE.Click
        If Not System.IO.Directory.Exists(ImagePath) Then
            MsgBox("Πρέπει να επιλέξετε ένα έγκυρο φάκελο αποθήκευσης εικόνων", MsgBoxStyle.Information)
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        SelectGE = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Turns the scale list and the polygon and GE actions back on, undoing what opti disables for
    ''' the current scale.
    ''' </summary>
    Private Sub chkCurrent_CheckedChanged(sender As Object, e As EventArgs)
        cmbScale.Enabled = True
        mnuSelectPoly.Enabled = True
        mnuSelectGE.Enabled = True
    End Sub
    ''' <summary>
    ''' Loads the XYZ sources before the form is shown. The file is split at LF, and only lines with
    ''' exactly two ";" fields become rows, which matches the format SaveXYZData writes.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtOverlap.Text = My.Settings.getImageOverlap

        Dim temp = System.IO.File.ReadAllText(GetTemplateTilesFile()).Split(vbLf)
        For Each t In temp
            Dim s As String() = t.Split(";")
            If (s.Length = 2) Then
                lstOfxyzData.Add(New xyzData With {.Name = s(0), .URL = s(1)})
            End If
        Next
        bndXyzData.DataSource = lstOfxyzData
        ' Puts the cursor on the row whose name matches the saved current source. If none matches,
        ' FirstOrDefault gives Nothing and IndexOf returns -1.
        bndXyzData.Position = lstOfxyzData.IndexOf(lstOfxyzData.FirstOrDefault(Function(x) x.Name = My.Settings.currentXyz))

    End Sub

    ''' <summary>
    ''' Returns the XYZ template file path, creating its folder and seeding the file from the
    ''' embedded resource on first use, so callers can read it without checking.
    ''' </summary>
    Private Function GetTemplateTilesFile() As String

        Dim appDataFolder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TopoWebMaps")
        If Not System.IO.Directory.Exists(appDataFolder) Then
            System.IO.Directory.CreateDirectory(appDataFolder)
        End If
        Dim xyzFile As String = System.IO.Path.Combine(appDataFolder, "templateTilesFolder.txt")
        If (Not System.IO.File.Exists(xyzFile)) Then
            System.IO.File.WriteAllText(xyzFile, My.Resources.templatetiles)
        End If
        Return xyzFile
    End Function

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        OpenDocument("http://www.inspire.okxe.gr/images/Files/Licences/Licence_OKXE_BY_v1.0.pdf")
    End Sub

    Private Sub chkCurrentScale_CheckedChanged(sender As Object, e As EventArgs) Handles chkCurrentScale.CheckedChanged
        opti()
    End Sub

    Private Sub optiOKXE_CheckedChanged(sender As Object, e As EventArgs) Handles optiOKXE.CheckedChanged
        opti()
    End Sub


    Private Sub LinkLabel2_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.osm-wms.de/")
    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.osm-wms.de/")
    End Sub

    Private Sub LinkLabel4_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.openstreetmap.org/")
    End Sub

    Private Sub LinkLabel7_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        OpenDocument("http://www.opencyclemap.org/")
    End Sub

    Private Sub LinkLabel5_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.mapquest.com/")
    End Sub

    Private Sub LinkLabel6_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.mapquest.com/")
    End Sub
    Private Sub HelpKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ShowHelpPage(38)
        End If
    End Sub

    ''' <summary>
    ''' Unticking clears the saved .met path, so Load will not reapply it next time.
    ''' </summary>
    Private Sub chkCustomMet_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustomMet.CheckedChanged
        If Not chkCustomMet.Checked Then
            My.Settings.customMetFile = ""
        End If
        UpdateCustomMetLabel()
    End Sub

    ''' <summary>
    ''' Click fires after the tick has already toggled, so this runs only when the box has just been
    ''' ticked. Cancelling the file dialog or a failed solve unticks the box, which clears the
    ''' setting through CheckedChanged. A good file is installed into TwConv at once, before the
    ''' dialog closes.
    ''' </summary>
    Private Sub chkCustomMet_Click(sender As Object, e As EventArgs) Handles chkCustomMet.Click
        If chkCustomMet.Checked Then
            OpenFileDialog1.Filter = "Met files|*.met"
            OpenFileDialog1.Title = "Επιλέξτε το όνομα του αρχείου"
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Try
                    Dim trans As New TwPolynomialTransform(OpenFileDialog1.FileName)
                    trans.Solve()
                    TwConv.PolynomialTransform = trans
                    My.Settings.customMetFile = OpenFileDialog1.FileName
                    UpdateCustomMetLabel()
                Catch ex As System.Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    chkCustomMet.Checked = False
                End Try
            Else
                chkCustomMet.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeping original file names makes the prefix irrelevant, so its box and label are disabled.
    ''' </summary>
    Private Sub chkOriginalFileName_CheckedChanged(sender As Object, e As EventArgs) Handles chkOriginalFileName.CheckedChanged
        txtPrefix.Enabled = Not chkOriginalFileName.Checked
        Label2.Enabled = Not chkOriginalFileName.Checked
    End Sub

    Private Sub LinkLabel8_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("https://earth.google.com/intl/el/license.html")
    End Sub

    Private Sub txtOverlap_TextChanged(sender As Object, e As EventArgs) Handles txtOverlap.TextChanged
    End Sub

    ''' <summary>
    ''' Edits the proxy settings used for XYZ downloads. Any result other than Cancel saves them at
    ''' once, independent of how this dialog closes.
    ''' </summary>
    Private Sub btnProxySettings_Click(sender As Object, e As EventArgs) Handles btnProxySettings.Click
        Dim useProxy As Boolean = My.Settings.UserProxyForXYZ
        Dim proxyAddress As String = My.Settings.ProxyXYZAddress
        Dim proxyPort As Integer = My.Settings.ProxyXYZPort
        Dim username As String = My.Settings.ProxyXYZUsername
        Dim pwd As String = My.Settings.ProxyXYZPassword

        Dim frm As New Sydevex.Maps.UrlTemplateTiles.Forms.FrmProxySettings(useProxy, proxyAddress, proxyPort, username, pwd)
        If frm.ShowDialog <> DialogResult.Cancel Then
            My.Settings.UserProxyForXYZ = frm.UseProxy
            My.Settings.ProxyXYZAddress = frm.ProxyAddress
            My.Settings.ProxyXYZPort = frm.ProxyPort
            My.Settings.ProxyXYZUsername = frm.Username
            My.Settings.ProxyXYZPassword = frm.Pwd
            My.Settings.Save()
        End If

    End Sub

    ''' <summary>
    ''' Saves the XYZ list on every close, including Cancel. The return value is ignored, so
    ''' duplicate names show the message but do not stop the form from closing.
    ''' </summary>
    Private Sub frmDownloadMapSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveXYZData()
    End Sub

    Private Sub lblInstructiosLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblInstructiosLink.LinkClicked
        OpenDocument("https://qgis.gr/ypovathra-ton-google-maps-layers-bing-qgis-3/")
    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

    End Sub

    Private Sub txtOverlap_Validated(sender As Object, e As EventArgs) Handles txtOverlap.Validated

    End Sub

    ''' <summary>
    ''' Keeps focus in the box until the overlap is a number from 0 to 100. Example: "12.5" passes,
    ''' while "150" and "abc" are rejected.
    ''' </summary>
    Private Sub txtOverlap_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtOverlap.Validating
        If Not IsNumeric(txtOverlap.Text) OrElse CDbl(txtOverlap.Text) > 100 OrElse CDbl(txtOverlap.Text) < 0 Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the XYZ list back as LF-separated "name;url" lines and remembers the current row's
    ''' name. Duplicate names, including empty ones, abort the save and return False. Rows missing a
    ''' name or URL, or with ";" in either, are left out of the file without any message, since a
    ''' ";" would break the two-field parse in New.
    ''' </summary>
    Private Function SaveXYZData() As Boolean
        If lstOfxyzData.Select(Function(x) x.Name).Distinct.Count <> lstOfxyzData.Count Then
            MsgBox("Δεν επιτρέπονται πηγές δεδομένων ΧΥΖ με ίδιο όνομα", MsgBoxStyle.Information)
            Return False
        End If
        Dim currentfile = GetTemplateTilesFile()

        Dim sep As String = vbLf
        Dim txt = String.Join(sep, lstOfxyzData.Where(Function(x) x IsNot Nothing AndAlso (Not String.IsNullOrEmpty(x.Name) And Not String.IsNullOrEmpty(x.URL) AndAlso Not x.Name.Contains(";") AndAlso Not x.URL.Contains(";"))).Select(Function(x) x.Name & ";" & x.URL))
        System.IO.File.WriteAllText(currentfile, txt)
        If currentXyzData IsNot Nothing Then My.Settings.currentXyz = currentXyzData.Name
        Return True

    End Function

    ''' <summary>
    ''' Re-binding the grid can move the cursor, so the row with the saved name is selected again
    ''' each time binding completes.
    ''' </summary>
    Private Sub DataGridView1_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridView1.DataBindingComplete
        bndXyzData.Position = lstOfxyzData.IndexOf(lstOfxyzData.FirstOrDefault(Function(x) x.Name = My.Settings.currentXyz))
    End Sub
End Class
