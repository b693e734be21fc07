using System;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Windows.Forms;
using BD;
namespace Funcion
{
	/// <summary>
	/// The shared helpers of the screens and data classes: look-ups of one column by a key, the
	/// checks of typed codes, the access checks of the menu, currency helpers and number formats.
	/// Table, column and condition names are the callers' own SQL text; the values they compare
	/// with go as parameters. Each call opens and closes its own connection.
	/// </summary>
	public partial class Funcion
	{
		DataTable dt = new DataTable();
		ABD ser;
		SqlConnection cnn;
		SqlCommand cmd;
		SqlDataAdapter da;

		static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

		// Runs a query with the parameters given as name/value pairs and returns its rows.
		DataTable Leer(string sql, params object[] parametros)
		{
			DataTable tabla = new DataTable("Table");
			ABD bd = new ABD();
			SqlConnection conexion = bd.Abrir();
			try
			{
				using (SqlCommand comando = new SqlCommand(sql, conexion))
				{
					for (int i = 0; i + 1 < parametros.Length; i += 2)
						comando.Parameters.AddWithValue((string)parametros[i], parametros[i + 1] ?? DBNull.Value);
					using (SqlDataAdapter adaptador = new SqlDataAdapter(comando))
						adaptador.Fill(tabla);
				}
			}
			finally
			{
				bd.Cerrar(ref conexion);
			}
			return tabla;
		}

		void Ejecutar(string sql, params object[] parametros)
		{
			ABD bd = new ABD();
			SqlConnection conexion = bd.Abrir();
			try
			{
				using (SqlCommand comando = new SqlCommand(sql, conexion))
				{
					for (int i = 0; i + 1 < parametros.Length; i += 2)
						comando.Parameters.AddWithValue((string)parametros[i], parametros[i + 1] ?? DBNull.Value);
					comando.ExecuteNonQuery();
				}
			}
			finally
			{
				bd.Cerrar(ref conexion);
			}
		}

		object Primero(string sql, params object[] parametros)
		{
			DataTable tabla = Leer(sql, parametros);
			if (tabla.Rows.Count == 0 || tabla.Columns.Count == 0) return null;
			object valor = tabla.Rows[0][0];
			return valor == DBNull.Value ? null : valor;
		}

		static string Texto(object valor)
		{
			return valor == null || valor == DBNull.Value ? "" : Convert.ToString(valor, Inv);
		}

		// "WHERE <clave> = @VALOR AND CODEMPRESA = <empresa>". The empresa argument is SQL text (a
		// code, sometimes followed by more conditions). A value ending in a quote and dashes
		// (Val(x) & "' --") is the callers' way of asking for no company filter, for tables
		// without CODEMPRESA.
		static string Donde(string clave, ref object valor, object empresa, bool conEmpresa)
		{
			string v = Texto(valor);
			int corte = v.IndexOf('\'');
			if (corte >= 0 && v.Substring(corte).Trim('\'', '-', ' ') == "")
			{
				valor = v.Substring(0, corte).Trim();
				conEmpresa = false;
			}
			else valor = v;
			// "NULL" is the callers' text for no code (e.g. a loan that a voucher does not have): it matches no row.
			if (v.Trim().ToUpperInvariant() == "NULL") valor = DBNull.Value;
			string donde = " WHERE " + clave + " = @VALOR";
			string e = Texto(empresa).Trim();
			if (conEmpresa && e != "") donde += " AND CODEMPRESA = " + e;
			return donde;
		}

		object Buscar(string campo, string tabla, string clave, object valor, object empresa, bool conEmpresa)
		{
			string donde = Donde(clave, ref valor, empresa, conEmpresa);
			// "''), (<expresión>" is the callers' way of asking for an aggregate beside an empty
			// first column (SolicitudPrestamo: the member's debt); the expression is what they want.
			if (campo.StartsWith("''), (")) campo = campo.Substring(6);
			return Primero("SELECT " + campo + " FROM " + tabla + donde, "@VALOR", valor);
		}

