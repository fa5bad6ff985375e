/*
 * Builds a modal two-column form from a list of clsItemGenericData, one row per visible item, and
 * keeps a map from each editable item to the control made for it. NewEditor picks that control
 * from the item's combo mode and data type, or returns null so the row becomes a heading label
 * across both columns. On OK, SaveValues walks the map, turns each control's content back into the
 * item's Value and stops at the first number that does not parse, which leaves the dialog open.
 * The caller then reads the same item objects it passed in, now updated.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace WinAppBordero
{
    /// <summary>
    /// Modal editor of a list of values: one row per visible item, a pick list for an item with
    /// ComboValues, a date picker for dates and a text box otherwise; read-only items are shown
    /// but not editable, an item without a value reads as a heading. OK writes the edited values
    /// back into the items, which Data returns.
    /// </summary>
    public class frmGetGenericData : Form
    {
        /// <summary>
        /// The caller's own list, not a copy, so edits made by SaveValues are visible through the
        /// caller's reference as well as through Data.
        /// </summary>
        private readonly List<clsItemGenericData> lstData;
        /// <summary>
        /// Only items that got an editor are keys here, so headings and invisible items are never
        /// written back; an item listed twice makes Add throw while the form is built.
        /// </summary>
        private readonly Dictionary<clsItemGenericData, Control> editors = new Dictionary<clsItemGenericData, Control>();

        public List<clsItemGenericData> Data => lstData;

        public frmGetGenericData(string title, List<clsItemGenericData> data)
        {
            lstData = data;
            Text = title;
            Font = new Font("Calibri", 11, FontStyle.Regular);
            StartPosition = FormStartPosition.CenterScreen;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = false;
            // Base height; each visible item adds 34 below, so five visible items give 60 + 5 × 34
            // = 230 pixels of client height.
            ClientSize = new Size(520, 60);

            var table = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, AutoScroll = true };
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 45));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 55));
            foreach (clsItemGenericData item in data)
            {
                if (!item.Visible) continue;
                var label = new Label { Text = item.Description, Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft, AutoSize = false, Height = 30 };
                // Any Important other than the empty string, whatever its content, makes the label
                // bold.
                if (item.Important != "") label.Font = new Font(Font, FontStyle.Bold);
                Control editor = NewEditor(item);
                // Null comes only for a read-only, empty string item: its description becomes a
                // heading spanning both columns and it gets no entry in editors.
                if (editor == null)
                {
                    table.Controls.Add(label);
                    table.SetColumnSpan(label, 2);
                }
                else
                {
                    editor.Dock = DockStyle.Fill;
                    // Read-only items keep their editor, only disabled, so they stay in editors
                    // and SaveValues still writes their shown value back.
                    editor.Enabled = !item.Readonly;
                    editors.Add(item, editor);
                    table.Controls.Add(label);
                    table.Controls.Add(editor);
                }
                ClientSize = new Size(ClientSize.Width, ClientSize.Height + 34);
            }

            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 44 };
            var btnAbort = new Button { Text = "Annulla", DialogResult = DialogResult.Cancel, Size = new Size(110, 34) };
            var btnOk = new Button { Text = "OK", Size = new Size(110, 34) };
            // The dialog closes with OK only when SaveValues succeeds; unlike Annulla, OK has no
            // DialogResult of its own, so a failed save keeps the form open.
            btnOk.Click += (s, e) => { if (SaveValues()) DialogResult = DialogResult.OK; };
            buttons.Controls.Add(btnAbort);
            // With right-to-left flow the first button added, Annulla, sits at the far right and
            // OK to its left.
            buttons.Controls.Add(btnOk);
            // The table goes in before the bottom strip; docking lays out the later control first,
            // so the strip takes the bottom and the table fills what is left.
            Controls.Add(table);
            Controls.Add(buttons);
            AcceptButton = btnOk;
            CancelButton = btnAbort;
        }

        private static Control NewEditor(clsItemGenericData item)
        {
            if (item.IsComboMode)
            {
                var combo = new ComboBox { DropDownStyle = item.ComboStyle };
                // The entries are the ComboValues objects themselves, so SaveValues can read back
                // the chosen entry's Value; when no entry matches the value, ComboValues needs at
                // least one entry for the fallback below.
                combo.Items.AddRange(item.ComboValues.ToArray());
                // the entry holding the item's value, else the first one
                combo.SelectedItem = item.ComboValues.Find(c => Equals(c.Value, item.Value)) ?? item.ComboValues[0];
                return combo;
            }
            switch (item.DataType)
            {
                case clsItemGenericData.EnumGenericDataType.TypeDate:
                case clsItemGenericData.EnumGenericDataType.TypeDateTime:
                    var picker = new DateTimePicker { Format = DateTimePickerFormat.Custom };
                    picker.CustomFormat = item.DataType == clsItemGenericData.EnumGenericDataType.TypeDate ? "dd/MM/yyyy" : "dd/MM/yyyy HH:mm:ss";
                    // Date items must hold a DateTime in Value or the cast throws; a value before
                    // the picker's minimum, such as DateTime.MinValue, is shown as now, and
                    // SaveValues then stores that.
                    DateTime value = (DateTime)item.Value;
                    picker.Value = value < DateTimePicker.MinimumDateTime ? DateTime.Now : value;
                    return picker;
                default:
                    // A read-only empty text item gets no editor and turns into a heading; every
                    // other read-only item still gets a disabled text box.
                    if (item.Readonly && item.DataType == clsItemGenericData.EnumGenericDataType.TypeString && item.Value.ToString() == "")
                    {
                        return null;
                    }
                    // Numbers and any other type are edited as their ToString text and parsed back
                    // in SaveValues.
                    return new TextBox { Text = item.Value.ToString() };
            }
        }

        /// <summary>
        /// False, with the field selected, when a number does not parse.
        /// </summary>
        private bool SaveValues()
        {
            // Items are updated one at a time, so when a later number fails, the earlier items
            // already hold their new values even though the dialog stays open.
            foreach (var pair in editors)
            {
                clsItemGenericData item = pair.Key;
                if (pair.Value is ComboBox combo)
                {
                    // Text typed into an editable combo that matches no entry leaves SelectedItem
                    // null, so the raw text becomes the value.
                    if (combo.SelectedItem is clsItemGenericData selected) item.Value = selected.Value;
                    else item.Value = combo.Text;
                }
                else if (pair.Value is DateTimePicker picker)
                {
                    // TypeDate drops the time of day the picker may carry, so 14:30 on any day is
                    // stored as 00:00 of that day.
                    item.Value = item.DataType == clsItemGenericData.EnumGenericDataType.TypeDate ? picker.Value.Date : picker.Value;
                }
                else
                {
                    string text = pair.Value.Text;
                    bool ok = true;
                    // String items keep the raw text; only TypeNumInt and TypeNumDecimal replace
                    // it with the parsed number.
                    object value = text;
                    if (item.DataType == clsItemGenericData.EnumGenericDataType.TypeNumInt) { ok = clsUtility.CheckTryParseInt(text, out int number); value = number; }
                    if (item.DataType == clsItemGenericData.EnumGenericDataType.TypeNumDecimal) { ok = clsUtility.CheckTryParseDecimal(text, out decimal number); value = number; }
                    if (!ok)
                    {
                        MessageBox.Show("Valore non valido: " + item.Description, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        pair.Value.Focus();
                        return false;
                    }
                    item.Value = value;
                }
            }
            return true;
        }
    }
}
