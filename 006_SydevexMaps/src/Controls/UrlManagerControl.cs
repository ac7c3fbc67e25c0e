/*
 * A WinForms user control that keeps a list of named tile URL templates in a grid and builds a
 * tile layer from the row the user picks. Entries are read from a text file when the control is
 * built, one entry per line, and held in a List behind a BindingSource that the grid is bound to.
 * New entries from the entry dialog or from an XML file go through that BindingSource so the grid
 * shows them at once. Cell edits are checked against a snapshot taken when editing begins, and
 * SaveToFile writes the list back in the same line format.
 */
using Sydevex.Maps.UrlTemplateTiles;
using Sydevex.Maps.UrlTemplateTiles.Forms;
using Sydevex.Maps.UrlTemplateTiles.Properties;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;

namespace Sydevex.Maps.Controls
{
  public class UrlManagerControl : UserControl
  {
    #region Static fields

    private static readonly UrlEntry _osmTemplate = new UrlEntry("OSM", "http://tile.openstreetmap.fr/hot/{z}/{x}/{y}.png");
    /// <summary>
    /// Per-user default file, used by the constructor and by SaveToFile and LoadFromFile when they
    /// are given an empty name.
    /// </summary>
    private static readonly string _defaultSaveFile = Path.Combine(Application.LocalUserAppDataPath, "urlTemplates.txt");

    /// <summary>
    /// Resource base name Translate uses when no resource name is passed.
    /// </summary>
    private const string DEFAULT_RESOURCE = "Sydevex.Maps.UrlTemplateTiles.Locale.text";
    #endregion

    #region Private fields

    /// <summary>
    /// Sits between the entry list and the grid; LoadFromFile swaps its DataSource to rebind the
    /// grid.
    /// </summary>
    private BindingSource _bs;
    /// <summary>
    /// A copy, not a reference, so edits to the bound entry do not change the values kept for
    /// reverting.
    /// </summary>
    private UrlEntry _entryBeforeEditing;

    private IContainer components;
    private Button btnAddUrlEntry;
    private DataGridView gridUrlTemplate;
    private Button btnLoadFromXmlFile;
    private DataGridViewTextBoxColumn colUrlName;
    private DataGridViewTextBoxColumn colUrlTemplate;

    #endregion

    #region Properties

    public List<UrlEntry> GridEntries
    {
      // Returns the live bound list, so changes made in the grid are what SaveToFile writes; any
      // other DataSource type gives a new empty list.
      get { return ((_bs.DataSource as List<UrlEntry>) ?? new List<UrlEntry>()); }
    }

    public Button AddTemplate
    {
      get { return btnAddUrlEntry; }
    }

    public Button AddFromXml
    {
      get { return btnLoadFromXmlFile; }
    }

    public DataGridViewColumn ColUrlName
    {
      get { return colUrlName; }
    }

    public DataGridViewColumn ColUrlTemplate
    {
      get { return colUrlTemplate; }
    }

    public DataGridView GridUrlTemplate
    {
      get { return gridUrlTemplate; }
    }
    /// <summary>
    /// Last culture given to the public Translate; it is applied to the entry dialog each time that
    /// dialog opens.
    /// </summary>
    private CultureInfo _culture = CultureInfo.GetCultureInfo("en-US");
    public frmAddTemplate EntryForm { get; set; }
    #endregion

    #region Constructors

    public UrlManagerControl()
    {
      // Must run before InitializeGrid, which uses the grid and columns created here.
      InitializeComponent();

      var entries = GetEntriesFromFile(_defaultSaveFile);

      EntryForm = new frmAddTemplate();
      InitializeGrid(entries);
    }

    #endregion

    #region Setup methods

    private void InitializeGrid(IEnumerable<UrlEntry> entries)
    {
      _bs = new BindingSource
      {
        DataSource = entries
      };

      // Only the two designer columns are shown, bound by DataPropertyName to the entry's Name and
      // Template properties.
      gridUrlTemplate.AutoGenerateColumns = false;
      gridUrlTemplate.DataSource = _bs;
      colUrlName.DataPropertyName = "Name";
      colUrlTemplate.DataPropertyName = "Template";
    }    

    #endregion

    #region Control Events