		static long Codigo(object valor)
		{
			if (valor is bool) return (bool)valor ? 1 : 0;  // a BIT column (AUTORIZADO, PRIORIDAD)
			decimal d;
			return decimal.TryParse(Texto(valor), NumberStyles.Number, Inv, out d) ? (long)d : 0;
		}

		/// <summary>The value of campo in the row of tabla whose clave is valor, trimmed; "" when there is none.</summary>
		public string Descripcion_Tabla(string campo, string tabla, string clave, object valor, object empresa)
		{
			// Written as the program reads it back (CDec, TextoSQL): numbers in the current culture.
			object r = Buscar(campo, tabla, clave, valor, empresa, true);
			return (r == null ? "" : Convert.ToString(r, CultureInfo.CurrentCulture)).Trim();
		}

		/// <summary>The same look-up, for a clave that the caller builds with more conditions; "0" when there is none,
		/// as its caller (IngresoPrestamo) reads it.</summary>
		public string Descripcion_Tabla1(string campo, string tabla, string clave, object valor, object empresa)
		{
			string r = Descripcion_Tabla(campo, tabla, clave, valor, empresa);
			return r == "" ? "0" : r;
		}

		/// <summary>A number (e.g. a SUM) by the same look-up; 0 when there is no row or it is NULL.</summary>
		public decimal Descripcion_Tabla2(string campo, string tabla, string clave, object valor, object empresa)
		{
			object r = Buscar(campo, tabla, clave, valor, empresa, true);
			return r == null ? 0 : Convert.ToDecimal(r, Inv);
		}

		/// <summary>The code (campo) of the row whose clave is valor; 0 when there is none.</summary>
		public long Validar_Tabla(string campo, string tabla, string clave, object valor, object empresa)
		{
			return Codigo(Buscar(campo, tabla, clave, valor, empresa, true));
		}

		public long ValidarTabla(string campo, string tabla, string clave, object valor, object empresa)
		{
			return Validar_Tabla(campo, tabla, clave, valor, empresa);
		}

		/// <summary>Validar_Tabla over every company.</summary>
		public long Validar_Tabla_Sin_Empresa(string campo, string tabla, string clave, object valor)
		{
			return Codigo(Buscar(campo, tabla, clave, valor, null, false));
		}

		/// <summary>True when a row of tabla has clave = valor.</summary>
		public bool Validar_Tabla_cod_string(string campo, string tabla, string clave, object valor, object empresa)
		{
			string donde = Donde(clave, ref valor, empresa, true);
			return Leer("SELECT " + campo + " FROM " + tabla + donde, "@VALOR", valor).Rows.Count > 0;
		}

		/// <summary>The first column of the first row of a query of the caller's; null when it gives no row or NULL.</summary>
		public object ExecuteScalar(object sql)
		{
			return Primero(Texto(sql));
		}

		/// <summary>Like ExecuteScalar, with 0 in place of no value (callers take it as a number).</summary>
		public object EjecutarScript(string sql)
		{
			return Primero(sql) ?? 0;
		}

		/// <summary>Marks the instalments of an AquíPago export (LevantaAquiPagoMovimiento's rows) as sent.</summary>
		public void UpdateAquiPago(DataTable dt)
		{
			foreach (DataRow fila in dt.Rows)
				Ejecutar("UPDATE PRESTAMODETALLE SET AQUIPAGO = 1 WHERE NUMCUOTA = @CUOTA AND CODPRESTAMO IN " +
					"(SELECT CODPRESTAMO FROM PRESTAMOCABECERA WHERE NUMPRESTAMO = @PRESTAMO)",
					"@CUOTA", fila["NUMEROCUOTA"], "@PRESTAMO", fila["NUMEROPRESTAMO"]);
		}

		/// <summary>Marks the clients of an AquíPago export (LevantaAquiPago's rows) as sent.</summary>
		public void UpdateAquiPagoCliente(DataTable dt)
		{
			foreach (DataRow fila in dt.Rows)
				Ejecutar("UPDATE PRESTAMOCLIENTE SET AQUIPAGO = 1 WHERE NUMCLIENTE = @CLIENTE", "@CLIENTE", fila["NUMCLIENTE"]);
		}

