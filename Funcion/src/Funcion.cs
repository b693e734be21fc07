/*
 * Both methods load, for one client and a cutoff date, the due installments of that client's loans
 * of a single type code into the shared dt table, one row per loan. Each call clears dt, opens a
 * connection through ABD, runs a parameterized query through a SqlDataAdapter, and closes the
 * connection in finally. Because both methods fill and return the same dt instance, a table got
 * from one call is emptied and refilled by the next. If the query throws, the error is swallowed
 * and null is returned.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using BD;
namespace Funcion
{
	public partial class Funcion
	{
		public DataTable MakeTableCuotasNormalExcel(string desdefecha, string CodCliente)
		{
			DataTable result = default(DataTable);
			// Only rows are cleared, so columns from an earlier fill stay. Filling after the other
			// method adds its differently named columns beside them, and those columns hold nulls.
			dt.Rows.Clear();
			ser = new ABD();
			cnn = ser.Abrir();
			string sql = "";
			sql += " SELECT " + "\r\n";
			sql += " max(pc.CODCLIENTE) as CODCLIENTE, " + "\r\n";
			// CUOTA joins the lowest due installment number and the term, so installment 3 of a
			// 12-term loan gives 3//12.
			sql += (" CAST(LTRIM(RTRIM(MIN(PD.NUMCUOTA))+ '//' + RTRIM(PC.PLAZO)) AS VARCHAR) AS CUOTA, MAX(NUMCUOTA) AS NUMCUOTA, MAX(PORINTERES) AS PORINTERES, " + "\r\n");
			sql += (" MAX(PORSEGURO) AS PORSEGURO, MAX(PD.SALDOINTERES) AS SALDOINTERES, MAX(PD.SALDOAMORTI) AS SALDOAMORTI, MAX(PD.SALDOSEGURO) AS SALDOSEGURO, " + "\r\n");
			sql += (" MAX(PLAZO) AS PLAZO, CONVERT(VARCHAR, MAX(FECHAENTREGA), 103) AS FECHAENTREGA, MAX(PC.CAPITAL) AS SALDOCAPITAL, pc.CODPRESTAMO, " + "\r\n");
			sql += (" MAX(pc.NUMPRESTAMO) AS NUMPRESTAMO " + " , MAX(PC.CODTIPOPRESTAMO) AS CODTIPOPRESTAMO, MAX(PD.AMORTIZACION) AS AMORTI1, SUM(PD.SALDOAMORTI) AS SALDOAMORTI1 " + "\r\n");
			sql += " FROM PRESTAMOCABECERA PC " + "\r\n";
			sql += " INNER JOIN PRESTAMODETALLE PD ON PC.CODPRESTAMO = PD.CODPRESTAMO " + "\r\n";
			sql += " WHERE SALDOCAPITAL > 0 AND PD.SALDOAMORTI > 0 " + "\r\n";
			// The subquery limits the rows to loans of this client with type code 1.
			sql += (" AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = @CodCliente AND PC.CODTIPOPRESTAMO = '1') " + "\r\n");
			// Only installments due on or before the cutoff date are kept.
			sql += " AND PC.ELIMINADO = 0 AND /*PD.SALDOAMORTI > 0 AND*/ CAST(PD.FECHAVCTO AS DATE) <= @desdefecha " + "\r\n";
			// Grouping by loan code gives one row per loan, which sums its outstanding
			// amortization.
			sql += " GROUP BY PC.PLAZO, pc.CODPRESTAMO ";
			try
			{
				cmd = new SqlCommand();
				cmd.Connection = cnn;
				cmd.CommandText = sql;
				cmd.Parameters.AddWithValue("@CodCliente", (object)CodCliente ?? DBNull.Value);
				// The date is sent as text, so it must be in a form the server can convert to a
				// date.
				cmd.Parameters.AddWithValue("@desdefecha", (object)desdefecha ?? DBNull.Value);
				da = new SqlDataAdapter(cmd);
				da.Fill(dt);
				result = dt;
			}
			catch (Exception ex)
			{
				// The exception is discarded and result stays null, but finally still closes the
				// connection.
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				ProjectData.ClearProjectError();
			}
			finally
			{
				ser.Cerrar(ref cnn);
			}
			return result;
		}
		/// <summary>
		/// Builds the same query and table as MakeTableCuotasNormalExcel, but for type code 4
		/// loans, and names its balance columns with an _E suffix.
		/// </summary>
		public DataTable MakeTableCuotasEmerExcel(string desdefecha, string CodCliente)
		{
			DataTable result = default(DataTable);
			dt.Rows.Clear();
			ser = new ABD();
			cnn = ser.Abrir();
			string sql = "";
			sql += " SELECT " + "\r\n";
			sql += " max(pc.CODCLIENTE) as CODCLIENTE, " + "\r\n";
			sql += (" CAST(LTRIM(RTRIM(MIN(PD.NUMCUOTA))+ '//' + RTRIM(PC.PLAZO)) AS VARCHAR) AS CUOTA, MAX(NUMCUOTA) AS NUMCUOTA, MAX(PORINTERES) AS PORINTERES, " + "\r\n");
			sql += (" MAX(PORSEGURO) AS PORSEGURO, MAX(PD.SALDOINTERES) AS SALDOINTERES_E, MAX(PD.SALDOAMORTI) AS SALDOAMORTI_E, MAX(PD.SALDOSEGURO) AS SALDOSEGURO_E, " + "\r\n");
			sql += (" MAX(PLAZO) AS PLAZO, CONVERT(VARCHAR, MAX(FECHAENTREGA), 103) AS FECHAENTREGA, MAX(PC.CAPITAL) AS SALDOCAPITAL, pc.CODPRESTAMO,  " + "\r\n");
			sql += (" MAX(pc.NUMPRESTAMO) AS NUMPRESTAMO" + ", MAX(PC.CODTIPOPRESTAMO) AS CODTIPOPRESTAMO, MAX(PD.AMORTIZACION) AS AMORTI1, SUM(PD.SALDOAMORTI) AS SALDOAMORTI_E1 " + "\r\n");
			sql += " FROM PRESTAMOCABECERA PC " + "\r\n";
			sql += " INNER JOIN PRESTAMODETALLE PD ON PC.CODPRESTAMO = PD.CODPRESTAMO " + "\r\n";
			sql += " WHERE SALDOCAPITAL > 0 AND PD.SALDOAMORTI > 0 " + "\r\n";
			sql += (" AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = @CodCliente AND PC.CODTIPOPRESTAMO = '4') " + "\r\n");
			sql += " AND PC.ELIMINADO = 0 AND /*PD.SALDOAMORTI > 0 AND*/ CAST(PD.FECHAVCTO AS DATE) <= @desdefecha " + "\r\n";
			sql += " GROUP BY PC.PLAZO, pc.CODPRESTAMO ";
			try
			{
				cmd = new SqlCommand();
				cmd.Connection = cnn;
				cmd.CommandText = sql;
				cmd.Parameters.AddWithValue("@CodCliente", (object)CodCliente ?? DBNull.Value);
				cmd.Parameters.AddWithValue("@desdefecha", (object)desdefecha ?? DBNull.Value);
				da = new SqlDataAdapter(cmd);
				da.Fill(dt);
				result = dt;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				ProjectData.ClearProjectError();
			}
			finally
			{
				ser.Cerrar(ref cnn);
			}
			return result;
		}
	}
}