    private void BtnAddUrlTemplate_Click(object sender, EventArgs e)
    {
      // EntryForm is a public settable property, so it is recreated here if it was set to null.
      if (EntryForm == null)
        EntryForm = new frmAddTemplate();

      //Translate the form
      Translate(EntryForm, _culture);
      if (EntryForm.ShowDialog() != DialogResult.OK) return;

      try
      {
        // The UrlEntry constructor checks the trimmed values; the catch below picks a message from
        // the ParamName of the ArgumentException it throws.
        _bs.Add(new UrlEntry(EntryForm.templatename.Trim(), EntryForm.template.Trim()));
      }
      catch (ArgumentException aex)
      {
        if (aex.ParamName.Equals("Name"))
          GetWarningMessageBox("Name cannot be empty", "Invalid Name");
        else if (aex.ParamName.Equals("Template"))
          GetWarningMessageBox("Template uri contains illegal characters or is empty", "Invalid uri");
        else
          GetWarningMessageBox(aex.Message, "Template bad format");
      }
    }

    private void BtnDeleteUrlEntry_Click(object sender, EventArgs e)
    {
      if (gridUrlTemplate.SelectedRows.Count <= 0) return;

      if (MessageBox.Show("Selected templates shall be deleted, are you sure", "Delete templates",
        MessageBoxButtons.OKCancel, MessageBoxIcon.Question) != DialogResult.OK)
        return;

      // On a bound grid, removing a row also removes its entry from the list behind _bs.
      foreach (DataGridViewRow dgvr in gridUrlTemplate.SelectedRows)
      {
        gridUrlTemplate.Rows.Remove(dgvr);
      }
    }

    private void BtnLoadFromXmlFile_Click(object sender, EventArgs e)
    {
      using (var fileDlg = GetXmlFileDialog())
      {
        if (fileDlg.ShowDialog() != DialogResult.OK) return;

        using (var reader = new XmlTextReader(fileDlg.FileName))
        {
          // With no resolver, external resources such as DTDs are not fetched while reading.
          reader.XmlResolver = null;
          var entries = GetXmlEntries(reader);
          foreach (var keyValuePair in entries)
            _bs.Add(new UrlEntry(keyValuePair.Key, keyValuePair.Value));
        }
      }
    }

    private void GridUrlTemplate_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
    {
      var entry = gridUrlTemplate.Rows[e.RowIndex].DataBoundItem as UrlEntry;
      _entryBeforeEditing = new UrlEntry(entry.Name, entry.Template);
    }

    private void GridUrlTemplate_CellEndEdit(object sender, DataGridViewCellEventArgs e)
    {
      var column = gridUrlTemplate.Columns[e.ColumnIndex];
      // Only the Name and Template columns are validated.
      if (!column.DataPropertyName.Equals("Name") && !column.DataPropertyName.Equals("Template"))
        return;

      var editedEntry = gridUrlTemplate.Rows[e.RowIndex].DataBoundItem as UrlEntry;
      if (editedEntry == null) return;

      // Each field is checked on its own, so a blank name with a valid template restores only the
      // old name.
      if (!UrlEntry.IsNameValid(editedEntry.Name))
      {
        GetWarningMessageBox("Name cannot be empty", "Uri empty");
        editedEntry.Name = _entryBeforeEditing.Name;
      }

      if (!UrlEntry.IsUriValid(editedEntry.Template))
      {
        GetWarningMessageBox("Uri is invalid or empty", "Invalid uri");
        editedEntry.Template = _entryBeforeEditing.Template;
      }
    }

    #endregion

    #region Public methods

    public void Translate(CultureInfo culture, string resource = "")
    {
      Translate(this, culture, resource);
      _culture = culture;
    }

    public TemplateTileLayer GetSelectedTemplate()
    {
      // Returns null when no row is current; otherwise the factory gets the bound entry and the
      // fixed arguments shown here.
      return gridUrlTemplate.CurrentRow != null ? AlaCarteTileFactory.Create((UrlEntry)gridUrlTemplate.CurrentRow.DataBoundItem, 18, "", null) : null;
    }

    public void SaveToFile(List<UrlEntry> entries, string file)
    {
      using (StreamWriter writer = File.CreateText(file))
      {
        // File.CreateText overwrites the file; each line is the entry's ToString, which
        // GetEntriesFromFile reads back with UrlEntry.FromString.
        entries.ForEach(entry => { writer.WriteLine(entry.ToString()); });
      }
    }

    public void SaveToFile(string file = "")
    {
      if (string.IsNullOrEmpty(file))
        file = _defaultSaveFile;
      SaveToFile(GridEntries, file);
    }

    public void LoadFromFile(string file = "")
    {
      if (string.IsNullOrEmpty(file))
        file = _defaultSaveFile;
      // A missing or empty file still gives the one fallback entry.
      _bs.DataSource = GetEntriesFromFile(file);
    }

