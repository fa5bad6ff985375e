/*
 * Grid used by the import form: it draws a key image in the headers of key columns and keeps
 * per-cell colours as text marks in the row data, so they survive rebinding to filtered copies.
 * AddCellColor writes marks of the form |#column:A.R.G.B, ExistCellColor and GetCellColor read
 * them back, and AssignColors paints them. The form sets ColumnFilterIndex for its header combo
 * and ResetCellColors to choose whether a rebinding clears colours or reapplies them.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Data;
using Priradex.Data;

namespace ImportazioneGenerica
{
    public partial class frmImportazione
    {
        public class DataGridViewImportazione : DataGridView
        {
            private Dictionary<System.Drawing.Size, Color> CellsColor = new Dictionary<System.Drawing.Size, Color>();
            /// <summary>
            /// Grid column index whose header filter combo is open; -1 when none.
            /// </summary>
            public int ColumnFilterIndex = -1;
            /// <summary>
            /// Set by the form before a rebinding: true clears the colour list, false repaints the
            /// stored marks.
            /// </summary>
            public bool ResetCellColors = true;

            /// <summary>
            /// Header cells (row -1) of columns whose model item is a key are painted normally and
            /// then get the key image at their left edge, one pixel from the top; Handled stops the
            /// default painting from drawing over it. Any other cell, or a failed cast, gets the
            /// default painting.
            /// </summary>
            protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
            {
                if (e.RowIndex == -1)
                {
                    if (e.ColumnIndex >= 0)
                    {
                        if (this.DataSource != null)
                        {
                            try
                            {
                                DataTable oTable = (DataTable)this.DataSource;
                                clsDataColumn oCol = (clsDataColumn)oTable.Columns[this.Columns[e.ColumnIndex].DataPropertyName];

                                if (oCol.Item.Chiave)
                                {
                                    base.OnCellPainting(e);
                                    e.Paint(e.ClipBounds, DataGridViewPaintParts.All);
                                    e.Graphics.DrawImage(global::ImportazioneGenerica.Properties.Resources.key, new System.Drawing.PointF(this.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false).X, 1));
                                    e.Handled = true;
                                }
                                else
                                {
                                    base.OnCellPainting(e);
                                }
                            }
                            catch (Exception)
                            {
                                base.OnCellPainting(e);
                            }

                        }
                        else
                        {
                            base.OnCellPainting(e);
                        }
                    }
                    else
                    {
                        base.OnCellPainting(e);
                    }
                }
                else
                {
                    base.OnCellPainting(e);
                }
            }

            /// <summary>
            /// Runs after every rebinding, once the base class has raised the event, so the colours
            /// are reapplied to the new rows.
            /// </summary>
            protected override void OnDataBindingComplete(DataGridViewBindingCompleteEventArgs e)
            {
                base.OnDataBindingComplete(e);

                if (ResetCellColors)
                {
                    this.CellsColor.Clear();
                }
                else
                {
                    AssignColors();
                }
            }

            /// <summary>
            /// The mark for column 4 is #4:; the trailing colon keeps column 1 from matching #12:.
            /// The marks are read from the text of the row's first cell, and any failure, such as a
            /// null value, gives false.
            /// </summary>
            public bool ExistCellColor(DataGridViewCell oCel)
            {
                bool RetVal = false;

                try
                {
                    string cMatchTest = string.Format("#{0}:", oCel.ColumnIndex.ToString());
                    RetVal = oCel.OwningRow.Cells[0].Value.ToString().Contains(cMatchTest);
                }
                catch (Exception)
                { }

                return RetVal;
            }

            public Color GetCellColor(DataGridViewCell oCel)
            {
                Color RetVal = Color.Transparent;
                
                try
                {
                    string cCOLORS = oCel.OwningRow.Cells[0].Value.ToString();

                    string cMatch = string.Format("#{0}:", oCel.ColumnIndex.ToString());

                    if (cCOLORS.Contains(cMatch))
                    {
                        foreach (string item in cCOLORS.Split('|'))
                        {
                            if (item.StartsWith(cMatch))
                            {
                                string cTmp = item.Substring(cMatch.Length);
                                RetVal = Color.FromArgb(int.Parse(cTmp.Split('.')[0]), int.Parse(cTmp.Split('.')[1]), int.Parse(cTmp.Split('.')[2]), int.Parse(cTmp.Split('.')[3]));
                            }
                        }
                    }
                }
                catch (Exception)
                { }

                return RetVal;
            }

            /// <summary>
            /// Writes the mark into the bound row's _CELLS_COLORS_ value, first dropping an earlier
            /// mark for the same column so each column keeps one. Example: Gold on column 4 appends
            /// |#4:255.255.215.0. The cell's own colour is not touched here; AssignColors does
            /// that. Failures, such as a row with no DataRowView, are ignored.
            /// </summary>
            public void AddCellColor(DataGridViewCell oCel, Color Value)
            {
                try
                {
                    DataRow oRow = ((DataRowView)oCel.OwningRow.DataBoundItem).Row;
                    string cMatchTest = string.Format("#{0}:", oCel.ColumnIndex.ToString());
                    if (oRow["_CELLS_COLORS_"].ToString().Contains(cMatchTest))
                    {
                        string ctmp = "";
                        foreach (string item in oRow["_CELLS_COLORS_"].ToString().Split('|'))
                        {
                            if (!item.StartsWith(cMatchTest))
                            {
                                ctmp += "|" + item;
                            }
                        }

                        oRow["_CELLS_COLORS_"] = ctmp;
                    }
                    oRow["_CELLS_COLORS_"] = oRow["_CELLS_COLORS_"] + "|" + cMatchTest + Value.A.ToString() + "." + Value.R.ToString() + "." + Value.G.ToString() + "." + Value.B.ToString();
                }
                catch (Exception)
                { }
            }

            /// <summary>
            /// Paints every stored mark onto its cell and reports progress every 100 rows: with 250
            /// rows the bar moves at rows 100 and 200. Rows whose first cell is empty are skipped,
            /// and a colour is assigned only when it differs. FindForm is cast to frmImportazione,
            /// so the grid must sit on that form.
            /// </summary>
            public void AssignColors()
            {
                frmImportazione oFrm = (frmImportazione)this.FindForm();
                
                int counter = 0;
                int i = 100;

                oFrm.OReader_InProgress("Attendere...", this.Rows.Count, counter);
                Application.DoEvents();

                foreach (DataGridViewRow oRow in this.Rows)
                {
                    counter++;
                    i--;

                    if (i <= 0)
                    {
                        i = 100;
                        oFrm.OReader_InProgress("Attendere...", this.Rows.Count, counter);
                        Application.DoEvents();
                    }

                    if (oRow.Cells[0].Value.ToString().Trim() != "")
                    {
                        foreach (DataGridViewCell oCell in oRow.Cells)
                        {
                            if (this.ExistCellColor(oCell))
                            {
                                Color oColor = this.GetCellColor(oCell);
                                if (oCell.Style.BackColor != oColor)
                                {
                                    oCell.Style.BackColor = oColor;
                                }
                            }
                        }
                    }
                }
                
                oFrm.OReader_InProgress("", 0, 0);
                this.Refresh();
                Application.DoEvents();
            }
        }
    }
}
