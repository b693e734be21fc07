/*
 * Maintains credit-type rows in TIPOCREDITO for each company. Insert, update and delete each run
 * in a named ReadCommitted transaction, and an audit entry is written through the same command
 * before the commit. The read methods return a company's type keys, one type's details with its
 * account, and the highest numeric type number. Every method shares the connection, command, SQL
 * text and result tables held in fields, so calls on one instance must run one at a time.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using BD;
using Funcion;
using Microsoft.VisualBasic;

namespace SentTipoCredito
{
	public class TipoCredito
	{
		private Funcion.Funcion funcion;
		private SentAuditoria.Auditoria auditoria;

		private ABD ser;

		/// <summary>
		/// Shared by every method, and each method binds the command to the connection again before
		/// it runs.
		/// </summary>
		private SqlConnection sqlc;
		private SqlCommand cmd;
		private SqlTransaction myTrans;

		private string sql;

		/// <summary>
		/// These tables are handed back to callers and then cleared and refilled in place on the
		/// next read.
		/// </summary>
		private System.Data.DataTable dtCodigo;
		private System.Data.DataTable dtDescripcion;

		private SqlDataReader dr;
		private SqlDataAdapter da;

		public TipoCredito()
		{
			funcion = new Funcion.Funcion();
			auditoria = new SentAuditoria.Auditoria();

			ser = new ABD();

			dtCodigo = new System.Data.DataTable("CODIGO");
			dtDescripcion = new System.Data.DataTable("DESCRIPCION");

			cmd = new SqlCommand();
			sqlc = new SqlConnection();
		}

		public bool Insertar(string codigo, string descripcion, string cuenta, byte prioridad, long codUsuario, long codEmpresa)
		{

			// An account of "0" means no account, and it becomes the "NULL" marker that is later
			// sent as DBNull.
			if (cuenta == "0")
				cuenta = "NULL";

			ser.Abrir(ref sqlc);
			myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarTipo");

			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;

			try
			{
				sql = "";
				// The new key is MAX+1 over the whole table, not per company (max 7 gives 8). When
				// prioridad is 1, every other row of the same company is then reset to 0, so the
				// company keeps a single priority type.
				sql = "DECLARE @CODIGO AS NUMERIC(18), @AUX INT " +
						"SET @CODIGO = (SELECT ISNULL(MAX(CODTIPOCREDITO), 0) + 1 FROM TIPOCREDITO) " +
						"SET @AUX = " + prioridad.ToString() + " " +
						"INSERT INTO TIPOCREDITO(CODTIPOCREDITO, NUMTIPOCREDITO, DESTIPOCREDITO, CODUSUARIO, CODEMPRESA, FECGRA, PRIORIDAD, CODPLANCUENTA) " +
						"VALUES(@CODIGO, @NUMTIPOCREDITO, @DESTIPOCREDITO, " + codUsuario + ", " +
						codEmpresa + ", GETDATE(), " + prioridad + ", @CODPLANCUENTA ) " +
						"IF @AUX = 1 " +
						"BEGIN " +
						"	UPDATE TIPOCREDITO SET PRIORIDAD = 0 " +
						"	WHERE CODTIPOCREDITO <> @CODIGO AND CODEMPRESA = " + codEmpresa + " " +
						"END ";

				cmd.CommandText = sql;
				// The command is shared, so parameters from an earlier call are cleared, and null
				// strings are sent as empty.
				cmd.Parameters.Clear();
				cmd.Parameters.AddWithValue("@NUMTIPOCREDITO", (object)codigo ?? string.Empty);
				cmd.Parameters.AddWithValue("@DESTIPOCREDITO", (object)descripcion ?? string.Empty);
				cmd.Parameters.AddWithValue("@CODPLANCUENTA", cuenta == "NULL" ? (object)DBNull.Value : (object)cuenta ?? string.Empty);
				cmd.ExecuteNonQuery();
				// Cleared before the audit call, so it receives the command without this
				// statement's parameters.
				cmd.Parameters.Clear();

				// The three flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar. The
				// command carries the open transaction, and the commit only follows once this call
				// returns.
				auditoria.InsertarTabla("Tipo de Préstamo", codigo, descripcion, (byte)1, (byte)0, (byte)0, codUsuario, codEmpresa, cmd);

				myTrans.Commit();

				return true;
			}
			catch (Exception ex)
			{
				// Insertar shows the error before the rollback, Modificar shows it after, and
				// Eliminar shows nothing.
				Interaction.MsgBox(ex.ToString());
				try
				{
					myTrans.Rollback("InsertarTipo");
				}
				catch (Exception ex2)
				{
					// Both branches return false, so a failed rollback still ends in false.
					if (myTrans.Connection != null)
						return false;
				}

				return false;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
		}

		/// <summary>
		/// NUMTIPOCREDITO is not changed here, and numcodigo is only passed to the audit.
		/// </summary>
		public bool Modificar(long codigo, string numcodigo, string descripcion, string cuenta, byte prioridad, long codUsuario, long codEmpresa)
		{

			if (cuenta == "0")
				cuenta = "NULL";

			ser.Abrir(ref sqlc);
			myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarTipo");

			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;

			try
			{
				sql = "";
				// The same priority rule applies, with the other rows excluded by codigo.
				sql = " DECLARE @AUX INT " +
					" SET @AUX = " + prioridad.ToString() + " " +
					" UPDATE TIPOCREDITO SET DESTIPOCREDITO = @DESTIPOCREDITO, CODUSUARIO = " + codUsuario +
					", FECGRA = GETDATE(), CODPLANCUENTA = @CODPLANCUENTA, PRIORIDAD = " + prioridad +
					" WHERE CODTIPOCREDITO = " + codigo +
					" IF @AUX = 1 " +
					" BEGIN " +
					"	UPDATE TIPOCREDITO SET PRIORIDAD = 0 " +
					"	WHERE CODTIPOCREDITO <> " + codigo + " AND CODEMPRESA = " + codEmpresa + " " +
					" END ";

				cmd.CommandText = sql;
				cmd.Parameters.Clear();
				cmd.Parameters.AddWithValue("@DESTIPOCREDITO", (object)descripcion ?? string.Empty);
				cmd.Parameters.AddWithValue("@CODPLANCUENTA", cuenta == "NULL" ? (object)DBNull.Value : (object)cuenta ?? string.Empty);
				cmd.ExecuteNonQuery();
				cmd.Parameters.Clear();

				auditoria.InsertarTabla("Tipo de Préstamo", numcodigo, descripcion, (byte)0, (byte)1, (byte)0, codUsuario, codEmpresa, cmd);

				myTrans.Commit();

				return true;
			}
			catch (Exception ex)
			{
				try
				{
					myTrans.Rollback("ModificarTipo");
				}
				catch (Exception ex2)
				{
					if (myTrans.Connection != null)
						return false;
				}
				Interaction.MsgBox(ex.ToString());
				return false;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
		}

		/// <summary>
		/// Deletes by key alone, with no company filter.
		/// </summary>
		public bool Eliminar(long codigo, string numcodigo, string descripcion, long codUsuario, long codEmpresa)
		{

			ser.Abrir(ref sqlc);
			myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipo");

			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;

			try
			{
				sql = "";
				sql = "DELETE " +
						"FROM TIPOCREDITO " +
						"WHERE CODTIPOCREDITO = " + codigo + " ";

				cmd.CommandText = sql;
				cmd.ExecuteNonQuery();

				auditoria.InsertarTabla("Tipo de Préstamo", numcodigo, descripcion, (byte)0, (byte)0, (byte)1, codUsuario, codEmpresa, cmd);

				myTrans.Commit();

				return true;
			}
			catch (Exception ex)
			{
				try
				{
					myTrans.Rollback("EliminarTipo");
				}
				catch (Exception ex2)
				{
					if (myTrans.Connection != null)
						return false;
				}

				return false;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
		}

		/// <summary>
		/// The parameter filters on CODEMPRESA, and any error leaves the table empty.
		/// </summary>
		public System.Data.DataTable DsRecorrerCodigo(long codigo)
		{
			dtCodigo.Rows.Clear();

			ser.Abrir(ref sqlc);

			sql = "";
			sql = "SELECT CODTIPOCREDITO FROM TIPOCREDITO WHERE CODEMPRESA = " + codigo;

			try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				da = new SqlDataAdapter(cmd);
				da.Fill(dtCodigo);
			}
			catch
			{ }
			finally
			{
				ser.Cerrar(ref sqlc);
			}

			return dtCodigo;
		}

		public System.Data.DataTable DsRecorrerDescripcion(long codigo)
		{
			dtDescripcion.Rows.Clear();

			ser.Abrir(ref sqlc);

			sql = "";
			// The LEFT JOIN keeps types that have no account, returning 0, '' and '' for the
			// account columns and 0 for PRIORIDAD.
			sql = "SELECT RTRIM(NUMTIPOCREDITO) AS NUMTIPOCREDITO, RTRIM(DESTIPOCREDITO) AS DESTIPOCREDITO, " +
				"ISNULL(TIPOCREDITO.CODPLANCUENTA,0) AS CODPLANCUENTA, " +
				"ISNULL(PLANCUENTAS.NUMPLANCUENTA,'') AS NUMPLANCUENTA, " +
				"ISNULL(PLANCUENTAS.DESPLANCUENTA,'') AS DESPLANCUENTA, " +
				" ISNULL(PRIORIDAD, 0) AS PRIORIDAD " +
				"FROM TIPOCREDITO " +
				"LEFT JOIN PLANCUENTAS ON TIPOCREDITO.CODPLANCUENTA = PLANCUENTAS.CODPLANCUENTA " +
				"WHERE CODTIPOCREDITO = " + codigo;

			try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				da = new SqlDataAdapter(cmd);
				da.Fill(dtDescripcion);
			}
			catch
			{ }
			finally
			{
				ser.Cerrar(ref sqlc);
			}

			return dtDescripcion;
		}

		public string UltimoNumero(long codEmpresa)
		{
			ser.Abrir(ref sqlc);

			sql = "";
			// Only numeric NUMTIPOCREDITO values of the company count, so "001", "12" and "A3"
			// give 12. With none the result is 0.
			sql = "SELECT ISNULL(MAX(CAST(NUMTIPOCREDITO AS NUMERIC(10))), 0) AS ULTIMO FROM TIPOCREDITO WHERE ISNUMERIC(NUMTIPOCREDITO) = 1 AND CODEMPRESA = " + codEmpresa;

			Int64 codigo = 0;

			try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;

				dr = cmd.ExecuteReader();
				while (dr.Read())
					codigo = Convert.ToInt64(dr["ULTIMO"]);
			}
			catch
			{ }
			finally
			{
				// The reader stays null if ExecuteReader threw, and in that case the method
				// returns "0".
				if (dr != null)
					dr.Close();
				ser.Cerrar(ref sqlc);
			}

			return codigo.ToString();
		}
	}
}