    #endregion

    #region Private static methods
    private void Translate(Control basecontrol, CultureInfo culture, string resource = "")
    {
      var manager = string.IsNullOrEmpty(resource)
        ? new ResourceManager(DEFAULT_RESOURCE, Assembly.GetAssembly(typeof(UrlManagerControl)))
        : new ResourceManager(resource, Assembly.GetAssembly(typeof(UrlManagerControl)));

      //Translate control in basecontrol
      var controls = GetAllControls(basecontrol);
      // The base control is added so that its own Text is translated as well.
      controls.Add(basecontrol);
      foreach (var control in controls)
      {
        // Text boxes are skipped so user input is not replaced.
        if (control is TextBoxBase) continue;

        var gridview = control as DataGridView;
        if (gridview != null)
        {
          foreach (DataGridViewColumn dgvc in gridview.Columns)
          {
            // Headers are looked up by column Name, for example "colUrlName".
            dgvc.HeaderText = manager.GetString(dgvc.Name, culture);
          }
          continue;
        }

        try
        {
          // If the lookup throws, for example when the resource set is missing, the control keeps
          // its current Text.
          control.Text = manager.GetString(control.Name, culture);
        }
        catch (Exception)
        {
          // ignored
        }
      }
    }

    private static List<UrlEntry> GetEntriesFromFile(string file)
    {
      var entries = new List<UrlEntry>();
      if (File.Exists(file))
      {
        foreach (var line in File.ReadAllLines(file))
        {
          UrlEntry entry = UrlEntry.FromString(line);
          // Lines that FromString cannot parse give null and are skipped.
          if (entry != null) entries.Add(entry);
        }
      }
      // Keeps the grid from starting empty.
      if (entries.Count == 0) 
        entries.Add(_osmTemplate);//provide osm.fr entry so user isn't left with a blank table
      return entries;
    }

    private static Dictionary<string, string> GetXmlEntries(XmlTextReader reader)
    {
      var entries = new Dictionary<string, string>();
      var dups = new List<Tuple<string, int>>();
      // Every node is read, and any node that has both a url and a name attribute becomes an
      // entry, whatever its element name.
      while (reader.Read())
      {
        var uri = reader.GetAttribute("url");
        var urlName = reader.GetAttribute("name");
        if (string.IsNullOrEmpty(uri) || string.IsNullOrEmpty(urlName))
          continue;

        uri = UrlEntry.SanitizeUri(uri);
        try
        {
          // Dictionary.Add throws ArgumentException on a duplicate key, which sends the entry to
          // the renaming branch below.
          entries.Add(urlName.Trim(), uri.Trim());
        }
        catch (ArgumentException)
        {
          // dups holds the last suffix used for each repeated name. Three entries named A give A,
          // then A_1 with record (A,1), then A_2 with record (A,2).
          var old = dups.FirstOrDefault(x => x.Item1.Equals(urlName));
          var curr = old != null ? old.Item2 + 1 : 1;
          var newName = urlName.Trim() + "_" + curr;

          // The old record is replaced so that only the latest suffix is kept for each name.
          if (old != null) dups.Remove(old);
          entries.Add(newName, uri.Trim());
          dups.Add(new Tuple<string, int>(urlName, curr));
        }
      }
      return entries;
    }

    /// <summary>
    /// Walks the tree depth first; unnamed controls are left out, but their children are still
    /// visited.
    /// </summary>
    private static List<Control> GetAllControls(Control start)
    {
      var ret = new List<Control>();
      foreach (Control control in start.Controls)
      {
        if (!string.IsNullOrEmpty(control.Name)) ret.Add(control);
        if (control.HasChildren) ret.AddRange(GetAllControls(control));
      }
      return ret;
    }

    #endregion

    #region Private static helper methods

