using System.Windows.Forms;
using LogOM.BE;

namespace AwardControl
{
    /// <summary>
    /// Dialog listing the QSOs of a query; a double-clicked row sets QsoId and closes it. QsoId
    /// stays empty when the dialog is closed without a choice.
    /// </summary>
    public class FormSelectQSL : Form
    {
        public string QsoId = string.Empty;

        private readonly DataGridViewCustom.Log4OMDataGrid log4OMDataGrid = new DataGridViewCustom.Log4OMDataGrid();

        public FormSelectQSL(QueryParameters qps)
        {
            this.Size = new System.Drawing.Size(800, 500);
            this.log4OMDataGrid.Dock = DockStyle.Fill;
            this.log4OMDataGrid.VisualizationMethod = DataGridViewCustom.DataGridVisualizationMethod.UseQueryParameters;
            this.Controls.Add(this.log4OMDataGrid);
            this.log4OMDataGrid.dataGridViewMain.CellDoubleClick += (sender, e) =>
            {
                QSO qso = e.RowIndex < 0 ? null : this.log4OMDataGrid.dataGridViewMain.Rows[e.RowIndex].Tag as QSO;
                if (qso == null) return;
                this.QsoId = qso.QsoId.ToString();
                this.Close();
            };
            this.log4OMDataGrid.Update(qps);
        }
    }
}