		/// <summary>MAX(campo) over tabla (which may carry its own WHERE); 0 for an empty table.</summary>
		public long Maximo(string campo, string tabla)
		{
			return Codigo(Primero("SELECT MAX(" + campo + ") FROM " + tabla));
		}

		/// <summary>The next key, MAX(campo) + 1, read on the caller's open connection.</summary>
		public long MaximoMas1(string campo, string tabla, SqlConnection conexion)
		{
			using (SqlCommand comando = new SqlCommand("SELECT ISNULL(MAX(" + campo + "), 0) + 1 FROM " + tabla, conexion))
				return Codigo(comando.ExecuteScalar());
		}

		/// <summary>Number and description (column NUMCODIGO) of the row whose code is valor, as table "Table".</summary>
		public DataSet DsRecorrerTabla(string numero, string tabla, string clave, object valor, object empresa)
		{
			string donde = Donde(clave, ref valor, empresa, true);
			DataSet ds = new DataSet();
			ds.Tables.Add(Leer("SELECT RTRIM(" + numero + ") AS NUMCODIGO FROM " + tabla + donde, "@VALOR", valor));
			return ds;
		}

		/// <summary>The company's default row of tabla (prioridad = 1): code, number and description, as table "Table".</summary>
		public DataSet Predeterminado(string codigo, string numero, string descripcion, string tabla, object empresa, string prioridad)
		{
			DataSet ds = new DataSet();
			ds.Tables.Add(Leer("SELECT " + codigo + ", RTRIM(" + numero + ") AS " + numero + ", RTRIM(" + descripcion + ") AS " + descripcion +
				" FROM " + tabla + " WHERE " + prioridad + " = 1 AND CODEMPRESA = @EMPRESA", "@EMPRESA", Codigo(empresa)));
			return ds;
		}

		/// <summary>True when the company already has a row of tabla with prioridad = 1.</summary>
		public bool ExistePrioridad(string tabla, string clave, object empresa, string campoEmpresa, string prioridad)
		{
			return Codigo(Primero("SELECT COUNT(*) FROM " + tabla + " WHERE " + campoEmpresa + " = @EMPRESA AND " + prioridad + " = 1",
				"@EMPRESA", Codigo(empresa))) > 0;
		}

		/// <summary>Sets prioridad of every row of the company to valor, stamping the user and date.</summary>
		public void EstablerPrioridad(string tabla, object usuario, object empresa, string campoUsuario, string campoFecha, string campoEmpresa, string prioridad, bool valor)
		{
			Ejecutar("UPDATE " + tabla + " SET " + prioridad + " = @VALOR, " + campoUsuario + " = @USUARIO, " + campoFecha + " = GETDATE() WHERE " + campoEmpresa + " = @EMPRESA",
				"@VALOR", valor ? 1 : 0, "@USUARIO", Codigo(usuario), "@EMPRESA", Codigo(empresa));
		}

		/// <summary>True when the company's main currency (PRIORIDAD = 1) has decimals.</summary>
		public bool DecimalPrincipal(object empresa)
		{
			return Codigo(Primero("SELECT MAX(DECIMALES) FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = @EMPRESA", "@EMPRESA", Codigo(empresa))) > 0;
		}