    private static DialogResult GetWarningMessageBox(string text, string caption)
    {
      return MessageBox.Show(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
    }

    private static OpenFileDialog GetXmlFileDialog()
    {
      // Opens in the last remembered load folder, lists only .xml files, and requires both the
      // path and the file to exist.
      return new OpenFileDialog
      {
        InitialDirectory = Settings.Default.LoadFromLastPath,
        Filter = "xml files (*.xml)|*.xml",
        CheckFileExists = true,
        CheckPathExists = true
      };
    }

    #endregion

    #region Component Designer generated code

    protected override void Dispose(bool disposing)
    {
      if (disposing && components != null)
        components.Dispose();
      base.Dispose(disposing);
    }

    /// <summary>
    /// Because AllowUserToAddRows is false, rows come only from the buttons and file loads. Because
    /// the template column is read-only, grid edits reach CellEndEdit through the name column only.
    /// </summary>
    private void InitializeComponent()
    {
      this.gridUrlTemplate = new DataGridView();
      this.colUrlName = new DataGridViewTextBoxColumn();
      this.colUrlTemplate = new DataGridViewTextBoxColumn();
      this.btnLoadFromXmlFile = new Button();
      this.btnAddUrlEntry = new Button();
      ((ISupportInitialize)this.gridUrlTemplate).BeginInit();
      this.SuspendLayout();
      // 
      // gridUrlTemplate
      // 
      this.gridUrlTemplate.AllowUserToAddRows = false;
      this.gridUrlTemplate.AllowUserToResizeRows = false;
      this.gridUrlTemplate.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
      this.gridUrlTemplate.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.gridUrlTemplate.Columns.AddRange(new DataGridViewColumn[] { this.colUrlName, this.colUrlTemplate });
      this.gridUrlTemplate.Location = new Point(5, 3);
      this.gridUrlTemplate.Name = "gridUrlTemplate";
      this.gridUrlTemplate.Size = new Size(345, 100);
      this.gridUrlTemplate.TabIndex = 10;
      this.gridUrlTemplate.CellBeginEdit += new DataGridViewCellCancelEventHandler(this.GridUrlTemplate_CellBeginEdit);
      this.gridUrlTemplate.CellEndEdit += new DataGridViewCellEventHandler(this.GridUrlTemplate_CellEndEdit);
      // 
      // colUrlName
      // 
      this.colUrlName.HeaderText = "Ονομασία";
      this.colUrlName.MaxInputLength = 80;
      this.colUrlName.Name = "colUrlName";
      // 
      // colUrlTemplate
      // 
      this.colUrlTemplate.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
      this.colUrlTemplate.HeaderText = "Πρότυπο";
      this.colUrlTemplate.Name = "colUrlTemplate";
      this.colUrlTemplate.ReadOnly = true;
      this.colUrlTemplate.Width = 75;
      // 
      // btnLoadFromXmlFile
      // 
      this.btnLoadFromXmlFile.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
      this.btnLoadFromXmlFile.Image = Resources.xml;
      this.btnLoadFromXmlFile.ImageAlign = ContentAlignment.MiddleLeft;
      this.btnLoadFromXmlFile.Location = new Point(125, 109);
      this.btnLoadFromXmlFile.Name = "btnLoadFromXmlFile";
      this.btnLoadFromXmlFile.Size = new Size(190, 38);
      this.btnLoadFromXmlFile.TabIndex = 16;
      this.btnLoadFromXmlFile.Text = "Φόρτωση προτύπων από XML";
      this.btnLoadFromXmlFile.TextAlign = ContentAlignment.MiddleRight;
      this.btnLoadFromXmlFile.UseVisualStyleBackColor = true;
      this.btnLoadFromXmlFile.Click += new EventHandler(this.BtnLoadFromXmlFile_Click);
      // 
      // btnAddUrlEntry
      // 
      this.btnAddUrlEntry.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
      this.btnAddUrlEntry.Image = Resources.iconfinder_add_49812;
      this.btnAddUrlEntry.ImageAlign = ContentAlignment.MiddleLeft;
      this.btnAddUrlEntry.Location = new Point(5, 109);
      this.btnAddUrlEntry.Name = "btnAddUrlEntry";
      this.btnAddUrlEntry.Size = new Size(114, 38);
      this.btnAddUrlEntry.TabIndex = 1;
      this.btnAddUrlEntry.Text = "Νέο πρότυπο";
      this.btnAddUrlEntry.TextAlign = ContentAlignment.MiddleRight;
      this.btnAddUrlEntry.UseVisualStyleBackColor = true;
      this.btnAddUrlEntry.Click += new EventHandler(this.BtnAddUrlTemplate_Click);
      // 
      // UrlManagerControl
      // 
      this.AutoScaleDimensions = new SizeF(6F, 13F);
      this.AutoScaleMode = AutoScaleMode.Font;
      this.Controls.Add(this.btnLoadFromXmlFile);
      this.Controls.Add(this.btnAddUrlEntry);
      this.Controls.Add(this.gridUrlTemplate);
      this.MinimumSize = new Size(300, 150);
      this.Name = "UrlManagerControl";
      this.Size = new Size(353, 150);
      ((ISupportInitialize)this.gridUrlTemplate).EndInit();
      this.ResumeLayout(false);
    }

    #endregion
  }
}
