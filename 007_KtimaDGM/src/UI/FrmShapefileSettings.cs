/*
 * Fills its lists from a ParametersOptions (codepage, column names, numeric column names, drawing
 * layers, shape type) and lays the labelled controls out in a two-column grid. OK runs Accept,
 * which checks the two number boxes and only then builds a ReadOptions and closes with
 * DialogResult.OK. After the dialog closes with OK, the caller reads ReadOptions, CropOut and
 * CreateHatch. After Cancel, ReadOptions stays null.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.EditorInput;
using static KtimaDGM.ShapefileUtil;

namespace KtimaDGM.UI
{
    /// <summary>
    /// The import settings of a shapefile or cadastre JSON file: codepage (shapefile only), layer
    /// from a field or a drawing layer, elevation, centroid text or point, crop and hatch.
    /// </summary>
    public class FrmShapefileSettings : Form
    {
        /// <summary>
        /// Kept so that Accept can fall back to the file's own codepage when the codepage list has
        /// nothing selected.
        /// </summary>
        private readonly ParametersOptions _opts;
        /// <summary>
        /// Drop-down-only lists take no typed text, so each SelectedItem is either one of the
        /// listed items or null.
        /// </summary>
        private readonly ComboBox _codepage = List();
        private readonly RadioButton _layerFromField = new RadioButton { Text = "Layer από πεδίο", AutoSize = true };
        private readonly ComboBox _layerField = List();
        private readonly RadioButton _layerFromDwg = new RadioButton { Text = "Layer σχεδίου", AutoSize = true, Checked = true };
        private readonly ComboBox _dwgLayer = List();
        private readonly ComboBox _elevationField = List();
        private readonly TextBox _elevation = new TextBox { Text = "0", Width = 220 };
        private readonly ComboBox _centroidType = List();
        private readonly ComboBox _centroidField = List();
        private readonly TextBox _textHeight = new TextBox { Text = "1", Width = 220 };
        private readonly ComboBox _centroidLayer = List();
        private readonly CheckBox _crop = new CheckBox { Text = "Αποκοπή στο πολύγωνο", AutoSize = true };
        private readonly CheckBox _hatch = new CheckBox { Text = "Διαγράμμιση (SOLID)", AutoSize = true };

        /// <summary>
        /// Without a file name, the codepage row is left out of the grid and the title has no file
        /// name.
        /// </summary>
        public FrmShapefileSettings(ParametersOptions opts, PromptStatus promptStat) : this(opts, promptStat, null)
        {
        }

        public FrmShapefileSettings(ParametersOptions opts, PromptStatus promptStat, string shpFile)
        {
            _opts = opts;
            // Named so that a dialog can also be answered by name (the CAD stand-in's command line does).
            _codepage.Name = "codepage";
            _layerFromField.Name = "layerFromField";
            _layerField.Name = "layerField";
            _layerFromDwg.Name = "layerFromDwg";
            _dwgLayer.Name = "dwgLayer";
            _elevationField.Name = "elevationField";
            _elevation.Name = "elevation";
            _centroidType.Name = "centroidType";
            _centroidField.Name = "centroidField";
            _textHeight.Name = "textHeight";
            _centroidLayer.Name = "centroidLayer";
            _crop.Name = "crop";
            _hatch.Name = "hatch";
            Text = shpFile == null ? "Ρυθμίσεις εισαγωγής" : "Ρυθμίσεις εισαγωγής - " + System.IO.Path.GetFileName(shpFile);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            AutoSize = true;
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
            MaximizeBox = MinimizeBox = false;

            _codepage.Items.AddRange(GetEncodings().ToArray());
            // If opts.Cpg is not among the listed encodings, nothing is selected here and Accept
            // uses opts.Cpg directly.
            _codepage.SelectedItem = opts.Cpg;
            _layerField.Items.AddRange(opts.ColumnNames.ToArray());
            _dwgLayer.Items.AddRange(opts.Layers.ToArray());
            _dwgLayer.SelectedItem = opts.Layers.FirstOrDefault();
            // The empty first entry means "no elevation field". Accept then passes "" (not null)
            // as ElevationFromShp and gives DefaultElevation from the text box.
            _elevationField.Items.Add("");
            _elevationField.Items.AddRange(opts.NumericColumnNames.ToArray());
            _elevationField.SelectedIndex = 0;
            // A point file's points come in as the centroid entity itself, so "none" isn't offered.
            _centroidType.Items.AddRange(Enum.GetValues(typeof(CentroidTypeEnum)).Cast<object>()
                .Where(x => opts.ShpType != ShapeGeometryTypeEnum.Point || (CentroidTypeEnum)x != CentroidTypeEnum.None).ToArray());
            // Point files start on a centroid point; other files start on None. Either way an item
            // is selected, which the cast in Accept relies on.
            _centroidType.SelectedItem = opts.ShpType == ShapeGeometryTypeEnum.Point ? CentroidTypeEnum.Point : CentroidTypeEnum.None;
            _centroidField.Items.AddRange(opts.ColumnNames.ToArray());
            // Guarded because setting SelectedIndex 0 on an empty list throws.
            if (_centroidField.Items.Count > 0) _centroidField.SelectedIndex = 0;
            _centroidLayer.Items.AddRange(opts.Layers.ToArray());
            // The centroid layer starts on the same drawing layer as the entities (the first
            // layer, or none if there are no layers).
            _centroidLayer.SelectedItem = _dwgLayer.SelectedItem;
            // Taking the layer from a field needs at least one column. _layerFromDwg starts
            // checked, so one of the two radio buttons is always chosen.
            _layerFromField.Enabled = _layerField.Items.Count > 0;
            // Cropping needs the picked polygon; hatching needs areas.
            _crop.Enabled = promptStat == PromptStatus.OK;
            _hatch.Enabled = opts.ShpType == ShapeGeometryTypeEnum.Polygon;

            // DialogResult None keeps a click, or Enter through AcceptButton, from closing the
            // form. Accept closes it only once the numbers are valid.
            var ok = new Button { Text = "OK", DialogResult = DialogResult.None };
            var cancel = new Button { Text = "Άκυρο", DialogResult = DialogResult.Cancel };
            ok.Click += (s, e) => Accept();
            AcceptButton = ok;
            CancelButton = cancel;

            var grid = new TableLayoutPanel { ColumnCount = 2, AutoSize = true, Padding = new Padding(8), Dock = DockStyle.Fill };
            if (shpFile != null) Row(grid, new Label { Text = "Κωδικοσελίδα", AutoSize = true }, _codepage);
            Row(grid, _layerFromField, _layerField);
            Row(grid, _layerFromDwg, _dwgLayer);
            Row(grid, new Label { Text = "Υψόμετρο από πεδίο", AutoSize = true }, _elevationField);
            Row(grid, new Label { Text = "Σταθερό υψόμετρο", AutoSize = true }, _elevation);
            Row(grid, new Label { Text = "Κεντροειδές", AutoSize = true }, _centroidType);
            Row(grid, new Label { Text = "Πεδίο κειμένου", AutoSize = true }, _centroidField);
            Row(grid, new Label { Text = "Ύψος κειμένου", AutoSize = true }, _textHeight);
            Row(grid, new Label { Text = "Layer κεντροειδούς", AutoSize = true }, _centroidLayer);
            Row(grid, _crop, _hatch);
            // With ColumnCount 2, the panel fills cells left to right, so each Row call makes one
            // row. The OK/Cancel pair is the last row.
            Row(grid, ok, cancel);
            Controls.Add(grid);
        }

        public ReadOptions ReadOptions { get; private set; }

        /// <summary>
        /// Requiring Enabled means a box disabled in the constructor counts as off, whatever its
        /// Checked state.
        /// </summary>
        public bool CropOut => _crop.Enabled && _crop.Checked;

        public bool CreateHatch => _hatch.Enabled && _hatch.Checked;

        private void Accept()
        {
            double elevation, height;
            // Elevation may be zero or negative, but the text height must be above zero. For
            // example, "0" as a height shows the warning and the dialog stays open.
            if (!TryNumber(_elevation.Text, out elevation) || !TryNumber(_textHeight.Text, out height) || height <= 0)
            {
                MessageBox.Show("Μη έγκυρος αριθμός", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            var options = new ReadOptions { Codepage = _codepage.SelectedItem as string ?? _opts.Cpg };
            // ShpLayer null means "use the drawing layer". That also happens when the field radio
            // is checked but no field is selected, because _layerField starts with no selection.
            options.LayerToChoose.ShpLayer = _layerFromField.Checked ? _layerField.SelectedItem as string : null;
            // Layer "0" is used when the drawing has no layers to choose from.
            options.LayerToChoose.DwgLayer = _dwgLayer.SelectedItem as string ?? "0";
            options.ElevationOption.ElevationFromShp = _elevationField.SelectedItem as string;
            options.ElevationOption.DefaultElevation = elevation;
            options.CentroidOption.CentroidType = (CentroidTypeEnum)_centroidType.SelectedItem;
            options.CentroidOption.CentroidTextField = _centroidField.SelectedItem as string;
            options.CentroidOption.TextHeight = height;
            // An empty centroid layer list falls back to the entities' drawing layer.
            options.CentroidOption.Layer = _centroidLayer.SelectedItem as string ?? options.LayerToChoose.DwgLayer;
            ReadOptions = options;
            DialogResult = DialogResult.OK;
        }

        private static bool TryNumber(string text, out double value)
        {
            // The current culture is tried first, so its decimal separator wins. Invariant is the
            // fallback: under a culture whose decimal separator is a comma, "2.5" fails the first
            // parse (Float allows no group separators) and the invariant parse gives 2.5.
            return double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out value)
                || double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out value);
        }

        private static ComboBox List() => new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 220 };

        private static void Row(TableLayoutPanel grid, Control left, Control right)
        {
            grid.Controls.Add(left);
            grid.Controls.Add(right);
        }
    }
}