		/// <summary>
		/// The rates of a currency on a date (dd/MM/yyyy), as table "Table": Cotizacion1Compra/Venta
		/// are its own (1 for the main currency), Cotizacion2Compra/Venta those of the second currency
		/// (PRIORIDAD 0 with the lowest code; 1 when there is none). No row when a currency other
		/// than the main one has no rate that day.
		/// </summary>
		public DataSet Moneda_Cotizacion(object empresa, object moneda, object fecha)
		{
			string sql = "SELECT CASE WHEN M.PRIORIDAD = 1 THEN 1 ELSE C.FACTORCOBRO END AS Cotizacion1Compra, " +
				"CASE WHEN M.PRIORIDAD = 1 THEN 1 ELSE C.FACTORVENTA END AS Cotizacion1Venta, " +
				"ISNULL((SELECT MAX(C2.FACTORCOBRO) FROM COTIZACION C2 WHERE C2.CODEMPRESA = M.CODEMPRESA AND CONVERT(VARCHAR(10), C2.FECHAMOVIMIENTO, 103) = @FECHA " +
				"AND C2.CODMONEDA = (SELECT MIN(M2.CODMONEDA) FROM MONEDA M2 WHERE M2.CODEMPRESA = M.CODEMPRESA AND ISNULL(M2.PRIORIDAD, 0) = 0)), 1) AS Cotizacion2Compra, " +
				"ISNULL((SELECT MAX(C2.FACTORVENTA) FROM COTIZACION C2 WHERE C2.CODEMPRESA = M.CODEMPRESA AND CONVERT(VARCHAR(10), C2.FECHAMOVIMIENTO, 103) = @FECHA " +
				"AND C2.CODMONEDA = (SELECT MIN(M2.CODMONEDA) FROM MONEDA M2 WHERE M2.CODEMPRESA = M.CODEMPRESA AND ISNULL(M2.PRIORIDAD, 0) = 0)), 1) AS Cotizacion2Venta " +
				"FROM MONEDA M LEFT JOIN COTIZACION C ON C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = M.CODEMPRESA " +
				"AND CONVERT(VARCHAR(10), C.FECHAMOVIMIENTO, 103) = @FECHA " +
				"WHERE M.CODMONEDA = @MONEDA AND M.CODEMPRESA = @EMPRESA AND (M.PRIORIDAD = 1 OR C.CODMONEDA IS NOT NULL)";
			DataSet ds = new DataSet();
			ds.Tables.Add(Leer(sql, "@FECHA", Texto(fecha).Trim(), "@MONEDA", Codigo(moneda), "@EMPRESA", Codigo(empresa)));
			return ds;
		}

		/// <summary>
		/// For a range field: the description of the typed number goes to the label. Returns the
		/// message for Mensaje: "" when the field is empty or the number exists.
		/// </summary>
		public string descripcion_rango(Control texto, Control etiqueta, string numero, string tabla, string descripcion, object empresa)
		{
			etiqueta.Text = "";
			if (texto.Text.Trim() == "") return "";
			object valor = texto.Text.Trim();
			object r = Buscar(descripcion, tabla, numero, valor, empresa, true);
			if (r == null) return "El código " + texto.Text.Trim() + " no existe";
			etiqueta.Text = Texto(r).Trim();
			return "";
		}

		/// <summary>
		/// For a field holding the number of a row of another table: puts its code in the field's
		/// Tag and its description in the label, or clears both and returns the message when the
		/// number does not exist. A cleared Tag is null: the screens read it as no code, and a Tag
		/// bound to a numeric column takes it (as DBNull), where "" makes the binding cancel every
		/// later validation of the field. The button is the form's action button; it keeps the
		/// state that the permissions gave it.
		/// </summary>
		public string validacion_codigo_tabla_dependiente(Control boton, Control texto, Control etiqueta, string codigo, string tabla, string descripcion, string numero, object empresa)
		{
			return Dependiente(texto, etiqueta, codigo, tabla, descripcion, numero, empresa, "");
		}

		/// <summary>The same check, among the rows recorded by the user (CODUSUARIO).</summary>
		public string validacion_codigo_tabla_dependiente_Usuario(Control boton, Control texto, Control etiqueta, string codigo, string tabla, string descripcion, string numero, object empresa, object usuario)
		{
			return Dependiente(texto, etiqueta, codigo, tabla, descripcion, numero, empresa, " AND CODUSUARIO = " + Codigo(usuario).ToString(Inv));
		}

