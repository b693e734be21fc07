// Stand-in for the Crystal Reports Windows Forms viewer (CrystalDecisions.Windows.Forms), which cannot be
// had here. Instead of a rendered layout it shows the tables that the report was given, each as a grid
// of the columns that hold data, and on the left (DisplayGroupTree) the list of those tables.
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public class CrystalReportViewer : UserControl
    {
        private readonly Label titulo = new Label();
        private readonly TreeView arbol = new TreeView();
        private readonly Panel hoja = new Panel();
        private bool muestraArbol = true;
        private object fuente;

        public CrystalReportViewer()
        {
            titulo.Dock = DockStyle.Top;
            titulo.Height = 28;
            titulo.Font = new Font(Font.FontFamily, 12f, FontStyle.Bold);
            titulo.TextAlign = ContentAlignment.MiddleLeft;
            arbol.Dock = DockStyle.Left;
            arbol.Width = 180;
            arbol.HideSelection = false;
            arbol.AfterSelect += (s, e) => ((Control)e.Node.Tag).Focus();
            hoja.Dock = DockStyle.Fill;
            hoja.AutoScroll = true;
            Controls.Add(hoja);
            Controls.Add(arbol);
            Controls.Add(titulo);
        }

        public bool DisplayGroupTree
        {
            get { return muestraArbol; }
            set { muestraArbol = value; arbol.Visible = value; }
        }

        /// <summary>The report to show; its tables are laid out when it is set.</summary>
        public object ReportSource
        {
            get { return fuente; }
            set { fuente = value; Mostrar(value as ReportDocument); }
        }

        /// <summary>Lays the tables out from top to bottom, as a report prints its header before its
        /// detail: the small ones (Cabecera) fit their rows, the one with the most rows takes the rest.</summary>
        private void Mostrar(ReportDocument informe)
        {
            hoja.Controls.Clear();
            arbol.Nodes.Clear();
            titulo.Text = informe == null ? "" : informe.Titulo;
            if (informe == null) return;
            var tablas = informe.Datos.Tables.Cast<DataTable>().ToList();
            DataTable mayor = tablas.OrderByDescending(t => t.Rows.Count).FirstOrDefault();
            tablas.Remove(mayor);
            if (mayor != null) tablas.Add(mayor);
            var orden = new List<Control>();
            foreach (DataTable tabla in tablas)
            {
                DataGridView grilla = Grilla(tabla);
                var nombre = new Label { Text = tabla.TableName + " (" + tabla.Rows.Count + ")", Dock = DockStyle.Top, Height = 20, Font = new Font(Font, FontStyle.Bold) };
                if (tabla == mayor) grilla.Dock = DockStyle.Fill;
                else
                {
                    grilla.Dock = DockStyle.Top;
                    grilla.Height = grilla.ColumnHeadersHeight + tabla.Rows.Count * grilla.RowTemplate.Height + 4;
                }
                orden.Add(nombre);
                orden.Add(grilla);
                arbol.Nodes.Add(new TreeNode(nombre.Text) { Tag = grilla });
            }
            // Docking goes from the last control added to the first.
            for (int i = orden.Count - 1; i >= 0; i--) hoja.Controls.Add(orden[i]);
        }

        private static DataGridView Grilla(DataTable tabla)
        {
            var grilla = new DataGridView
            {
                Dock = DockStyle.Fill,
                ReadOnly = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                RowHeadersVisible = false,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells,
                Name = tabla.TableName
            };
            var columnas = ReportDocument.ColumnasConDatos(tabla);
            foreach (DataColumn c in columnas)
            {
                int i = grilla.Columns.Add(c.ColumnName, c.ColumnName);
                if (c.DataType == typeof(decimal) || c.DataType == typeof(double) || c.DataType.IsPrimitive)
                    grilla.Columns[i].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            }
            foreach (DataRow fila in tabla.Rows)
            {
                var valores = new object[columnas.Count];
                for (int i = 0; i < columnas.Count; i++) valores[i] = ReportDocument.Texto(fila[columnas[i]]);
                if (valores.Length > 0) grilla.Rows.Add(valores);
            }
            return grilla;
        }
    }
}
