/*
 * Inserts, updates, deletes and reads rows of the ORDENEMITIDA table and reads the per-terminal
 * counter in DETPC. Every method follows the same pattern. It opens the shared connection through
 * BD.ABD, binds the single shared SqlCommand and runs its SQL. It closes the connection in
 * finally. The three write methods run inside a ReadUncommitted transaction. They log the change
 * through SentAuditoria.Auditoria on that same command before committing. Read errors are
 * swallowed, and write errors return false.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SentOrdenEmitida
{
	public class OrdenEmitida
	{
		Funcion.Funcion funcion;
		SentAuditoria.Auditoria auditoria;
		BD.ABD ser;
		/// <summary>
		/// The connection, command, transaction and SQL text are instance fields reused by every
		/// call, so calls on one instance must not overlap.
		/// </summary>
		SqlConnection sqlc;
		SqlCommand cmd;
		SqlTransaction myTrans;
		string sql;

		/// <summary>
		/// These tables are reused: each read clears and refills the same instance it returned
		/// before, so a caller's earlier result changes on the next call.
		/// </summary>
		System.Data.DataTable dtCodigo;
		System.Data.DataTable dtDescripcion;
		SqlDataReader dr;
		SqlDataAdapter da;

		public OrdenEmitida()
		{
			funcion = new Funcion.Funcion();
			auditoria = new SentAuditoria.Auditoria();
			ser = new BD.ABD();
			dtCodigo = new System.Data.DataTable("CODIGO");
			dtDescripcion = new System.Data.DataTable("DESCRIPCION");
			cmd = new SqlCommand();
			sqlc = new SqlConnection();
		}

		public bool Insertar(string codigo, long codsocio, string fechaEmision, string CodNegocio, string Importe, string Validez, long codUsuario, long codEmpresa, string ip, string nroSucursal, string comprobanteFactura)
		{
			ser.Abrir(ref sqlc);
			// Abrir must run first, because BeginTransaction needs an open connection. The
			// transaction name is reused by Rollback below.
			myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarOrdenEmitida");
			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;
			// "01/01/1900" and "" both mean no validity date and become the literal NULL. For
			// example, Validez "" is inserted into FECHAVALIDA as SQL NULL, not as a date.
			if (Operators.CompareString(Validez, "01/01/1900",false) == 0 || Operators.CompareString(Validez, "",false) == 0)
			{
				Validez = "NULL";
			}
			
			try
			{
				// With a real date the value is bound through @FECHAVALIDA. Otherwise the text
				// NULL is spliced directly into the VALUES list.
				if (Operators.CompareString(Validez, "NULL",false) != 0)
				{
					sql = "";
					sql = "DECLARE @CODIGO AS NUMERIC(18) \r\n" +
				          "SET @CODIGO = (SELECT ISNULL(MAX(NROORDEN), 0) + 1 FROM ORDENEMITIDA) \r\n" +
				          "INSERT INTO ORDENEMITIDA(CODCLIENTE, NROORDEN, FECHAEMI, FECHAVALIDA, CODPROVEEDOR, IMPORTE, UTILIZO, \r\n" +
				          "CODUSUARIO, CODEMPRESA, FECGRA) \r\n" +
				          "VALUES(" + codsocio + ", @NROORDEN, @FECHAEMI, @FECHAVALIDA, @CODPROVEEDOR" +
				          ", \r\n @IMPORTE, 0, " + codUsuario + ", \r\n " + codEmpresa + ", GETDATE())";
				}
				else
				{
                    sql = "";
                    sql = "DECLARE @CODIGO AS NUMERIC(18) \r\n" +
				          "SET @CODIGO = (SELECT ISNULL(MAX(NROORDEN), 0) + 1 FROM ORDENEMITIDA) \r\n" +
				          "INSERT INTO ORDENEMITIDA(CODCLIENTE, NROORDEN, FECHAEMI, FECHAVALIDA, CODPROVEEDOR, IMPORTE, UTILIZO, \r\n" +
				          "CODUSUARIO, CODEMPRESA, FECGRA) \r\n" +
				          "VALUES(" + codsocio + ", @NROORDEN, @FECHAEMI, " + Validez + ", @CODPROVEEDOR" +
				          ", \r\n @IMPORTE, 0, " + codUsuario + ", \r\n " + codEmpresa + ", GETDATE())";
				}
			

                // The DETPC counter increment goes in the same batch, so the order row and the
                // ULTIMO bump for this IP, branch and voucher type commit or roll back together.
                sql = sql + " UPDATE DETPC \r\n SET ULTIMO = ULTIMO + 1 \r\n WHERE IP = @IP AND CODEMPRESA = " + codEmpresa + "" +
                " \r\n AND CODSUCURSAL = @CODSUCURSAL AND CODCOMPROBANTE = @CODCOMPROBANTE ";
				cmd.CommandText = sql;
				// Clears parameters left from any earlier call on the shared command before
				// binding this batch's values.
				cmd.Parameters.Clear();
				cmd.Parameters.AddWithValue("@NROORDEN", codigo);
				cmd.Parameters.AddWithValue("@FECHAEMI", fechaEmision ?? "");
				cmd.Parameters.AddWithValue("@FECHAVALIDA", Validez);
				cmd.Parameters.AddWithValue("@CODPROVEEDOR", CodNegocio);
				cmd.Parameters.AddWithValue("@IMPORTE", Importe);
				cmd.Parameters.AddWithValue("@IP", ip ?? "");
				cmd.Parameters.AddWithValue("@CODSUCURSAL", nroSucursal);
				cmd.Parameters.AddWithValue("@CODCOMPROBANTE", comprobanteFactura);
				cmd.ExecuteNonQuery();
				// Parameters are cleared so the audit call starts from an empty collection. It
				// receives cmd still bound to myTrans, so its log row belongs to the same
				// transaction.
				cmd.Parameters.Clear();
				auditoria.InsertarTabla("ORDENEMITIDA", codigo, Importe,1, 0, 0, codUsuario, codEmpresa, cmd);
				myTrans.Commit();
				return true;
			}
			catch (Exception exc)
			{
				var exception = exc;
				// The error is shown before rollback here. Modificar shows it after rollback, and
				// Eliminar shows nothing.
				Interaction.MsgBox(exception.ToString(), MsgBoxStyle.OkOnly, null);
				// If Rollback itself throws, the method still returns false whether or not the
				// connection is set.
				try
				{
					myTrans.Rollback("InsertarOrdenEmitida");
				}
				catch (Exception)
				{
					if (myTrans.Connection != null)
					{
						return false;
					}
				}
				return false;
			}
			finally
			{
				// Runs after both return paths, so the connection is closed on success and on
				// failure.
				ser.Cerrar(ref sqlc);
			}
		}
		
		public bool Modificar(long codigo, string numcodigo, long codsocio, string fechaEmision, string CodNegocio, string Importe, string Validez, long codUsuario,long codEmpresa)
		{
			ser.Abrir(ref sqlc);
			
			myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarOrdenEmitida");
			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;
			try
			{
				sql = "";
				// The row is located only by NROORDEN. CODEMPRESA is not changed, and FECGRA is
				// reset to the server time.
				sql = (" UPDATE ORDENEMITIDA \r\n" +
				         " SET CODCLIENTE = " + codsocio + ", CODPROVEEDOR  = @CODPROVEEDOR, IMPORTE = @IMPORTE" +
				         " , \r\n FECHAEMI = @FECHAEMI, FECHAVALIDA = @FECHAVALIDA " +
				         ",CODUSUARIO = " + codUsuario + ", \r\n FECGRA = GETDATE()" +
				         " \r\n WHERE NROORDEN = @NROORDEN ");

				cmd.CommandText = sql;
				cmd.Parameters.Clear();
				cmd.Parameters.AddWithValue("@CODPROVEEDOR", CodNegocio);
				cmd.Parameters.AddWithValue("@IMPORTE", Importe);
				cmd.Parameters.AddWithValue("@FECHAEMI", fechaEmision ?? "");
				// Unlike Insertar, no sentinel mapping happens here: a null Validez is sent as an
				// empty string, and "01/01/1900" is sent unchanged.
				cmd.Parameters.AddWithValue("@FECHAVALIDA", Validez ?? "");
				cmd.Parameters.AddWithValue("@NROORDEN", numcodigo);
				cmd.ExecuteNonQuery();
				cmd.Parameters.Clear();
				// The audit flags 0, 1, 0 mark this as a modification, compared with 1, 0, 0 in
				// Insertar and 0, 0, 1 in Eliminar.
				auditoria.InsertarTabla("ORDENEMITIDA", numcodigo, Importe,0, 1, 0, codUsuario, codEmpresa, cmd);
				myTrans.Commit();
				return true;
			}
			catch (Exception exc)
			{
				var exception = exc;
				try
				{
					myTrans.Rollback("ModificarOrdenEmitida");
				}
				catch (Exception)
				{
					if (myTrans.Connection != null)
					{
						return false;
					}
				}

				Interaction.MsgBox(exception.ToString(), MsgBoxStyle.OkOnly, null);
				return false;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
		}
		
		public bool Eliminar(long codigo, string numcodigo, string Socio, long codUsuario,long codEmpresa)
		{
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarOrdenEmitida");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;
            try
			{
				sql = "";
				// Deletes by NROORDEN alone. The DETPC counter bumped during insertion is left as
				// it is.
				sql = "DELETE FROM ORDENEMITIDA WHERE NROORDEN = @NROORDEN ";
				cmd.CommandText = sql;
				cmd.Parameters.Clear();
				cmd.Parameters.AddWithValue("@NROORDEN", numcodigo);
				cmd.ExecuteNonQuery();
				cmd.Parameters.Clear();
				// The audit entry uses a different table label and records Socio where the other
				// writes pass Importe.
				auditoria.InsertarTabla("ORDENEMITIDA de Contacto", numcodigo, Socio,0, 0, 1, codUsuario, codEmpresa, cmd);
				myTrans.Commit();
				return true;
			}
			catch (Exception exc)
			{
				// Failures are only signalled by the false return, with no message box.
				var exception = exc;
				try
				{
					myTrans.Rollback("EliminarOrdenEmitida");
				}
				catch (Exception)
				{
					if (myTrans.Connection != null)
					{
						return false;
					}
				}
				return false;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
		}
		
		public DataTable DsRecorrerCodigo(long codigo)
		{
			dtCodigo.Rows.Clear();
			ser.Abrir(ref sqlc);
			sql = "";
			// Lists order numbers for one company from the last five calendar years: if the
			// current year is Y, rows with a FECHAEMI year from Y−5 onward are kept. The numeric
			// cast sorts "10" after "9" rather than after "1".
			sql = " SELECT NROORDEN \r\n" +
			          " FROM ORDENEMITIDA \r\n" +
			          " WHERE YEAR(FECHAEMI) >= (YEAR(GETDATE()) - 5) \r\n" +
			          " AND CODEMPRESA = " + codigo + 
			          " \r\n ORDER BY CAST(NROORDEN AS NUMERIC) ";
			try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				cmd.Parameters.Clear();
				da = new SqlDataAdapter(cmd);
				// Any error is swallowed, so the caller receives an empty or partly filled table
				// instead of an exception.
				da.Fill(dtCodigo);
			}
			catch (Exception exc)
			{
				var exception = exc;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
			return dtCodigo;
		}
		public DataTable DsRecorrerDescripcion(long codigo)
		{
			dtDescripcion.Rows.Clear();
			ser.Abrir(ref sqlc);
			sql = "";
			// Style 103 renders dates as dd/mm/yyyy, and missing dates or amounts become '' or 0.
			// The left joins keep an order even when no client or provider row matches, leaving
			// those columns null.
			sql = " SELECT \r\n" +
			          " RTRIM(OE.NROORDEN) AS NROORDEN, OE.CODCLIENTE,  ISNULL(CONVERT(VARCHAR(10), (OE.FECHAEMI),103), '') AS FECHAEMISION, \r\n" +
			          " ISNULL(CONVERT(VARCHAR(10), (OE.FECHAVALIDA),103),'') AS VALIDEZ, OE.CODPROVEEDOR, ISNULL(OE.IMPORTE, 0) AS IMPORTE, \r\n" +
			          " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, \r\n" +
			          " ISNULL(RTRIM(PV.APELLIDO), '') AS NOMBREPROVEE, PV.NUMPROVEEDOR \r\n" +
			          " FROM ORDENEMITIDA OE \r\n" +
			          " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON OE.CODCLIENTE = CL.CODCLIENTE \r\n" +
			          " LEFT OUTER JOIN PROVEEDOR PV ON OE.CODPROVEEDOR = PV.CODPROVEEDOR \r\n" +
			          " WHERE NROORDEN = " + codigo + 
			          " ";
			try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				cmd.Parameters.Clear();
				da = new SqlDataAdapter(cmd);
				da.Fill(dtDescripcion);
			}
			catch (Exception exc)
			{
				var exception = exc;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
			return dtDescripcion;
		}
		public string UltimoNumero(long sucursal, string ip, long comprobante, long codEmpresa)
		{
			long numero = 0;
			ser.Abrir(ref sqlc);
			sql = "";
            // Reads the highest ULTIMO among DETPC rows for this branch, IP, voucher type and
            // company whose counter is still below RANGO2.
            sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " + sucursal + " AND IP = @IP" +
                " AND CODCOMPROBANTE = " + comprobante + " AND CODEMPRESA = " + codEmpresa + " AND ULTIMO < RANGO2";

            try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				cmd.Parameters.Clear();
				cmd.Parameters.AddWithValue("@IP", ip ?? "");
				dr = cmd.ExecuteReader();
                // The MAX aggregate yields one row, so numero takes that single value.
                while (dr.Read())
                {
                    numero = Convert.ToInt64(dr["ULTIMO"]);
                }
			}
			catch (Exception exc)
			{
				// If the query or the Int64 conversion throws, numero stays 0 and the method
				// returns "0".
				var exception = exc;
			}
			finally
			{
				// The reader must be closed before Cerrar, because the shared connection cannot be
				// reused while a reader is open on it.
				if (dr != null)
				{
					dr.Close();
				}
				ser.Cerrar(ref sqlc);
			}
			return Convert.ToString(numero);
		}
	}
}