		string Dependiente(Control texto, Control etiqueta, string codigo, string tabla, string descripcion, string numero, object empresa, string mas)
		{
			texto.Tag = null;
			if (etiqueta != null) etiqueta.Text = "";
			if (texto.Text.Trim() == "") return "";
			object valor = texto.Text.Trim();
			string donde = Donde(numero, ref valor, empresa, true);
			DataTable filas = Leer("SELECT " + codigo + ", " + descripcion + " FROM " + tabla + donde + mas, "@VALOR", valor);
			if (filas.Rows.Count == 0) return "El código " + texto.Text.Trim() + " no existe";
			texto.Tag = Texto(filas.Rows[0][0]);
			if (etiqueta != null) etiqueta.Text = Texto(filas.Rows[0][1]).Trim();
			return "";
		}

		/// <summary>
		/// For the number of a record being created or modified (while the save button is
		/// enabled): returns the message when another row of the company already has it. The
		/// record's own code is the field's Tag.
		/// </summary>
		public string crear_validated_codigo(Control boton, Control texto, Control siguiente, string codigo, string tabla, string numero, object empresa)
		{
			if (boton != null && !boton.Enabled) return "";
			if (texto.Text.Trim() == "") return "";
			object valor = texto.Text.Trim();
			string donde = Donde(numero, ref valor, empresa, true);
			long propio = Codigo(texto.Tag);
			if (propio != 0) donde += " AND " + codigo + " <> " + propio.ToString(Inv);
			if (Leer("SELECT " + codigo + " FROM " + tabla + donde, "@VALOR", valor).Rows.Count == 0) return "";
			texto.Focus();
			return "El código " + texto.Text.Trim() + " ya existe";
		}

		// The permission flags of the user for the module of the system, or null when the user
		// has no row for it. Table names come from the callers (MODULOS, USUARIO, SISTEMAS,
		// MODULOUSUARIO).
		DataRow Permisos(object modulo, object sistema, object usuario, string modulos, string usuarios, string sistemas, string moduloUsuario, object empresa)
		{
			string sql = "SELECT MAX(M.CODMODULO) AS CODMODULO, MAX(CAST(MU.[SELECT] AS INT)) AS VER, MAX(CAST(MU.[INSERT] AS INT)) AS NUEVO, " +
				"MAX(CAST(MU.[UPDATE] AS INT)) AS MODIFICAR, MAX(CAST(MU.[DELETE] AS INT)) AS ELIMINAR, MAX(CAST(MU.[PRINT] AS INT)) AS IMPRIMIR " +
				"FROM " + modulos + " M INNER JOIN " + sistemas + " S ON S.CODSISTEMAS = M.CODSISTEMAS " +
				"INNER JOIN " + moduloUsuario + " MU ON MU.CODMODULO = M.CODMODULO AND MU.CODEMPRESA = M.CODEMPRESA " +
				"INNER JOIN " + usuarios + " U ON U.CODUSUARIO = MU.CODUSUARIO " +
				"WHERE RTRIM(M.DESMODULO) = @MODULO AND RTRIM(S.NUMSISTEMAS) = @SISTEMA AND MU.CODUSUARIO = @USUARIO AND M.CODEMPRESA = @EMPRESA";
			DataTable filas = Leer(sql, "@MODULO", Texto(modulo).Trim(), "@SISTEMA", Texto(sistema).Trim(), "@USUARIO", Codigo(usuario), "@EMPRESA", Codigo(empresa));
			if (filas.Rows.Count == 0 || filas.Rows[0]["CODMODULO"] == DBNull.Value) return null;
			return filas.Rows[0];
		}

		static bool Marca(DataRow fila, string columna)
		{
			return fila != null && fila[columna] != DBNull.Value && Convert.ToInt32(fila[columna], Inv) != 0;
		}

		static void Habilitar(Control boton, bool si)
		{
			if (boton != null) boton.Enabled = si;
		}

