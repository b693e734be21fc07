using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
namespace Funcion
{
	/// <summary>
	/// The search dialog of the screens (F1 on a code field). Buscar_Tabla lists the rows of a
	/// table (code, number, description and up to four more columns), lets the user filter and
	/// pick one, and leaves the choice in Campo_clave_tablas / Campo_numero_tablas /
	/// Campo_descripcion_tablas; Campo_clave_tablas is "0" when nothing was chosen. A VB module:
	/// its members are used unqualified where Funcion is imported.
	/// </summary>
	[StandardModule]
	public static class MdBuscador
	{
		public static string Campo_clave_tablas = "0";
		public static string Campo_numero_tablas = "";
		public static string Campo_descripcion_tablas = "";
		/// <summary>The chosen row's first and second extra columns (campo1, campo2), as text; "" when none.</summary>
		public static string Campo1_clave = "";
		public static string Campo2_clave = "";

		/// <summary>The signed-in company; the program's start sets it. It completes a condition that ends in "=" (e.g. "ELIMINADO = 0 AND CODEMPRESA = ").</summary>
		public static long CodigoEmpresa;

		/// <summary>
		/// tabla is the FROM text, descripcion/clave/numero the expressions of the three main
		/// columns, condicion the WHERE (empty: the company's rows), agrupar a GROUP BY, orden an
		/// ORDER BY (by number when empty), then up to four (expression, heading) pairs;
		/// reservado is not used by the dialog.
		/// </summary>
		public static void Buscar_Tabla(string tabla, string descripcion, string clave, string numero, string titulo,
			string condicion = "", string agrupar = "", string orden = "",
			string campo1 = "", string titulo1 = "", string campo2 = "", string titulo2 = "",
			string campo3 = "", string titulo3 = "", string campo4 = "", string titulo4 = "", string reservado = "")
		{
			Campo_clave_tablas = "0";
			Campo_numero_tablas = "";
			Campo_descripcion_tablas = "";
			Campo1_clave = "";
			Campo2_clave = "";
			string[] campos = { campo1, campo2, campo3, campo4 };
			string[] titulos = { titulo1, titulo2, titulo3, titulo4 };
			string sql = "SELECT " + clave + " AS CODIGO, RTRIM(" + numero + ") AS NUMCODIGO, " + descripcion + " AS DESCRIPCION";
			for (int i = 0; i < campos.Length; i++)
				if (!string.IsNullOrEmpty(campos[i])) sql += ", " + campos[i] + " AS CAMPO" + (i + 1);
			string donde = (condicion ?? "").Trim();
			if (donde == "") donde = "CODEMPRESA =";
			if (donde.EndsWith("=")) donde += " " + CodigoEmpresa;
			sql += " FROM " + tabla + " WHERE " + donde;
			if (!string.IsNullOrEmpty(agrupar)) sql += " GROUP BY " + agrupar;
			sql += " ORDER BY " + (string.IsNullOrEmpty(orden) ? "NUMCODIGO" : orden);

			DataTable filas = new DataTable();
			BD.ABD bd = new BD.ABD();
			System.Data.SqlClient.SqlConnection conexion = bd.Abrir();
			try
			{
				using (var adaptador = new System.Data.SqlClient.SqlDataAdapter(sql, conexion)) adaptador.Fill(filas);
			}
			finally
			{
				bd.Cerrar(ref conexion);
			}

			using (Form dialogo = new Form())
			{
				TextBox filtro = new TextBox { Dock = DockStyle.Top };
				DataGridView grilla = new DataGridView
				{
					Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, MultiSelect = false,
					SelectionMode = DataGridViewSelectionMode.FullRowSelect, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
				};
				DataView vista = new DataView(filas);
				dialogo.Text = titulo;
				dialogo.Size = new Size(640, 420);
				dialogo.StartPosition = FormStartPosition.CenterParent;
				dialogo.KeyPreview = true;
				dialogo.Controls.Add(grilla);
				dialogo.Controls.Add(filtro);
				grilla.DataSource = vista;
				grilla.DataBindingComplete += (s, e) =>
				{
					if (grilla.Columns.Contains("CODIGO")) grilla.Columns["CODIGO"].Visible = false;
					if (grilla.Columns.Contains("NUMCODIGO")) grilla.Columns["NUMCODIGO"].HeaderText = "Código";
					if (grilla.Columns.Contains("DESCRIPCION")) grilla.Columns["DESCRIPCION"].HeaderText = "Descripción";
					for (int i = 0; i < titulos.Length; i++)
						if (grilla.Columns.Contains("CAMPO" + (i + 1))) grilla.Columns["CAMPO" + (i + 1)].HeaderText = titulos[i];
				};
				filtro.TextChanged += (s, e) =>
				{
					string t = filtro.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]");
					vista.RowFilter = t == "" ? "" : "CONVERT(NUMCODIGO, 'System.String') LIKE '%" + t + "%' OR CONVERT(DESCRIPCION, 'System.String') LIKE '%" + t + "%'";
				};
				Action elegir = () =>
				{
					if (grilla.CurrentRow == null) return;
					DataRowView fila = (DataRowView)grilla.CurrentRow.DataBoundItem;
					Campo_clave_tablas = Convert.ToString(fila["CODIGO"]);
					Campo_numero_tablas = Convert.ToString(fila["NUMCODIGO"]).Trim();
					Campo_descripcion_tablas = Convert.ToString(fila["DESCRIPCION"]).Trim();
					if (filas.Columns.Contains("CAMPO1")) Campo1_clave = Convert.ToString(fila["CAMPO1"]).Trim();
					if (filas.Columns.Contains("CAMPO2")) Campo2_clave = Convert.ToString(fila["CAMPO2"]).Trim();
					dialogo.DialogResult = DialogResult.OK;
				};
				grilla.CellDoubleClick += (s, e) => { if (e.RowIndex >= 0) elegir(); };
				dialogo.KeyDown += (s, e) =>
				{
					if (e.KeyCode == Keys.Enter) { elegir(); e.Handled = true; }
					else if (e.KeyCode == Keys.Escape) dialogo.DialogResult = DialogResult.Cancel;
					else if ((e.KeyCode == Keys.Down || e.KeyCode == Keys.Up) && filtro.Focused) grilla.Focus();
				};
				dialogo.ShowDialog();
			}
		}
	}
}