		/// <summary>The module's code when the user may enter the menu option (has a MODULOUSUARIO row for it); 0 when access is denied.</summary>
		public long Entrar_OpciondeMenu(object usuario, object modulo, object empresa, object sistema)
		{
			DataRow fila = Permisos(modulo, sistema, usuario, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", empresa);
			return fila == null ? 0 : Codigo(fila["CODMODULO"]);
		}

		/// <summary>
		/// Enables the buttons of a maintenance screen from the user's flags: browsing and search by
		/// [SELECT], new by [INSERT], modify by [UPDATE], delete by [DELETE]. With no permission row
		/// every button is disabled and the result is false.
		/// </summary>
		public bool Otorgarpermisos_sin_reporte(object modulo, object sistema, object usuario, string modulos, string usuarios, string sistemas, string moduloUsuario,
			Control anterior, Control primero, Control siguiente, Control ultimo, Control eliminar, Control buscar, Control nuevo, Control modificar, object empresa)
		{
			DataRow fila = Permisos(modulo, sistema, usuario, modulos, usuarios, sistemas, moduloUsuario, empresa);
			bool ver = Marca(fila, "VER");
			Habilitar(anterior, ver); Habilitar(primero, ver); Habilitar(siguiente, ver); Habilitar(ultimo, ver); Habilitar(buscar, ver);
			Habilitar(nuevo, Marca(fila, "NUEVO"));
			Habilitar(modificar, Marca(fila, "MODIFICAR"));
			Habilitar(eliminar, Marca(fila, "ELIMINAR"));
			return fila != null;
		}

		/// <summary>
		/// Disables a report screen's button (show, print, save) when the user lacks the [PRINT] flag;
		/// with it the button keeps the state its screen gave it. False with no permission row.
		/// </summary>
		public bool Otorgarpermisos_reportes(object modulo, object sistema, object usuario, string modulos, string usuarios, string sistemas, string moduloUsuario, Control boton, object empresa)
		{
			DataRow fila = Permisos(modulo, sistema, usuario, modulos, usuarios, sistemas, moduloUsuario, empresa);
			if (!Marca(fila, "IMPRIMIR")) Habilitar(boton, false);
			return fila != null;
		}

		/// <summary>Rounds to the number of decimals, halves away from zero.</summary>
		public decimal Ajuste(decimal valor, int decimales)
		{
			return Math.Round(valor, decimales, MidpointRounding.AwayFromZero);
		}

		/// <summary>A number with dots between thousands and a comma before the decimals ("1.234.567,5"); other text is returned as it is.</summary>
		public string Ponerpuntos(object valor)
		{
			decimal d;
			string t = Texto(valor).Trim();
			if (valor is decimal || valor is double || valor is int || valor is long || valor is float || valor is short) d = Convert.ToDecimal(valor, Inv);
			else if (!decimal.TryParse(t, NumberStyles.Number, CultureInfo.CurrentCulture, out d) && !decimal.TryParse(t, NumberStyles.Number, Inv, out d)) return t;
			NumberFormatInfo formato = new NumberFormatInfo { NumberGroupSeparator = ".", NumberDecimalSeparator = ",", NumberGroupSizes = new[] { 3 } };
			return d.ToString("#,##0.#####", formato);
		}

		static readonly string[] Meses = { "Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre" };

		/// <summary>The Spanish name of the month (1-12).</summary>
		public string textomes(int mes)
		{
			return mes >= 1 && mes <= 12 ? Meses[mes - 1] : "";
		}

		// The parts of a colour written as one number in the RGB order of the settings: red in the
		// low byte, then green, then blue.
		public int ColorRed(object color) { return (int)(Codigo(color) & 0xFF); }
		public int ColorGreen(object color) { return (int)((Codigo(color) >> 8) & 0xFF); }
		public int ColorBlue(object color) { return (int)((Codigo(color) >> 16) & 0xFF); }

		/// <summary>The regular instalments due by the date, in a table of their own (see MakeTableCuotasNormalExcel).</summary>
		public DataTable MakeTableCuotasNormal(string desdefecha, object CodCliente)
		{
			DataTable r = MakeTableCuotasNormalExcel(desdefecha, Texto(CodCliente));
			return r == null ? null : r.Copy();
		}

		/// <summary>The emergency instalments due by the date, in a table of their own (see MakeTableCuotasEmerExcel).</summary>
		public DataTable MakeTableCuotasEmer(string desdefecha, object CodCliente)
		{
			DataTable r = MakeTableCuotasEmerExcel(desdefecha, Texto(CodCliente));
			return r == null ? null : r.Copy();
		}

		/// <summary>
		/// The accounts of the chart (tabla) of the company for a search form: code, number,
		/// description and, with nivel 1, only the accounts without sub-accounts
		/// (subcuenta = 0), the ones entries are posted to.
		/// </summary>
		public DataTable BuscarCuenta(object empresa, int nivel, string codigo, string numero, string descripcion, string subcuenta, string tabla, string campoEmpresa)
		{
			string sql = "SELECT " + codigo + " AS CODIGO, RTRIM(" + numero + ") AS NUMERO, RTRIM(" + descripcion + ") AS DESCRIPCION FROM " + tabla +
				" WHERE " + campoEmpresa + " = @EMPRESA" + (nivel == 1 ? " AND ISNULL(" + subcuenta + ", 0) = 0" : "") + " ORDER BY " + numero;
			return Leer(sql, "@EMPRESA", Codigo(empresa));
		}

		static readonly string[] Unidades = { "", "UNO", "DOS", "TRES", "CUATRO", "CINCO", "SEIS", "SIETE", "OCHO", "NUEVE", "DIEZ",
			"ONCE", "DOCE", "TRECE", "CATORCE", "QUINCE", "DIECISEIS", "DIECISIETE", "DIECIOCHO", "DIECINUEVE", "VEINTE",
			"VEINTIUNO", "VEINTIDOS", "VEINTITRES", "VEINTICUATRO", "VEINTICINCO", "VEINTISEIS", "VEINTISIETE", "VEINTIOCHO", "VEINTINUEVE" };
		static readonly string[] Decenas = { "", "", "", "TREINTA", "CUARENTA", "CINCUENTA", "SESENTA", "SETENTA", "OCHENTA", "NOVENTA" };
		static readonly string[] Centenas = { "", "CIENTO", "DOSCIENTOS", "TRESCIENTOS", "CUATROCIENTOS", "QUINIENTOS", "SEISCIENTOS", "SETECIENTOS", "OCHOCIENTOS", "NOVECIENTOS" };

		/// <summary>An amount in Spanish words, in capitals ("UN MILLON DOSCIENTOS MIL"); decimals as "CON 50/100".</summary>
		public static string NumeroaLetras(object valor)
		{
			decimal numero = Math.Abs(Convert.ToDecimal(valor == null || valor == DBNull.Value ? 0 : valor, Inv));
			long entero = (long)Math.Truncate(numero);
			int centavos = (int)Math.Round((numero - entero) * 100, MidpointRounding.AwayFromZero);
			if (centavos == 100) { entero++; centavos = 0; }
			string letras = entero == 0 ? "CERO" : Letras(entero);
			if (centavos > 0) letras += " CON " + centavos.ToString("00", Inv) + "/100";
			return letras;
		}

		static string Letras(long n)
		{
			if (n >= 1000000000000L) return Grupo(n / 1000000000000L, "UN BILLON", "BILLONES") + Resto(n % 1000000000000L);
			if (n >= 1000000) return Grupo(n / 1000000, "UN MILLON", "MILLONES") + Resto(n % 1000000);
			if (n >= 1000) return (n / 1000 == 1 ? "MIL" : Apocope(Letras(n / 1000)) + " MIL") + Resto(n % 1000);
			if (n == 100) return "CIEN";
			if (n > 100) return Centenas[n / 100] + Resto(n % 100);
			if (n < 30) return Unidades[n];
			return Decenas[n / 10] + (n % 10 == 0 ? "" : " Y " + Unidades[n % 10]);
		}

		static string Grupo(long cuantos, string uno, string varios)
		{
			return cuantos == 1 ? uno : Apocope(Letras(cuantos)) + " " + varios;
		}

		// "UNO" before MIL/MILLONES is "UN" (VEINTIUN MIL, CIENTO UN MILLONES).
		static string Apocope(string letras)
		{
			return letras.EndsWith("UNO") ? letras.Substring(0, letras.Length - 1) : letras;
		}

		static string Resto(long n)
		{
			return n == 0 ? "" : " " + Letras(n);
		}
	}
}
