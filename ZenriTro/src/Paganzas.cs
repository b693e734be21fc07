/*
 * Records supplier payments in SQL Server, applies them to open purchase installments, reverses
 * those changes, and reads payment, cheque, retention, order and planilla data back. The write
 * methods Insertar, Insertar_Recibo, Insertar_Planilla, Modificar, Modificar_Recibo, Eliminar and
 * EliminarAplicacionRecibo each get a connection from Abrir and start a named transaction. They
 * run their statements through one command bound to that transaction, commit, and close in
 * finally; on failure they roll back and return 0 or false. Payment lines go to PAGANZAS,
 * identified by CODPAGANZAS together with MON_CODMONEDA and CODTIPOPAGO, and allocations go to
 * FACTURAPAGOAFECTADA and APLICACIONRECIBOPAGO; each allocation lowers FACTURAPAGAR.SALDOCUOTA,
 * and the reversals add it back. Amounts are spliced into SQL text after comma-decimal strings are
 * rewritten to dot decimals. The read methods share the instance fields cnn, dr, sql, da and ds,
 * and those returning a SqlDataReader do not close their connection.
 */
using System;
using System.Globalization;
using System.Data;
using System.Data.SqlClient;
using Microsoft.VisualBasic;

namespace ZenriTro
{
	public class Paganzas
	{
		/// <summary>
		/// Helper whose Descripcion_Tabla results supply the branch, voucher type, supplier and
		/// currency descriptions for the audit entries. Its Maximo result seeds the application
		/// number in Modificar and Modificar_Recibo.
		/// </summary>
		Funcion.Funcion sentfuncion;
		Funcion.Cadenas sentfuncion2;
		/// <summary>
		/// Writes the audit entry in Eliminar, EliminarAplicacionRecibo, Insertar_Recibo and
		/// Modificar_Recibo. It is handed the command that carries the open transaction, so its
		/// work can join the same commit or rollback as the payment changes.
		/// </summary>
		SentAuditoria.Auditoria auditoria;
		/// <summary>
		/// Holds the text of the statement being built. Methods overwrite it before they use it, so
		/// it carries nothing meaningful from one call to the next.
		/// </summary>
		string sql;
		SqlCommand cmd;
		DataSet ds;
		/// <summary>
		/// Shared reader slot. The write methods reuse it for short lookups that they close
		/// straight away. The query methods store the reader they return here and leave it open, so
		/// a later call on the same instance replaces the reference while the caller may still be
		/// reading the old one.
		/// </summary>
		SqlDataReader dr;
		SqlDataReader dar;
		SqlDataAdapter da;
		/// <summary>
		/// Connection slot shared by all methods. Each call first assigns a new SqlConnection and
		/// then the one returned by Abrir. The write methods and most fill methods hand it to
		/// Cerrar by reference when they finish.
		/// </summary>
		SqlConnection cnn;
		/// <summary>
		/// Only Eliminar and EliminarAplicacionRecibo assign this field. Insertar, Modificar,
		/// Insertar_Recibo, Modificar_Recibo and Insertar_Planilla declare a local myTrans that
		/// hides it.
		/// </summary>
		SqlTransaction myTrans;
		/// <summary>
		/// Connection helper used by the insert and modify methods and by several readers.
		/// CargarChequeRecibo and DsCheques replace it with a new BD.ABD, so later calls on this
		/// instance use that replacement.
		/// </summary>
		BD.ABD ser;
		string strFecha;
		CultureInfo formato;
		DateTime fecha;
		DateTime b;
		/// <summary>
		/// Reused result tables. DsRecorrerFacturasAfectadasDeOP and DsRecorrerCuotasDeFP clear and
		/// refill these same instances, so a table returned by an earlier call changes when the
		/// method runs again.
		/// </summary>
		DataTable dtFacAfectadas;
		DataTable dtCuotas;

		/// <summary>
		/// Creates the helpers and the two reusable tables. No connection is opened here, because
		/// each method obtains its own through Abrir.
		/// </summary>
		public Paganzas ()
		{
			this.sentfuncion = new Funcion.Funcion ();
			this.sentfuncion2 = new Funcion.Cadenas ();
			this.auditoria = new SentAuditoria.Auditoria ();
			this.ser = new BD.ABD ();
			this.formato = new CultureInfo ("es-PY", true);
			this.dtFacAfectadas = new DataTable ("DESCRIPCION");
			this.dtCuotas = new DataTable ("CUOTAS");
		}

		//Metodo para Insertar en la table
		public long Insertar(long CodUsuario, long CodSucursal, long CodEmpresa, long CodComprobante, string NumComprobante, string TipoPago, string FECHAPAGO, string TotalDescuento, long CodMoneda, string Cotizacion1MR, string Cotizacion2MR, long CodProveedor, DataTable detFormaPago, DataTable DetFactura, DataTable DetCheque, int canDecimalRecibo, string Vuelto)
		{
			// Creates a new payment numbered MAX(CODPAGANZAS)+1 and spends each payment-form row
			// across the DetFactura installments in order, then stores the cheques. It returns the
			// new number, or 0 after a rollback. One PAGANZAS row is written per distinct currency
			// and payment type, and IMPORTE and SALDO start equal. The budget for installments is
			// each form's importeMonedaPrincipal, while the amount recorded against an installment
			// is in the invoice currency. DetFactura's Importe column is reduced in place, so
			// afterwards the caller's table shows what remains owed.
			long codAfecFactCUOTA = 0;
			int exi = 0;

			// The SqlConnection built here is discarded at once, because the next line replaces
			// cnn with the connection from ser.Abrir. That connection must come back open, or
			// BeginTransaction fails.
			this.cnn = new SqlConnection();
			cnn = ser.Abrir();
			SqlCommand myCommand = cnn.CreateCommand();
			long maximo;
			long codigoCompras;

			//Iniciando Transaccion
			SqlTransaction myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "GeneraPago");

			//Seteamos la conexion.
			myCommand.Connection = this.cnn;
			// SqlClient refuses to run a command on a connection with a pending local transaction
			// unless the command's Transaction is set to it. This binding therefore has to come
			// before the first ExecuteScalar.
			myCommand.Transaction = myTrans;

			try {
				int canDec;
				int CodSucRec;

				// Inside the transaction, UPDLOCK with HOLDLOCK keeps the scanned range locked
				// until commit or rollback. A concurrent transaction running the same statement
				// waits instead of reading the same maximum. With an empty table, ISNULL turns the
				// NULL maximum into 0, so the first payment gets number 1.
				myCommand.CommandText = "SELECT ISNULL(MAX(CODPAGANZAS),0) + 1 FROM PAGANZAS WITH (UPDLOCK, HOLDLOCK)";
				maximo = Convert.ToInt64 (myCommand.ExecuteScalar ());
				decimal ImporteAux, ImporteMonCobro;
				int ContLoop;
				decimal Cotizacion;
				string cot;
				int existenciadCob;
				decimal cotizacionComp;
				string campo;
				int codmonpago;
				int VarControl;

				VarControl = 0;
				ContLoop = 0;
				CodSucRec = 0;

				//validamos si existe en el detalle de la forma de pago
				if (detFormaPago.Rows.Count > 0) {

					// Row i is one payment form. Its lookup, its insert or update, and its
					// installment allocation all finish before row i+1 starts. The allocation
					// position ContLoop and the flag VarControl carry over from one form to the
					// next.
					for (int i = 0; i <= (detFormaPago.Rows.Count - 1); i++) {

						campo = Convert.ToString (detFormaPago.Rows [i] ["importe"]);

						//verificamos que exista el recibo base activos
						//si no existe grabamos, sino actualizamos los valores del recibo.
						this.sql = "select isnull(CODPAGANZAS,0) as existe " + " from PAGANZAS " + " where CODPAGANZAS = " + Convert.ToString (maximo) + "" + " and MON_CODMONEDA = " + detFormaPago.Rows [i] ["CodMoneda"] + 
							" and CODTIPOPAGO = " + detFormaPago.Rows [i] ["CodTipoPago"] + " AND CODEMPRESA = " + CodEmpresa + "";

						myCommand.CommandText = sql;
						dr = myCommand.ExecuteReader ();
						existenciadCob = 0;

						// When the lookup finds no row, Read returns false and reading
						// dr["existe"] throws. The empty catch absorbs that, existenciadCob stays
						// 0, and a missing row leads to the INSERT branch. The reader is closed in
						// finally because the connection cannot run another statement while a
						// reader on it is open.
						try {
							dr.Read ();
							if (Convert.ToInt64 (dr ["existe"]) == 0) {
								existenciadCob = 0;
							}else {
								existenciadCob = 1;
							}
						}catch { 
						}finally {
							dr.Close ();
						}
						// Rewrites comma-decimal text into the dot-decimal form a SQL literal
						// needs. For example, "1.234.567,50" loses its dots to become "1234567,50"
						// and then becomes "1234567.50". A value already written with a dot as the
						// decimal separator would lose that dot, so these columns are expected in
						// comma-decimal form.
						campo = campo.Replace (".", "");
						campo = campo.Replace (",", ".");
						cot = Convert.ToString (detFormaPago.Rows [i] ["cotizacion1"]);
						string campo1 = Convert.ToString (detFormaPago.Rows [i] ["cotizacion2"]);
						cot = cot.Replace (".", "");
						cot = cot.Replace (",", ".");
						campo1 = campo1.Replace (".", "");
						campo1 = campo1.Replace (",", ".");

						//grabamos en la tabla cobranza
						if (existenciadCob == 0) {
							this.sql = "";
							// IMPORTE and SALDO both start at the same campo value, and the UPDATE
							// branch raises both by the same amount, so this method keeps them
							// equal for the row. COTIZACION1 and COTIZACION2 come from the
							// payment-form row. The receipt-currency quotes and the remaining text
							// values travel as parameters.
							this.sql = "INSERT INTO PAGANZAS(CODPAGANZAS, CODUSUARIO, CODEMPRESA, CODTIPOPAGO, CODPROVEEDOR, " +
							" MON_CODMONEDA, CODSUCURSAL, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, " +
							" TOTALDESCUENTO, TIPPAGO, IMPORTE, SALDO, FECHAPAGO, COTIZACION1, COTIZACION2, COTIZACION1MR, COTIZACION2MR, " +
							" FECGRA, VUELTOMR)VALUES(" +
							maximo + ", " + CodUsuario + ", " + CodEmpresa + ", " + 
							detFormaPago.Rows [i] ["CodTipoPago"] + ", " + CodProveedor + ", " + 
							detFormaPago.Rows [i] ["CODMONEDA"] + ",  " + CodSucursal + ", " + CodMoneda + ", " + 
							CodComprobante + ", @NUMCOMPROBANTE, @TOTALDESCUENTO, @TIPPAGO, " + campo + 
							", " + campo + ", @FECHAPAGO,   " +
							cot + ", " + campo1 + ", @COTIZACION1MR , " +
							"@COTIZACION2MR ,  GETDATE(), @VUELTOMR)";

							myCommand.CommandText = sql;
							myCommand.Parameters.AddWithValue ("@NUMCOMPROBANTE", NumComprobante ?? "");
							myCommand.Parameters.AddWithValue ("@TOTALDESCUENTO", TotalDescuento ?? "");
							myCommand.Parameters.AddWithValue ("@TIPPAGO", TipoPago ?? "");
							myCommand.Parameters.AddWithValue ("@FECHAPAGO", FECHAPAGO ?? "");
							myCommand.Parameters.AddWithValue ("@COTIZACION1MR", Cotizacion1MR ?? "");
							myCommand.Parameters.AddWithValue ("@COTIZACION2MR", Cotizacion2MR ?? "");
							myCommand.Parameters.AddWithValue ("@VUELTOMR", Vuelto ?? "");
							myCommand.ExecuteNonQuery ();
							// Parameters stay attached to myCommand after it runs. Clearing them
							// here stops the next iteration from adding a second copy of each
							// name. It also stops later statements on this command from carrying
							// these parameters.
							myCommand.Parameters.Clear ();
						}else {
							this.sql = "";
							// Reached when an earlier form row in this same call already inserted
							// the PAGANZAS row for this currency and payment type; maximo is new
							// to this transaction, so no other row can match. The amounts add up:
							// two cash rows of 100 and 50 in one currency leave IMPORTE and SALDO
							// at 150.
							this.sql = "UPDATE PAGANZAS SET IMPORTE = IMPORTE + " + campo + ", " +
							"SALDO = SALDO + " + campo + " " +
							"WHERE CODPAGANZAS = " + Convert.ToString (maximo) + "" + " and MON_CODMONEDA = " + detFormaPago.Rows [i] ["CodMoneda"] + 
								" and CODTIPOPAGO = " + detFormaPago.Rows [i] ["CodTipoPago"] + " AND CODEMPRESA = " + CodEmpresa + "";
							myCommand.CommandText = sql;
							myCommand.ExecuteNonQuery ();
						}

						//VERIFICO QUE EXISTA LA FACTURA BASE
						if (DetFactura.Rows.Count > 0) {
							// ImporteMonCobro is what this payment form may spend on installments,
							// in the principal currency. ImporteAux is the same payment in its own
							// currency and caps installments that share that currency.
							ImporteMonCobro = Convert.ToDecimal (detFormaPago.Rows [i] ["importeMonedaPrincipal"]);
							canDec = Convert.ToInt32 (detFormaPago.Rows [i] ["DecimalMonedaPrincipal"]);

							//apliacamos al primero
							ImporteAux = Convert.ToDecimal (detFormaPago.Rows [i] ["importe"]);
							codmonpago = Convert.ToInt32 (detFormaPago.Rows [i] ["Codmoneda"]);

							// After a form ran out (VarControl 1), ContLoop holds the index of the
							// first row it did not touch. Stepping back one row lets the next form
							// resume at the last installment touched, which may still carry a
							// remainder. Rows already settled have Importe 0 and are passed over
							// by the importecuota check.
							if (VarControl != 0) {
								//me posiciono en la ultima
								if (ContLoop > 0) {
									ContLoop = (ContLoop - 1);
								}
							}

							for (int z = (ContLoop); z <= (DetFactura.Rows.Count - 1); z++) {
								ContLoop = z;
								// The budget is checked before row z is touched. Once it reaches
								// 0, the loop stops at the first untouched row and sets VarControl
								// for the step back above.
								if (ImporteMonCobro > 0) {

									VarControl = 0;

									long monedacompra;
									decimal cotacompra;
									decimal importecuota;
									decimal saldodolar;
									long cuo;
									decimal dia;
									int cantidaddecimales;
									decimal ImportesCuota;
									monedacompra = Convert.ToInt64 (DetFactura.Rows [z] ["CODMONEDA"]);
									cotacompra = Convert.ToDecimal (DetFactura.Rows [z] ["COTIZACIONDEBITO"]);
									importecuota = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]);
									saldodolar = Convert.ToDecimal (DetFactura.Rows [z] ["SALDOMONEDAPRINCIPAL"]);
									cuo = Convert.ToInt64 (DetFactura.Rows [z] ["CUOTA"]);
									dia = Convert.ToDecimal (DetFactura.Rows [z] ["CotizacionDia"]);
									cantidaddecimales = Convert.ToInt32 (DetFactura.Rows [z] ["CantidadDecimales"]);

									// Rows whose remaining Importe is 0 or less are left alone.
									// This is how installments settled by an earlier payment form
									// in this call are skipped.
									if (importecuota > 0) {
										//--- pago en moneda de factura
										if (codmonpago == monedacompra) {
											// Same-currency case: the payment caps the installment
											// in its own currency, and then the principal-currency
											// value is checked against the budget. Example with
											// importecuota 100, ImporteAux 150, cotacompra 7000, 0
											// decimals and ImporteMonCobro 1050000: ImportesCuota
											// stays 100 and ImporteAux drops to 50. Then 100*7000
											// = 700000 fits, the budget falls to 350000, and 100
											// is both recorded and subtracted from the
											// installment.
											ImportesCuota = importecuota;
											if (ImportesCuota > ImporteAux) {
												ImportesCuota = ImporteAux;
												ImporteAux = 0;
											}else if (ImportesCuota <= ImporteAux) {
												ImporteAux = (ImporteAux - ImportesCuota);
												exi = 1;
											}

											cotizacionComp = ImportesCuota;
											// Math.Round with a digit count uses banker's rounding
											// by default (MidpointRounding.ToEven). A product of
											// 2.5 at 0 decimals therefore becomes 2, not 3.
											ImportesCuota = Math.Round (cotizacionComp * cotacompra, cantidaddecimales);
											if (ImportesCuota > ImporteMonCobro) {
												ImportesCuota = ImporteMonCobro;
												ImporteMonCobro = 0;
											}else if (ImportesCuota <= ImporteMonCobro) {
												ImporteMonCobro = (ImporteMonCobro - ImportesCuota);
												exi = 1;
											}
											Cotizacion = cotizacionComp;
											ImportesCuota = cotizacionComp;
										}else {
											//--- pago no es en moneda de factura
											ImportesCuota = importecuota;
											// Other-currency case: the installment is valued in
											// the principal currency with the invoice quote,
											// capped by the remaining budget, and converted back.
											// With importecuota 100, cotacompra 7000 and
											// ImporteMonCobro 350000, the value 700000 exceeds the
											// budget. So 350000 is taken, the budget becomes 0,
											// and Cotizacion is 350000/7000 = 50, which pays half
											// the installment.
											ImportesCuota = Math.Round (ImportesCuota * cotacompra, cantidaddecimales);
											if (ImportesCuota > ImporteMonCobro) {
												ImportesCuota = ImporteMonCobro;
												ImporteMonCobro = 0;
											}else if (ImportesCuota <= ImporteMonCobro) {
												ImporteMonCobro = (ImporteMonCobro - ImportesCuota);
												exi = 1;
											}
											Cotizacion = Math.Round (ImportesCuota / cotacompra, cantidaddecimales);
											ImportesCuota = Math.Round (ImportesCuota / cotacompra, cantidaddecimales);
										}
										
										// exi becomes 1 the first time any comparison fits within
										// the remaining amount, and nothing in this method resets
										// it. Once it is set, the recorded amount is capped at the
										// installment's remaining Importe, so a rounded conversion
										// of 100.01 against a remainder of 100 is cut back to 100.
										if (exi == 1) {
											if (importecuota < Cotizacion) {
												Cotizacion = importecuota;
												ImportesCuota = importecuota;
											}
										}

										String moncupon;
										moncupon = Convert.ToString (detFormaPago.Rows [i] ["CodMoneda"]);

										// ImportesCuota feeds FACTURAPAGOAFECTADA.IMPORTE, and
										// Cotizacion feeds the SALDOCUOTA reduction. Both pass
										// through the comma-to-dot rewrite, which gives a dot
										// decimal only when Convert.ToString writes the decimal
										// with a comma under the current culture.
										campo = Convert.ToString (ImportesCuota);
										cot = Convert.ToString (Cotizacion);
										campo = campo.Replace (".", "");
										campo = campo.Replace (",", ".");

										cot = cot.Replace (".", "");
										cot = cot.Replace (",", ".");

										this.sql = "";
										this.sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA ";

										myCommand.CommandText = sql;
										// The next allocation number is MAX+1, read inside the
										// transaction, so rows inserted earlier in this call are
										// counted. On an empty table MAX is NULL, Convert.ToInt64
										// on DBNull throws, the empty catch keeps the previous
										// value, and a value still at 0 becomes 1. With MAX 41,
										// the next number is 42.
										dr = myCommand.ExecuteReader();
										try
										{
											dr.Read();
											codAfecFactCUOTA = (Convert.ToInt64(dr["MAXAFECTADA"]) + 1);
										}
										catch
										{
										}
										finally
										{
											dr.Close();
											if (codAfecFactCUOTA == 0)
											{
												codAfecFactCUOTA = 1;
											}
										}
					
										this.sql = "";
										// Links payment maximo, with this form's payment type and
										// currency, to purchase CodCompra and installment Cuota.
										// The amount recorded is in the invoice currency.
										this.sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, "+
										"CODCOMPRA, CODPAGANZAS, CODTIPOPAGO, CODMONEDA, IMPORTE, FECGRA) VALUES(" + 
										codAfecFactCUOTA + ", " + CodUsuario + ", " + CodEmpresa + ", " + DetFactura.Rows[z]["Cuota"] + ", " + 
										DetFactura.Rows [z] ["CodCompra"] + " , " + maximo + ",  " +
										detFormaPago.Rows [i] ["CodTipoPago"] + ", " + detFormaPago.Rows [i] ["CodMoneda"] + ", " + campo + ", Getdate())";
										myCommand.CommandText = sql;
										myCommand.ExecuteNonQuery ();

										this.sql = "";
										// Lowers the installment balance by Cotizacion. Eliminar
										// later adds DetFactura's Importe back to the same
										// CODCOMPRA and NUMEROCUOTA when a payment is removed.
										this.sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " + 
										cot + 
										" WHERE CODCOMPRA = " + DetFactura.Rows [z] ["CodCompra"] + 
										" AND NUMEROCUOTA = " + DetFactura.Rows [z] ["Cuota"] + "";
										myCommand.CommandText = sql;
										myCommand.ExecuteNonQuery ();

										// Mirrors the SALDOCUOTA reduction in the caller's table,
										// so the next payment form sees the reduced Importe. For
										// example, 100 less 50 leaves 50 for the next form to pay.
										DetFactura.Rows [z] ["Importe"] = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]) - Cotizacion;
									}

								}else {
									// Budget exhausted. VarControl 1 tells the next payment-form
									// row to move ContLoop back one place before it resumes.
									VarControl = 1;
									break;
								}
							}

						}

					}
					//grabamos la tabla cheque
					if (DetCheque.Rows.Count > 0) {
						// Cheques are stored once all payment forms are handled. Each one carries
						// maximo as CODPAGANZAS, its own currency as PAG_CODMONEDA, and the
						// method's CodMoneda as CODMONEDA.
						long numcoc = 1;
						for (int y = 0; y <= (DetCheque.Rows.Count - 1); y++) {

							campo = Convert.ToString (DetCheque.Rows [y] ["importe"]);
							campo = campo.Replace (".", "");
							campo = campo.Replace (",", ".");
							string dorsal = Convert.ToString (DetCheque.Rows [y] ["cotizacion1"]);
							string dorsal2 = Convert.ToString (DetCheque.Rows [y] ["cotizacion2"]);
							this.sql = "";
							this.sql = "INSERT INTO CHEQUEEMITIDO(CODEMPRESA, NUMEROCHEQUE, CODUSUARIO, CODMONEDA, "+
							" CODSUCURSAL, CODPAGANZAS, PAG_CODMONEDA, CODTIPOPAGO, CODBANCO, " +
							" FECHAVCTO, IMPORTE, BENEFICIARIO, COTIZACION1, COTIZACION2, " +
							" FECGRA)  VALUES (" + CodEmpresa + ", " +
							"@NUMEROCHEQUE," +
							CodUsuario + " ,  " +
							CodMoneda + ", " + CodSucursal + ", " +
							maximo + ", " + DetCheque.Rows [y] ["codmoneda"] + " ,   " +
							DetCheque.Rows [y] ["codTipoFP"] + ",  " + DetCheque.Rows [y] ["codbanco"] + ", " +
							"@FECHAVCTO, " + campo + ", " +
							"@BENEFICIARIO, " +
							"@COTIZACION1, " +
							"@COTIZACION2,  GETDATE() )";

							myCommand.CommandText = sql;
							myCommand.Parameters.AddWithValue ("@NUMEROCHEQUE", Convert.ToString (DetCheque.Rows [y] ["numerocheque"]));
							myCommand.Parameters.AddWithValue ("@FECHAVCTO", Convert.ToString (DetCheque.Rows [y] ["Vencimiento"]));
							myCommand.Parameters.AddWithValue ("@BENEFICIARIO", Convert.ToString (DetCheque.Rows [y] ["Beneficiario"]));
							// The cheque quotes go through Funcion.Cadenas.Reemplazar with "," and
							// "." as arguments and are sent as parameters. The cheque importe, by
							// contrast, is rewritten and spliced into the SQL text.
							myCommand.Parameters.AddWithValue ("@COTIZACION1", Convert.ToString (Funcion.Cadenas.Reemplazar (dorsal, ",", ".")));
							myCommand.Parameters.AddWithValue ("@COTIZACION2", Convert.ToString (Funcion.Cadenas.Reemplazar (dorsal2, ",", ".")));
							myCommand.ExecuteNonQuery ();
							myCommand.Parameters.Clear ();
						}
					}

				}

				// Commit is reached only if every statement above succeeded. The new number is
				// returned only after it, so a nonzero result refers to committed rows.
				myTrans.Commit ();
				codigoCompras = maximo;

			}catch (Exception e) {

				// The failure message is shown before the rollback attempt. It is shown again
				// after the attempt when the rollback succeeds, or when it fails after the
				// transaction has lost its connection.
				Interaction.MsgBox (e.Message, MsgBoxStyle.OkOnly);

				try {
					// Rolls back by the name given to BeginTransaction. If that throws a
					// SqlException while the transaction still has a connection, its message is
					// shown and 0 is returned; finally still closes the connection.
					myTrans.Rollback ("GeneraPago");
				}catch (SqlException ex) {
					if (myTrans.Connection != null) {
						Interaction.MsgBox ("Error\r\n" + ex.Message, MsgBoxStyle.OkOnly);
						codigoCompras = 0;
						return codigoCompras;
					}
				}
				Interaction.MsgBox ("Error\r\n" + e.Message, MsgBoxStyle.OkOnly);
				codigoCompras = 0;
			}finally {
				// Runs on success, on failure and on the early return alike. The connection is
				// closed and then passed by ref to Cerrar, which may reassign this.cnn.
				cnn.Close ();
				ser.Cerrar (ref this.cnn);
			}
			return codigoCompras;
		}

		//Metodo para Eliminar en la table 
		public bool Eliminar(string valor_de_la_clave_primaria, DataTable DetFactura, long codSucursal, long codEmpresa, long codProveedor, long codComprobante, string Num, long Moneda, string Cotizacion1, string Cotizacion2, long codUsuario, string fechaMovimiento, string Importe)
		{
			// Deletes a payment identified by valor_de_la_clave_primaria, in one transaction. It
			// first restores the balance of each installment listed in DetFactura, then deletes
			// the payment's rows, then writes an audit entry. It returns true on commit and false
			// after any failure. The amount restored for a row is that row's Importe, so
			// DetFactura has to hold the applied amounts per CodCompra and Cuota.
			this.cnn = new SqlConnection();
			BD.ABD auto = new BD.ABD ();
			cnn = auto.Abrir ();
			SqlCommand myCommand = cnn.CreateCommand();

			//Iniciando Transaccion
			myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "PAGANZASEliminar");

			//Seteamos la conexion.
			myCommand.Connection = this.cnn;
			myCommand.Transaction = myTrans;

			bool result;
			decimal ImporteAplicado, Cotizacion, importecuotacuotac;
			string Cotizacion1s;
			try {
				//devolvemos el saldo de las cuotas afectadas
				if (DetFactura.Rows.Count > 0) {
					// Adds the row's Importe back to SALDOCUOTA; an installment with balance 30
					// and an applied 70 returns to 100. The amount is formatted and rewritten from
					// comma to dot before it is spliced in, as in Insertar.
					for (int i = 0; i <= (DetFactura.Rows.Count - 1); i++) {

						ImporteAplicado = Convert.ToDecimal (DetFactura.Rows [i] ["Importe"]);
						Cotizacion = Convert.ToDecimal (DetFactura.Rows [i] ["CotizacionDebito"]);
						importecuotacuotac = Convert.ToDecimal (DetFactura.Rows [i] ["Importe"]);
						Cotizacion1s = Convert.ToString (ImporteAplicado);
						Cotizacion1s = Cotizacion1s.Replace (".", "");
						Cotizacion1s = Cotizacion1s.Replace (",", ".");

						this.sql = "";
						this.sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA+ " + Cotizacion1s + " " +
							"WHERE CODCOMPRA = " + DetFactura.Rows [i] ["CodCompra"] + " AND NUMEROCUOTA = " + DetFactura.Rows [i] ["Cuota"] + "";
						myCommand.CommandText = sql;
						myCommand.ExecuteNonQuery ();
					}

				}

				// The @CODPAGANZAS parameter is added once and reused by the four DELETE
				// statements, because the command keeps its parameters when CommandText changes.
				// Trim removes surrounding spaces from the key text.
				myCommand.Parameters.AddWithValue ("@CODPAGANZAS", valor_de_la_clave_primaria.Trim ());

				this.sql = "";
				// Rows in CHEQUEEMITIDO, FACTURAPAGOAFECTADA and ORDENPAGOAFECTADAS that carry
				// this payment number are removed first, and PAGANZAS goes last. Every PAGANZAS
				// line with the number is deleted, whatever its currency or payment type.
				this.sql = "DELETE FROM CHEQUEEMITIDO WHERE CODPAGANZAS = @CODPAGANZAS";
				myCommand.CommandText = sql;
				myCommand.ExecuteNonQuery ();

				//SENTENCIA PARA ELIMINAR EN FACTURAS PAGADAS DE RECIBO DE COBRANZA- ELIMINAR EL RECIBO SIN APLICACIONRECIBOPAGO
				this.sql = "";
				this.sql = "DELETE FROM FACTURAPAGOAFECTADA WHERE CODPAGANZAS = @CODPAGANZAS";
				myCommand.CommandText = sql;
				myCommand.ExecuteNonQuery ();

				this.sql = "";
				this.sql = "DELETE FROM ORDENPAGOAFECTADAS WHERE CODPAGANZAS = @CODPAGANZAS";
				myCommand.CommandText = sql;
				myCommand.ExecuteNonQuery ();

				this.sql = "";
				this.sql = "DELETE FROM PAGANZAS WHERE CODPAGANZAS = @CODPAGANZAS";
				myCommand.CommandText = sql;
				myCommand.ExecuteNonQuery ();
				myCommand.Parameters.Clear ();

				// The audit entry is built from descriptions looked up by code (branch, voucher
				// type, supplier name, currency) plus the caller's number, quotes, date and
				// amount. It is given myCommand, which carries the transaction, before the commit.
				auditoria.InsertarMovimiento ("Pagos a Proveedores", 
				sentfuncion.Descripcion_Tabla ("DESSUCURSAL", 
				"SUCURSAL", "CODSUCURSAL", 
				Convert.ToString (codSucursal), codEmpresa), 
				sentfuncion.Descripcion_Tabla ("DESCOMPROBANTE", 
				"TIPOCOMPROBANTE", "CODCOMPROBANTE", 
				Convert.ToString (codComprobante), codEmpresa) + " Cliente = " + 
				sentfuncion.Descripcion_Tabla ("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", 
				"PROVEEDOR", "CODPROVEEDOR", 
				Convert.ToString (codProveedor), codEmpresa), Num, 
				sentfuncion.Descripcion_Tabla ("DESMONEDA", 
				"MONEDA", "CODMONEDA", 
				Convert.ToString (Moneda), codEmpresa), 
				Cotizacion1, Cotizacion2, 
				fechaMovimiento, fechaMovimiento, "", Importe, 
				Convert.ToString (DetFactura.Rows.Count), 0, 0, 1, codUsuario, codEmpresa, myCommand);

				myTrans.Commit ();
				result = true;
			}catch (Exception) {
				// Failures here show no message unless the rollback itself throws a SqlException
				// while still connected; otherwise the method quietly returns false.
				try {
					myTrans.Rollback ("PAGANZASEliminar");
				}catch (SqlException ex) {
					if (myTrans.Connection != null) {
						Interaction.MsgBox ("Error\r\n" + ex.Message, MsgBoxStyle.OkOnly);
						result = false;
						return result;
					}
				}
				result = false;
			}finally {
				cnn.Close ();
				auto.Cerrar (ref this.cnn);
			}
			return result;
		}

		//Metodo para Modificar en a table
		public bool Modificar(long CodCobranza, long CodUsuario, long CodSucursal, long CodEmpresa, long CodComprobante, string NumComprobante, string TipoCobro, string FechaCobro, decimal  TotalDescuento, long CodMonedaCobro, string Cotizacion1MR, string Cotizacion2MR, long CodCliente, DataTable detFormaCobro, DataTable DetFactura, DataTable DetCheque, DataTable DetTarjeta, DataTable DetNCredito, DataTable DetDefinido, int canDecimalRecibo, decimal  Vuelto)
		{
			// Applies an existing payment CodCobranza to the installments in DetFactura, spending
			// each detFormaCobro row's SaldoFC in the principal currency. For each installment it
			// lowers PAGANZAS.SALDO in the payment currency, inserts FACTURAPAGOAFECTADA and
			// APLICACIONRECIBOPAGO rows, and lowers SALDOCUOTA, all in one transaction. It returns
			// true on commit. Every application row written by one call shares the CODAPLICACION
			// value computed before the try.
			long codAfecFactCUOTA = 0;
			int exi = 0;

			this.cnn = new SqlConnection ();
			cnn = ser.Abrir ();
			SqlCommand myCommand = cnn.CreateCommand();
			long maximo;

			//Iniciando Transaccion
			SqlTransaction myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "GeneraCobro");

			//Seteamos la conexion.
			myCommand.Connection = this.cnn;
			myCommand.Transaction = myTrans;

			// The application number is one more than the value sentfuncion.Maximo returns for
			// CODAPLICACION in APLICACIONRECIBOPAGO, and a sum of 0 becomes 1. It is obtained
			// through sentfuncion rather than through myCommand.
			maximo = (sentfuncion.Maximo ("CODAPLICACION", "APLICACIONRECIBOPAGO") + 1);
			if (maximo == 0) {
				maximo = 1;
			}

			bool result;
			try {
				int canDec;
				int ContLoop;
				int VarControl;
				decimal ImporteAux;
				decimal Cotizacion;
				string cot;
				string CotizacionHoy;
				string campo;
				string tipoval;

				VarControl = 0;
				ContLoop = 0;

				//validamos si existe en el detalle de la forma de cobro
				if (detFormaCobro.Rows.Count > 0) {

					// Row i is one payment form. Its four quote strings are rewritten to dot
					// decimals here so they can be spliced into the APLICACIONRECIBOPAGO insert.
					for (int i = 0; i <= (detFormaCobro.Rows.Count - 1); i++) {

						campo = Convert.ToString (detFormaCobro.Rows [i] ["importe"]);
						campo = campo.Replace (".", "");
						campo = campo.Replace (",", ".");

						// Cotizacion1HD is the payment form's own quote. It divides the
						// principal-currency amount to give the amount taken from that form's
						// PAGANZAS line. If the column holds text, Convert.ToDecimal parses it
						// with the current culture, unlike the string quotes beside it, which are
						// rewritten by hand.
						decimal Cotizacion1HD = Convert.ToDecimal (detFormaCobro.Rows [i] ["cotizacion1"]);
						decimal Cotizacion2HD = Convert.ToDecimal (detFormaCobro.Rows [i] ["cotizacion2"]);

						CotizacionHoy = Convert.ToString (detFormaCobro.Rows [i] ["cotizacion1hoy"]);
						String Cotizacion2hoy = Convert.ToString (detFormaCobro.Rows [i] ["cotizacion2hoy"]);

						string cotizacion1HoyHd = Convert.ToString (detFormaCobro.Rows [i] ["cotizacion1recibohoy"]);
						String CotizacionRecibo2 = Convert.ToString (detFormaCobro.Rows [i] ["cotizacion2recibohoy"]);

						int CantidadDecimales;
						CantidadDecimales = Convert.ToInt32 (detFormaCobro.Rows [i] ["CantidadDecimales"]);

						CotizacionHoy = CotizacionHoy.Replace (".", "");
						CotizacionHoy = CotizacionHoy.Replace (",", ".");

						Cotizacion2hoy = Cotizacion2hoy.Replace (".", "");
						Cotizacion2hoy = Cotizacion2hoy.Replace (",", ".");

						cotizacion1HoyHd = cotizacion1HoyHd.Replace (".", "");
						cotizacion1HoyHd = cotizacion1HoyHd.Replace (",", ".");

						CotizacionRecibo2 = CotizacionRecibo2.Replace (".", "");
						CotizacionRecibo2 = CotizacionRecibo2.Replace (",", ".");

						this.sql = "";
						//apliacamos al primero

						if (DetFactura.Rows.Count > 0) {

							// SaldoFC is what remains of this payment form in the principal
							// currency, and it is the budget for the installment loop below.
							ImporteAux = Convert.ToDecimal (detFormaCobro.Rows [i] ["SaldoFC"]);
							canDec = Convert.ToInt32 (detFormaCobro.Rows [i] ["DecimalMonedaPrincipal"]);

							if (VarControl != 0) {
								//me posiciono en la ultima
								if (ContLoop > 0) {
									ContLoop = (ContLoop - 1);
								}
							}

							if (ContLoop == DetFactura.Rows.Count) {
								break;
							}

							for (int z = (ContLoop); z <= (DetFactura.Rows.Count - 1); z++) {
								ContLoop = z;

								if (ImporteAux > 0) {

									VarControl = 0;

									long monedacompra;
									decimal cotacompra;
									decimal importecuota;
									decimal saldodolar;
									long cuo;
									decimal dia;
									int cantidaddecimales;
									monedacompra = Convert.ToInt64 (DetFactura.Rows [z] ["CODMONEDA"]);
									cotacompra = Convert.ToDecimal (DetFactura.Rows [z] ["COTIZACIONDEBITO"]);
									importecuota = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]);
									saldodolar = Convert.ToDecimal (DetFactura.Rows [z] ["SALDOMONEDAPRINCIPAL"]);
									cuo = Convert.ToInt64 (DetFactura.Rows [z] ["CUOTA"]);
									dia = Convert.ToDecimal (DetFactura.Rows [z] ["CotizacionDia"]);
									cantidaddecimales = Convert.ToInt32 (DetFactura.Rows [z] ["CantidadDecimales"]);

									if (importecuota > 0) {

										decimal importescuota;
										importescuota = importecuota;
										// Values the remaining installment in the principal
										// currency and caps it at the budget. Example with
										// importecuota 100, cotacompra 7000, 2 decimals,
										// Cotizacion1HD 7000 and SaldoFC 1400000: importescuota is
										// 700000.00, which fits, and the budget drops to 700000.
										// ImporteFinal is then 100.00, taken from PAGANZAS.SALDO,
										// and Cotizacion is 100.00, taken from SALDOCUOTA.
										importescuota = Math.Round (importescuota * cotacompra, cantidaddecimales);
										if (importescuota > ImporteAux) {
											importescuota = ImporteAux;
											ImporteAux = 0;
										}else if (importescuota <= ImporteAux) {
											ImporteAux = (ImporteAux - importescuota);
											exi = 1;
										}

										// ImporteFinal converts with the payment form's quote and
										// that form's CantidadDecimales. Cotizacion converts back
										// with the invoice quote and the invoice's decimals. With
										// different quotes the two amounts differ: 700000 gives
										// 100 for the invoice at 7000, but 98.59 for the payment
										// at 7100.
										decimal ImporteFinal = Math.Round (importescuota / Cotizacion1HD, CantidadDecimales);
										Cotizacion = Math.Round (importescuota / cotacompra, cantidaddecimales);
										importescuota = Math.Round (importescuota / cotacompra, cantidaddecimales);

										if (exi == 1) {
											if (importecuota < Cotizacion) {
												Cotizacion = importecuota;
												importescuota = importecuota;
											}
										}

										campo = Convert.ToString (importescuota);
										tipoval = Convert.ToString (Cotizacion);
										cot = Convert.ToString (ImporteFinal);
										campo = campo.Replace (".", "");
										campo = campo.Replace (",", ".");
										tipoval = tipoval.Replace (".", "");
										tipoval = tipoval.Replace (",", ".");
										cot = cot.Replace (".", "");
										cot = cot.Replace (",", ".");

										//Aplicamos cotizacion HOY
										this.sql = "";
										// Lowers by ImporteFinal the SALDO of the PAGANZAS line
										// that matches this form's currency and CodTipoCobro. The
										// payment's other lines keep their balance.
										this.sql = "" +			
										"UPDATE PAGANZAS SET SALDO = SALDO - " + cot + " " +
										"WHERE CODPAGANZAS = " + Convert.ToString (CodCobranza) + " and MON_CODMONEDA = " + detFormaCobro.Rows [i] ["CodMoneda"] + " and CODTIPOPAGO = " + detFormaCobro.Rows [i] ["CodTipoCobro"] + " AND CODEMPRESA = " + CodEmpresa + "";

										myCommand.CommandText = sql;
										myCommand.ExecuteNonQuery ();

										//aplicacionecibopago
										this.sql = "";
										this.sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA";

										myCommand.CommandText = sql;
										dr = myCommand.ExecuteReader ();
										try {
											dr.Read ();
											codAfecFactCUOTA = (Convert.ToInt64(dr["MAXAFECTADA"]) + 1);
										}catch{ 
										}finally {
											dr.Close ();
											if (codAfecFactCUOTA == 0) {
												codAfecFactCUOTA = 1;
											}
										}

										//Aplicamos cotizacion RECIBO de la factura 
										this.sql = "";
										// FACTURAPAGOAFECTADA gets the invoice-currency amount.
										// Here DetFactura's Codventa column supplies CODCOMPRA,
										// where Insertar reads CodCompra.
										this.sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODPAGANZAS, CODCOMPRA, NUMEROCUOTA," + 
										" CODMONEDA, CODTIPOPAGO, IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" + 
										codAfecFactCUOTA + ", " + CodCobranza + ", " + DetFactura.Rows [z] ["Codventa"] + ", " + 
										DetFactura.Rows [z] ["Cuota"] + ", " + 
										detFormaCobro.Rows [i] ["CodMoneda"] + ", " + 
										detFormaCobro.Rows [i] ["CodTipoCobro"] + ", " + campo + ", " + CodUsuario + ", " + 
										CodEmpresa + ", Getdate())";

										myCommand.CommandText = sql;
										myCommand.ExecuteNonQuery ();

										this.sql = "";
										this.sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " + tipoval + " " + "WHERE CODCOMPRA = " + DetFactura.Rows [z] ["Codventa"] + " AND NUMEROCUOTA = " + DetFactura.Rows [z] ["Cuota"] + "";
										myCommand.CommandText = sql;
										myCommand.ExecuteNonQuery ();

										this.sql = "";
										// Writes one APLICACIONRECIBOPAGO row per installment,
										// each with CODAPLICACION maximo and linked through
										// codAfecFactCUOTA to the allocation just inserted.
										// IMPMONPAGO stores ImporteFinal, the payment-currency
										// amount, which EliminarAplicacionRecibo reads back as
										// ImporteMonedaCobro.
										this.sql = "INSERT INTO APLICACIONRECIBOPAGO(CODAPLICACION, CODPAGOAFECTADA," +
										" CODPAGANZAS, CODMONEDA, CODTIPOPAGO, FECHAAPLICACION, TIPOAFECTADO, " +
										"COTIZACION1, COTIZACION2, CODUSUARIO, CODEMPRESA, COTIZACION1REC, COTIZACION2REC, CODCOMPRA, NUMEROCUOTA, " +
										"IMPMONPAGO) VALUES(" + 
										maximo + ", " + codAfecFactCUOTA + "," +
										CodCobranza + ", " + detFormaCobro.Rows [i] ["CodMoneda"] + ", " + 
										detFormaCobro.Rows [i] ["CodTipoCobro"] + ", @FECHAAPLICACION, " + 
										DetFactura.Rows [z] ["CodPagare"] + ", " + 
										CotizacionHoy + ", " + Cotizacion2hoy + ", " + 
										CodUsuario + ", " + CodEmpresa + ",  " + 
										cotizacion1HoyHd + ", " + CotizacionRecibo2 + ", " + 
										DetFactura.Rows [z] ["Codventa"] + ", " + DetFactura.Rows [z] ["Cuota"] + ", " + 
										cot + ")";
										myCommand.CommandText = sql;
										myCommand.Parameters.AddWithValue ("@FECHAAPLICACION", FechaCobro ?? "");
										myCommand.ExecuteNonQuery ();
										myCommand.Parameters.Clear ();
										// Keeps the caller's Importe in step with SALDOCUOTA, so
										// the next payment form resumes against the reduced
										// balance.
										DetFactura.Rows [z] ["Importe"] = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]) - Cotizacion;
									}

								}else {
									VarControl = 1;
									break;
								}
							}

						}

					}
				}

				myTrans.Commit ();
				result = true;
			}catch (Exception e) {
				try {
					myTrans.Rollback ("GeneraCobro");
				}catch (SqlException ex) {
					if (myTrans.Connection != null) {
						Interaction.MsgBox ("Error\r\n" + ex.Message, MsgBoxStyle.OkOnly);
						result = false;
						return result;
					}
				}
				Interaction.MsgBox ("Error\r\n" + e.Message, MsgBoxStyle.OkOnly);
				result = false;
			}finally {
				cnn.Close ();
				ser.Cerrar (ref this.cnn);
			}
			return result;
		}

		public bool EliminarAplicacionRecibo(string valor_de_la_clave_primaria, DataTable DetFactura, long CodEmpresa, long CodUsuario, long CodSucursal, long CodComprobante, string NumComprobante, string TipoCobro, string FechaCobro, decimal  TotalDescuento, long CodMonedaCobro, string Cotizacion1MR, string Cotizacion2MR, long CodCliente, DataTable detFormaCobro, DataTable DetCheque, DataTable DetTarjeta, DataTable DetNCredito, DataTable DetDefinido, int canDecimalRecibo, string vuelto)
		{
			// Reverses one application whose CODAPLICACION is taken from DetFactura's first row.
			// It copies that application's rows aside, restores installment balances for the
			// DetFactura rows of that application, and deletes the application rows and their
			// allocations. It then adds each allocation's payment-currency amount back to the
			// payment's SALDORECIBO. An empty DetFactura makes the first read throw, which leads
			// to rollback and false.
			this.cnn = new SqlConnection ();
			BD.ABD auto = new BD.ABD ();
			cnn = auto.Abrir ();
			SqlCommand myCommand = cnn.CreateCommand();

			//Iniciando Transaccion
			myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "PaganzasEliminar");

			//Seteamos la conexion.
			myCommand.Connection = this.cnn;
			myCommand.Transaction = myTrans;

			bool result;
			long CodAplicada;

			DataColumn column;
			DataColumn col1;
			DataColumn col2;
			DataColumn col3;
			DataColumn col4;
			DataColumn col5;
			DataColumn col6;
			DataColumn col7;
			DataColumn col8;
			DataTable dtDetAplicada;
			int cont;
			DataRow nrow;

			try {
				CodAplicada = Convert.ToInt64 (DetFactura.Rows [0] ["CodAplicada"]);
				//Guardar detalle de aplicacion en un datatable temporal;
				this.sql = "";
				this.sql = "select * from APLICACIONRECIBOPAGO where CODAPLICACION = " + Convert.ToString (CodAplicada) + "";
				myCommand.CommandText = sql;
				// The reader is drained into dtDetAplicada and closed before any other statement
				// runs. The connection is needed for the updates and deletes, and the copied
				// values are still needed after the APLICACIONRECIBOPAGO rows are gone.
				dr = myCommand.ExecuteReader ();

				dtDetAplicada = new DataTable ("DetAplicada");

				col4 = new DataColumn ("CodAplicacion", System.Type.GetType ("System.Int64"));
				col2 = new DataColumn ("CodAfectada", System.Type.GetType ("System.Int64"));
				col1 = new DataColumn ("Codcobranza", System.Type.GetType ("System.Int64"));
				col5 = new DataColumn ("CodMoneda", System.Type.GetType ("System.Int64"));
				col3 = new DataColumn ("CodForcobro", System.Type.GetType ("System.Int64"));
				col6 = new DataColumn ("TipoAfectado", System.Type.GetType ("System.Int64"));
				col7 = new DataColumn ("Codventa", System.Type.GetType ("System.Int64"));
				col8 = new DataColumn ("Numcuota", System.Type.GetType ("System.Int64"));
				column = new DataColumn ("ImporteMonedaCobro", System.Type.GetType ("System.Decimal"));
				dtDetAplicada.Columns.Add (col4);
				dtDetAplicada.Columns.Add (col2);
				dtDetAplicada.Columns.Add (col1);
				dtDetAplicada.Columns.Add (col5);
				dtDetAplicada.Columns.Add (col3);
				dtDetAplicada.Columns.Add (col6);
				dtDetAplicada.Columns.Add (col7);
				dtDetAplicada.Columns.Add (col8);
				dtDetAplicada.Columns.Add (column);

				while (dr.Read()) {
					cont = (dtDetAplicada.Rows.Count + 1);
					nrow = dtDetAplicada.NewRow ();
					dtDetAplicada.Rows.Add (nrow);
					// DataTable column lookup by name ignores case when no two columns differ only
					// by case, so "CodAPLICACION" and "CodforCobro" reach the CodAplicacion and
					// CodForcobro columns.
					dtDetAplicada.Rows [cont - 1] ["CodAPLICACION"] = dr["CODAPLICACION"];
					dtDetAplicada.Rows [cont - 1] ["CodAfectada"] = dr["Codpagoafectada"];
					dtDetAplicada.Rows [cont - 1] ["Codcobranza"] = dr["Codpaganzas"];
					dtDetAplicada.Rows [cont - 1] ["CodMoneda"] = dr["CodMoneda"];
					dtDetAplicada.Rows [cont - 1] ["CodforCobro"] = dr["Codtipopago"];
					dtDetAplicada.Rows [cont - 1] ["TipoAfectado"] = dr["TipoAfectado"];
					dtDetAplicada.Rows [cont - 1] ["Codventa"] = dr["Codcompra"];
					dtDetAplicada.Rows [cont - 1] ["Numcuota"] = dr["Numerocuota"];
					dtDetAplicada.Rows [cont - 1] ["ImporteMonedaCobro"] = dr["ImpMonPago"];
				}
				dr.Close ();

				long valor;
				long valor2;
				decimal Importe;
				string Importesd, campo;

				//actualiza los saldos.
				if (DetFactura.Rows.Count > 0) {
					for (int i = 0; i <= (DetFactura.Rows.Count - 1); i++) {
						// Only rows whose Codaplica equals the application being removed give back
						// balance; a row of application 5 is skipped when CodAplicada is 7. The
						// amount restored is the row's Importe, rewritten to dot decimals.
						valor = Convert.ToInt32 (DetFactura.Rows [i] ["Codaplica"]);
						Importe = Convert.ToDecimal (DetFactura.Rows [i] ["Importe"]);
						Importesd = Convert.ToString (Importe);
						Importesd = Importesd.Replace (".", "");
						Importesd = Importesd.Replace (",", ".");
						if (valor == CodAplicada) {
							this.sql = "";
							this.sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA+ " + Importesd + " " +
								"WHERE CODCOMPRA = " + DetFactura.Rows [i] ["Codventa"] + " AND NUMEROCUOTA = " + DetFactura.Rows [i] ["Cuota"] + "";
							myCommand.CommandText = sql;
							myCommand.ExecuteNonQuery ();
						}
					}

				}

				this.sql = "";
				// The application rows are deleted by number before the allocations they point to,
				// which is the reverse of the insert order in Modificar and Modificar_Recibo.
				this.sql = "DELETE FROM APLICACIONRECIBOPAGO WHERE CODAPLICACION = " + Convert.ToString (CodAplicada) + "";
				myCommand.CommandText = sql;
				myCommand.ExecuteNonQuery ();

				if (dtDetAplicada.Rows.Count > 0) {
					for (int i = 0; i <= (dtDetAplicada.Rows.Count - 1); i++) {
						valor = Convert.ToInt64 (dtDetAplicada.Rows [i] ["Codafectada"]);

						valor2 = Convert.ToInt64 (dtDetAplicada.Rows [i] ["TipoAfectado"]);
						campo = Convert.ToString (dtDetAplicada.Rows [i] ["ImporteMonedaCobro"]);
						campo = campo.Replace (".", "");
						campo = campo.Replace (",", ".");

						this.sql = "";
						this.sql = "DELETE FROM FACTURAPAGOAFECTADA WHERE CODPAGOAFECTADA = " + Convert.ToString (valor) + "";
						myCommand.CommandText = sql;
						myCommand.ExecuteNonQuery ();

						this.sql = "";
						// Adds the buffered IMPMONPAGO back to SALDORECIBO, so a value of 0 plus
						// 100 becomes 100. The filter is payment number and company only, so every
						// PAGANZAS line of that payment receives the amount.
						this.sql = "UPDATE PAGANZAS SET SALDORECIBO = SALDORECIBO + " + campo + 
							" WHERE CODPAGANZAS = " + dtDetAplicada.Rows [i] ["CodCobranza"] + 
							" and  CODEMPRESA = " + CodEmpresa + "";
						myCommand.CommandText = sql;
						myCommand.ExecuteNonQuery ();

					}
				}

				// The audit entry carries an empty amount, and DetFactura's row count serves as
				// the detail count. It gets myCommand, which carries the transaction, before the
				// commit.
				auditoria.InsertarMovimiento ("Aplicación de Pago Avance", 
					sentfuncion.Descripcion_Tabla ("DESSUCURSAL", 
					"SUCURSAL", "CODSUCURSAL", Convert.ToString (CodSucursal), CodEmpresa), 
					sentfuncion.Descripcion_Tabla ("DESCOMPROBANTE", 
					"TIPOCOMPROBANTE", "CODCOMPROBANTE", 
					Convert.ToString (CodComprobante), CodEmpresa) + " Proveedor = " + 
					sentfuncion.Descripcion_Tabla ("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", 
					"PROVEEDOR", "CODPROVEEDOR", Convert.ToString (CodCliente), CodEmpresa), 
					NumComprobante, sentfuncion.Descripcion_Tabla ("DESMONEDA", 
					"MONEDA", "CODMONEDA", Convert.ToString (CodMonedaCobro), CodEmpresa), 
					Cotizacion1MR, Cotizacion2MR, 
					FechaCobro, FechaCobro, "", "", 
					Convert.ToString (DetFactura.Rows.Count), 0, 0, 1, CodUsuario, CodEmpresa, myCommand);

				myTrans.Commit ();
				result = true;
			}catch (Exception e) {
				try {
					myTrans.Rollback ("PaganzasEliminar");
				}catch (SqlException ex) {
					if (myTrans.Connection != null) {
						Interaction.MsgBox ("Error\r\n" + ex.Message, MsgBoxStyle.OkOnly);
						result = false;
						return result;
					}
				}
				Interaction.MsgBox ("Error\r\n" + e.Message, MsgBoxStyle.OkOnly);
				result = false;
			}finally {
				cnn.Close ();
				auto.Cerrar (ref this.cnn);
			}
			return result;
		}

		//Metodo para Consultar los codigos en la table
		public DataSet DsRecorrerCodigo(long empcodigo, string TIPOPAGO1, string TIPOPAGO2)
		{
			// Lists the payment numbers of a company whose TIPPAGO lies between the two bounds.
			// GROUP BY returns one row per number even when the payment has several currency or
			// type lines. The returned DataSet is also stored in the ds field, and the next fill
			// call replaces that field with a new set.
			this.cnn = new SqlConnection();
			BD.ABD auto = new BD.ABD();
			cnn = auto.Abrir();
			this.da = new SqlDataAdapter();

			this.sql = "";
			this.sql = "SELECT CODPAGANZAS FROM PAGANZAS WHERE CODEMPRESA = " + empcodigo + " "+
				"AND TIPPAGO BETWEEN @TIPOPAGO1 AND @TIPOPAGO2 GROUP BY CODPAGANZAS";
			da = new SqlDataAdapter (sql, cnn);
			da.SelectCommand.Parameters.AddWithValue ("@TIPOPAGO1", TIPOPAGO1 ?? "");
			da.SelectCommand.Parameters.AddWithValue ("@TIPOPAGO2", TIPOPAGO2 ?? "");
			ds = new DataSet ();
			da.Fill (ds);
			cnn.Close ();
			return ds;
		}

		//Metodo para Consultar los datos segun PRI en la table 
		public DataSet DsRecorrerDescripcion(long Codigo_de_Busqueda, long EmpCodigo)
		{
			// Collapses all PAGANZAS lines of one payment into a single row, using MAX for header
			// fields and SUM for amounts, with code-to-name lookups for currency, supplier, branch
			// and voucher type. Example: lines with IMPORTE 100 at COTIZACION1 7000 and IMPORTE
			// 350000 at COTIZACION1 1, with COTIZACION1MR 7000, give IMPORTEMONEDAPRINCIPAL
			// 1050000 and IMPORTEMONEDARECIBO1 150. IMPORTERECIBONETO1 then subtracts VUELTOMR
			// from that 150.
			this.cnn = new SqlConnection();
			BD.ABD auto = new BD.ABD();
			cnn = auto.Abrir();

			this.sql = " ";
			// The company code is set once into @EMPRE so that every lookup subquery filters by
			// it. Each lookup is wrapped in ISNULL and returns an empty string when it finds no
			// match.
			this.sql = "DECLARE @EMPRE NUMERIC(9) \r\nSET @EMPRE = " + Convert.ToString (EmpCodigo) + "  \r\n " +
				"\r\n" +
				" SELECT max(CO.CODPAGANZAS) as CODPAGANZAS," +
				"ISNULL(MAX(CO.NROORDEN),0) AS NROORDEN, MAX(CO.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " +
				"SUM(CO.IMPORTE*CO.COTIZACION1) AS IMPORTEMONEDAPRINCIPAL,  \r\n " +
				"MAX(CO.TOTALDESCUENTO) AS TOTALDESCUENTO,max(CO.NROORDEN) AS NROORDEN,  " +
				"MAX(CONVERT(VARCHAR(10),CO.FECHAPAGO,103)) AS FECHAPAGO, MAX(CO.CODSUCURSAL) AS CODSUCURSAL, \r\n " +
				"MAX(CO.CODMONEDA) AS CODMONEDA, MAX(CO.CODPROVEEDOR) AS CODPROVEEDOR, \r\n " +
				"ISNULL(MAX(CO.IMPORTERECIBO),0) AS IMPORTEMONEDARECIBO,ISNULL(MAX(CO.IMPORTERECIBO),0) AS IMPORTERECIBONETO, " +
				"ISNULL(MAX(CO.SALDORECIBO),0) AS SALDOMONEDARECIBO, \r\n " +
				"MAX(CO.CODCOMPROBANTE) AS CODCOMPROBANTE, MAX(CO.CODTIPOPAGO) AS CODTIPOPAGO,  \r\n " +
				"MAX(CO.CODUSUARIO)AS CODUSUARIO, MAX(CO.CODEMPRESA) AS CODEMPRESA, SUM(CO.SALDO) AS SALDO, \r\n " +
				"MAX(CO.TIPPAGO) AS TIPPAGO, MAX(CO.COTIZACION1) AS COTIZACION1, MAX(CO.COTIZACION2) AS COTIZACION2, MAX(CO.COTIZACION1MR) AS COTIZACION1MR, MAX(CO.COTIZACION2MR) AS COTIZACION2MR, \r\n " +
				"MAX(CO.CODMONEDA) AS MONEDARECIBO, SUM(CO.SALDO*CO.COTIZACION1) AS SALDOMONEDAPRINCIPAL, \r\n " +
				"ISNULL(SUM(CO.SALDO*CO.COTIZACION1/CO.COTIZACION1MR),0) AS SALDORECIBOMR1, \r\n " +
				"ISNULL(SUM(CO.SALDO*CO.COTIZACION1/CO.COTIZACION1MR),0) AS SALDORECIBOMR, \r\n " +
				"ISNULL(SUM(CO.IMPORTE*CO.COTIZACION1/CO.COTIZACION1MR),0) AS IMPORTEMONEDARECIBO1, \r\n " +
				"/*ISNULL(MAX(CO.VUELTOMR),0) AS VUELTOMONEDARECIBO,  ISNULL(MAX(CO.CODPLANILLA),0) AS CODPLANILLA,*/ \r\n " +
				"(ISNULL(SUM(CO.IMPORTE*CO.COTIZACION1/CO.COTIZACION1MR),0)- ISNULL(MAX(CO.VUELTOMR),0)) AS IMPORTERECIBONETO1,  \r\n " +
				"(ISNULL(SUM(CO.SALDO*CO.COTIZACION1/CO.COTIZACION1MR),0)-ISNULL(MAX(CO.VUELTOMR),0)) AS SALDOMONEDARECIBO1,  \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M WHERE MAX(CO.CODMONEDA) = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDARECIBO,  \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M WHERE MAX(CO.CODMONEDA) = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDARECIBO,  \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(C.NUMPROVEEDOR) AS NUMPROVEEDOR FROM PROVEEDOR C WHERE MAX(CO.CODPROVEEDOR) = C.CODPROVEEDOR AND C.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMPROVEEDOR,  \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(RTRIM(C.APELLIDO)) AS NOMBREPROVEEDOR FROM PROVEEDOR C WHERE MAX(CO.CODPROVEEDOR) = C.CODPROVEEDOR AND C.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NOMBREPROVEEDOR, \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL FROM SUCURSAL S WHERE MAX(CO.CODSUCURSAL) = S.CODSUCURSAL AND S.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMSUCURSAL,  \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(S.DESSUCURSAL) AS DESSUCURSAL FROM SUCURSAL S WHERE MAX(CO.CODSUCURSAL) = S.CODSUCURSAL AND S.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESSUCURSAL,  \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T WHERE MAX(CO.CODCOMPROBANTE) = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,  \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T WHERE MAX(CO.CODCOMPROBANTE) = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCOMPROBANTE /*,  \r\n " +
				"isnull(rtrim(cast((SELECT RTRIM(PLA.NUMPLANILLA) AS NUMPLANILLA FROM PLANILLA PLA WHERE MAX(CO.CODPLANILLA) = PLA.CODPLANILLA AND PLA.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMPLANILLA*/  \r\n" +
				" FROM PAGANZAS CO  \r\n" +
				" WHERE CO.CODPAGANZAS = " + Convert.ToString (Codigo_de_Busqueda) + " " +
				"AND CO.CODEMPRESA = @EMPRE  \r\n" +
				" GROUP BY CO.CODPAGANZAS ";

			this.da = new SqlDataAdapter ();
			this.da = new SqlDataAdapter (sql, cnn);
			//create dataset
			ds = new DataSet();

			this.da.Fill (ds);

			cnn.Close ();
			auto.Cerrar (ref this.cnn);
			return ds;
		}

		//Metodo para Consultar los datos segun PRI en la table 
		public SqlDataReader Paganzas_FormaPago(long CODPAGANZAS, long CodEmpresa)
		{
			// Returns an open reader with one row per PAGANZAS line of the payment, that is per
			// currency and payment type. Amounts also appear in the principal currency
			// (IMPORTE*COTIZACION1) and in the receipt currency (that product divided by
			// COTIZACION1MR). Code and name lookups are included. The connection is left open, the
			// caller is left to close the reader and the connection, and a later call on this
			// instance replaces cnn and dr.
			this.cnn = new SqlConnection();
			cnn = this.ser.Abrir();

			this.sql = " ";
			this.sql = " DECLARE @EMPRE NUMERIC(9) \r\n SET @EMPRE =  " + CodEmpresa + " \r\n" +
				"   \r\n" +
				" SELECT CO.CODPAGANZAS,  RTRIM(CO.NUMCOMPROBANTE) AS NUMCOMPROBANTE, (CO.IMPORTE*CO.COTIZACION1) AS IMPORTEMONEDAPRINCIPAL,  \r\n" +
				" ISNULL(CO.TOTALDESCUENTO,0) AS TOTALDESCUENTO, CONVERT(VARCHAR(10),CO.FECHAPAGO,103) AS FECHAPAGO, CO.CODSUCURSAL, \r\n" +
				" ISNULL(CO.MON_CODMONEDA,0) AS CODMONEDA, ISNULL(CO.CODPROVEEDOR,0) AS CODPROVEEDOR,  ISNULL(IMPORTE,0) AS IMPORTE,  \r\n" +
				" ISNULL(CO.CODCOMPROBANTE,0) AS CODCOMPROBANTE, ISNULL(CO.CODTIPOPAGO,0) AS CODTIPOPAGO,  \r\n" +
				" ISNULL(CO.CODUSUARIO,0)AS CODUSUARIO, ISNULL(CO.CODEMPRESA,0) AS CODEMPRESA, ISNULL(CO.SALDO,0) AS SALDO, \r\n" +
				" ISNULL(CO.TIPPAGO,0) AS TIPPAGO, ISNULL(CO.COTIZACION1,0) AS COTIZACION1, ISNULL(CO.COTIZACION2,0) AS COTIZACION2, ISNULL(CO.COTIZACION1MR,0) AS COTIZACION1MR, ISNULL(CO.COTIZACION2MR,0) AS COTIZACION2MR, \r\n" +
				" ISNULL(CO.CODMONEDA,0) AS MONEDARECIBO, ISNULL(CO.SALDO*CO.COTIZACION1,0) AS SALDOMONEDAPRINCIPAL, \r\n" +
				" ISNULL(CO.SALDO*CO.COTIZACION1/CO.COTIZACION1MR,0) AS SALDOMONEDARECIBO, \r\n" +
				" ISNULL(CO.IMPORTE*CO.COTIZACION1/CO.COTIZACION1MR,0) AS IMPORTEMONEDARECIBO, \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M WHERE CO.MON_CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDA,  \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M WHERE CO.MON_CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDA,  \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL FROM SUCURSAL S WHERE CO.CODSUCURSAL = S.CODSUCURSAL AND S.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMSUCURSAL,  \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(S.DESSUCURSAL) AS DESSUCURSAL FROM SUCURSAL S WHERE CO.CODSUCURSAL = S.CODSUCURSAL AND S.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESSUCURSAL,  \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T WHERE CO.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,  \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T WHERE CO.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCOMPROBANTE,  \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDAREC FROM MONEDA M WHERE CO.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDAREC,  \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDAREC FROM MONEDA M WHERE CO.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDAREC,   \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(TF.NUMTIPOPAGO) AS NUMFORCOBRO FROM TIPOPAGO TF WHERE CO.CODTIPOPAGO = TF.CODTIPOPAGO AND TF.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMTIPOPAGO,  \r\n" +
				" isnull(rtrim(cast((SELECT RTRIM(TF.DESTIPOPAGO) AS DESFORCOBRO FROM TIPOPAGO TF WHERE CO.CODTIPOPAGO = TF.CODTIPOPAGO AND TF.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESTIPOPAGO   \r\n" +
				" FROM PAGANZAS CO  \r\n" +
				" WHERE CO.CODPAGANZAS =  " + CODPAGANZAS + "  AND CO.CODEMPRESA = @EMPRE  ";

			this.cmd = new SqlCommand (sql, cnn);
			this.dr = cmd.ExecuteReader ();
			return dr;
		}

		//Metodo para Consultar los datos segun PRI en la table 
		public SqlDataReader Paganzas_FacturaAfectada(long CODPAGANZAS, long CodEmpresa)
		{
			this.cnn = new SqlConnection();
			cnn = this.ser.Abrir();

			this.sql = " ";
			// Groups the payment's allocations by payment, purchase and installment, so several
			// allocations against the same installment come back as one row with IMPORTEDEBITO as
			// their sum and CODAFECTADA as their highest number. Each lookup uses
			// MAX(FA.CODCOMPRA) of the group to reach the purchase's voucher, quotes and currency.
			this.sql = " DECLARE @EMPRE NUMERIC(9), @CODPAGANZAS  NUMERIC(18)" + 
			"  SET @EMPRE =  " + CodEmpresa + " " + 
			"  SET @CODPAGANZAS =  " + CODPAGANZAS + "" +   
			"   " + 
			"  SELECT ISNULL(MAX(FA.CODPAGOAFECTADA),0) AS CODAFECTADA, ISNULL(MAX(FA.CODPAGANZAS),0) AS CODPAGANZAS,  " + 
			" ISNULL(MAX(FA.CODMONEDA),0) AS CODMONEDA, ISNULL(MAX(FA.CODTIPOPAGO),0) AS CODTIPOPAGO,   " + 
			" ISNULL(MAX(FA.NUMEROCUOTA),0) AS NUMEROCUOTA, ISNULL(MAX(FA.CODCOMPRA),0) AS CODCOMPRA,   " + 
			" ISNULL(SUM(FA.IMPORTE),0) AS IMPORTEDEBITO,   " +
			" isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T, COMPRAS C WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,   " + 
			" isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T, COMPRAS C WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESCOMPROBANTE,   " + 
			" isnull(rtrim(cast((SELECT C.NUMCOMPRA  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMCOMPRA,   " + 
			" isnull(rtrim(cast((SELECT C.COTIZACION1  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION1DEBITO,  "+
			"isnull(rtrim(cast((SELECT C.COTIZACION2  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION2DEBITO,"+
			" isnull(rtrim(cast((SELECT C.CODMONEDA  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDADEBITO,   " + 
			" isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M, COMPRAS C WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMMONEDADEB,   " + 
			" isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M, COMPRAS C WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESMONEDADEB,   " + 
			" isnull(rtrim(cast((SELECT MAX(CO.CODMONEDA) AS MONEDARECIBO FROM PAGANZAS CO WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODPAGANZAS)= CO.CODPAGANZAS GROUP BY CODPAGANZAS) AS VARCHAR(40))),'') AS CODMONEDARECIBO,   " + 
			" isnull(rtrim(cast((SELECT MAX(CO.COTIZACION1MR) AS COTIZACIONRECIBO FROM PAGANZAS CO WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODPAGANZAS)= CO.CODPAGANZAS GROUP BY CODPAGANZAS) AS VARCHAR(40))),'') AS COTIZACIONRECIBO   " + 
			" FROM FACTURAPAGOAFECTADA FA    WHERE FA.CODPAGANZAS  = @CODPAGANZAS    GROUP BY CODPAGANZAS, CODCOMPRA, NUMEROCUOTA ";

			this.cmd = new SqlCommand (sql, cnn);
			this.dr = cmd.ExecuteReader ();
			return dr;
		}

		//Metodo para Consultar las retenciones del pago
		public DataSet DsRecorrerCodigoReten(long CODPAGANZAS, long empcodigo)
		{
			// Returns the retention lines tied to the payment. COBRORETENCION is joined to
			// COBRORETEN on CODCOMPRARETEN, and the COBRORETEN currency and payment type are added
			// to each line.
			this.cnn = new SqlConnection();
			BD.ABD auto = new BD.ABD();
			cnn = auto.Abrir();
			this.da = new SqlDataAdapter();

			this.sql = "";
			this.sql = "SELECT CRT.CODCOMPRARETEN, CRT.FECHA, CRT.CONCEPTO, CRT.VALORRENTA, CRT.VALORRENTA2, CRT.VALORIVA, CRT.MONTO, CRT.BASE, CRT.IMPORTE, CRT.RESPONSABLE, CRT.RUCCI, CRT.NUMCOMPRARETEN, CR.CODMONEDA, CR.CODTIPOPAGO FROM COBRORETENCION CRT, COBRORETEN CR WHERE CRT.CODCOMPRARETEN = CR.CODCOMPRARETEN AND CR.CODPAGANZAS = "+CODPAGANZAS+" AND CRT.CODEMPRESA = " + empcodigo+" ";

			da = new SqlDataAdapter (sql, cnn);
			ds = new DataSet ();
			da.Fill (ds);
			cnn.Close ();
			auto.Cerrar (ref this.cnn);
			return ds;
		}

		//Metodo para Consultar las retenciones por codcomprareten
		public DataSet DsRecorrerRetencion(long codcomprareten, long empcodigo)
		{
			// Returns the retention-type lines of one CODCOMPRARETEN, each with the importe and
			// percentage and the type's number and description. A line whose type has no
			// TIPORETENCION row drops out of the join.
			this.cnn = new SqlConnection();
			BD.ABD auto = new BD.ABD();
			cnn = auto.Abrir();
			this.da = new SqlDataAdapter();

			da = new SqlDataAdapter ("SELECT CTR.CODCOMPRARETEN, CTR.CODTIPORETEN, RTRIM(TR.NUMTIPORETEN) AS NUMTIPORETEN, RTRIM(TR.DESTIPORETEN) AS DESTIPORETEN, CTR.IMPORTE, CTR.PORCENTAJE FROM COBROTIPORETEN CTR, TIPORETENCION TR WHERE CTR.CODEMPRESA = " + empcodigo + " AND CTR.CODCOMPRARETEN = " + codcomprareten + " AND CTR.CODTIPORETEN = TR.CODTIPORETEN ", cnn);
			ds = new DataSet ();
			da.Fill (ds);
			cnn.Close ();
			auto.Cerrar (ref this.cnn);
			return ds;
		}

		//Metodo para Consultar los cheques del pago
		public DataSet DsCargarCheque(long CODPAGANZAS, long codmoneda, long CODTIPOPAGO, long empcodigo)
		{
			// Returns the cheques issued for the payment, joined to bank and currency for their
			// numbers and names. A cheque whose bank or currency has no matching row drops out,
			// because these are inner joins written in the WHERE clause.
			this.cnn = new SqlConnection();
			BD.ABD auto = new BD.ABD();
			cnn = auto.Abrir();
			this.da = new SqlDataAdapter();
			da = new SqlDataAdapter ("SELECT CH.NUMCHEQUE, CH.CODBANCO, RTRIM(BA.NUMBANCO) AS NUMBANCO, RTRIM(BA.DESBANCO) AS DESBANCO, CH.CODMONEDA, RTRIM(MO.NUMMONEDA) AS NUMMONEDA, RTRIM(MO.DESMONEDA) AS DESMONEDA, CH.FECHAVCTO, CH.IMPORTE, CH.COTIZACION1, CH.COTIZACION2, CH.BENEFICIARIO, CH.CODTIPOPAGO FROM CHEQUEEMITIDO CH, BANCO BA, MONEDA MO WHERE CH.CODEMPRESA = " + empcodigo + " AND CH.CODPAGANZAS = " + CODPAGANZAS + " AND CH.CODBANCO = BA.CODBANCO AND CH.CODMONEDA = MO.CODMONEDA ", cnn);
			ds = new DataSet ();
			da.Fill (ds);
			cnn.Close ();
			auto.Cerrar (ref this.cnn);
			return ds;
		}

		//Metodo para Consultar los datos segun VentasDebito
		public DataSet Ventas_Debitos(long CODCOMPRA, int CodigoEmpresa, string Cuota = "")
		{
			// Returns the installments of one purchase that still carry a balance, with purchase,
			// currency and supplier details on every row. CANTIDADCUOTA is the highest installment
			// number of the purchase, whether or not that installment is paid.
			this.cnn = new SqlConnection();
			cnn = this.ser.Abrir();
			this.da = new SqlDataAdapter();

			this.sql = "";
			// Cuota is spliced into the WHERE clause exactly as written, so it has to be a
			// complete condition fragment such as one beginning with AND. The default empty string
			// adds nothing.
			this.sql = " Declare @empre numeric(5), @CODCOMPRA numeric(18)" + 
			"  Set @empre    =   " + Convert.ToString (CodigoEmpresa) + "" + 
			"  set @CODCOMPRA =  " + CODCOMPRA +
			"  select  C.CODCOMPRA, C.CODPROVEEDOR, C.codmoneda, C.cotizacion1, C.cotizacion2,C.CODCOMPROBANTE, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA,  " + 
			"  isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDA,   " + 
			"  isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDA,   " + 
			"  isnull(rtrim(cast((SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR FROM PROVEEDOR P WHERE P.CODPROVEEDOR = C.CODPROVEEDOR AND C.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMPROVEEDOR,   " + 
			"  isnull(rtrim(cast((SELECT RTRIM(RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR FROM PROVEEDOR P WHERE P.CODPROVEEDOR = C.CODPROVEEDOR AND C.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NOMBREPROVEEDOR,   " + 
			"  FC.CODCOMPRA AS CODDEBITO,   " + 
			"  FC.SALDOCUOTA AS SALDO,   " + 
			"  FC.IMPORTECUOTA AS IMPORTE,   " + 
			"  FC.NUMEROCUOTA AS CUOTACONSALDO,   " + 
			"  isnull((SELECT MAX(FC.NUMEROCUOTA) AS CANTIDADCUOTA FROM FACTURAPAGAR FC WHERE C.CODCOMPRA = FC.CODCOMPRA AND FC.CODEMPRESA = @EMPRE),0) AS CANTIDADCUOTA  " +  
			"   FROM COMPRAS C, FACTURAPAGAR FC  " +
			" WHERE C.CODCOMPRA = @CODCOMPRA AND C.CODEMPRESA = @EMPRE AND FC.CODCOMPRA = C.CODCOMPRA " + Cuota + 
			"  AND FC.SALDOCUOTA > 0 ";

			da = new SqlDataAdapter (sql, cnn);
			ds = new DataSet ();
			da.Fill (ds);
			cnn.Close ();
			ser.Cerrar (ref this.cnn);
			return ds;
		}

		public DataSet Ventas_Debitos_Cuotas(string CODCOMPRA, int CodigoEmpresa)
		{
			// Returns installments of the company, paid or not, ordered by purchase, with each
			// purchase's number, date, quotes and currency taken from COMPRAS. The ISNULL
			// fallbacks give 1 for missing quotes and 0 for a missing currency.
			this.cnn = new SqlConnection();
			cnn = this.ser.Abrir();
			this.sql = "";
			// CODCOMPRA is not a single code but a SQL condition placed inside the parentheses
			// after AND. For example, "FC.CODCOMPRA IN (3,7)" selects the installments of
			// purchases 3 and 7.
			this.sql = " Declare @empre numeric(5)" + 
			"  Set @empre    =  " + Convert.ToString (CodigoEmpresa) + "" + 
			"    select FC.CODCOMPRA, FC.NUMEROCUOTA, FC.IMPORTECUOTA, FC.SALDOCUOTA, CONVERT(VARCHAR(10),FC.FECHAVCTO,103) AS FECHAVCTO,  " + 
			"  ISNULL((SELECT (V.NUMCOMPRA) AS NUMCOMPRA FROM COMPRAS V WHERE V.CODCOMPRA = FC.CODCOMPRA AND V.CODEMPRESA = @EMPRE),0)AS NUMCOMPRA,"+
			"  ISNULL((SELECT (V.FECHACOMPRA) AS FECHACOMPRA FROM COMPRAS V WHERE V.CODCOMPRA = FC.CODCOMPRA AND V.CODEMPRESA = @EMPRE),'')AS FECHAMOV,"+
			"  ISNULL((SELECT (V.COTIZACION1) AS COTIZACION1 FROM COMPRAS V WHERE V.CODCOMPRA = FC.CODCOMPRA AND V.CODEMPRESA = @EMPRE),1)AS COTIZACION1,"+
			"  ISNULL((SELECT (V.COTIZACION2) AS COTIZACION1 FROM COMPRAS V WHERE V.CODCOMPRA = FC.CODCOMPRA AND V.CODEMPRESA = @EMPRE),1)AS COTIZACION2,"+
			"  ISNULL((SELECT (V.CODMONEDA) AS CODMONEDA FROM COMPRAS V WHERE V.CODCOMPRA = FC.CODCOMPRA AND V.CODEMPRESA = @EMPRE),0)AS CODMONEDA,"+
			"  ISNULL((SELECT (V.COTIZACION1*FC.SALDOCUOTA) AS SALDOCUOTAMONEDAPRIN FROM COMPRAS V WHERE V.CODCOMPRA = FC.CODCOMPRA AND V.CODEMPRESA = @EMPRE),1) AS "+ 
			"  SALDOMONEDAPRINCIPAL   " +
			" from FACTURAPAGAR FC   " +
			" WHERE FC.CODEMPRESA = @EMPRE  AND ( "+ CODCOMPRA + ") ORDER BY FC.CODCOMPRA ";

			da = new SqlDataAdapter (sql, cnn);
			ds = new DataSet ();
			da.Fill (ds);
			cnn.Close ();
			ser.Cerrar (ref this.cnn);
			return ds;
		}

		public SqlDataReader Debitos_Proveedor(long CodProveedor, long CodEmpresa, long MonedaRecibo)
		{
			// Returns an open reader over a supplier's installments whose balance is not zero,
			// limited to purchases in currency MonedaRecibo. Each row also carries the balance in
			// the principal currency, SALDOCUOTA*COTIZACION1. The connection is not closed here.
			this.cnn = new SqlConnection();
			cnn = ser.Abrir();

			this.sql = " ";
			// Rows are ordered by FECHA, which is the due date as a DATETIME. Ordering by the
			// dd/mm/yyyy text would put 02/01 of one year before 15/12 of the year before.
			this.sql = "DECLARE @EMPRE NUMERIC(9), @CODPROVEEDOR  NUMERIC(18)" + 
			"  SET @EMPRE =  " + Convert.ToString (CodEmpresa) + "" + 
			"  SET @CODPROVEEDOR =  " + Convert.ToString (CodProveedor) + "" + 
			"  select 'D' as DEBITO, FA.CODCOMPRA, FA.IMPORTECUOTA, FA.SALDOCUOTA, C.CODMONEDA,  " + 
			"C.COTIZACION1, C.COTIZACION2, C.CODPROVEEDOR, CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA, "+
			"CONVERT(VARCHAR(10),FA.FECHAVCTO,103) AS FECHAVCTO, CONVERT(DATETIME, FA.FECHAVCTO, 103) AS FECHA, FA.NUMEROCUOTA, "+ 
			"C.NUMCOMPRA, C.CODCOMPROBANTE,"+
			"CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHAEMISION, CONVERT(VARCHAR(10),FA.FECHAVCTO,103) AS FECHAVENCIMIENTO, "+
			"ISNULL(FA.SALDOCUOTA*C.COTIZACION1,0) AS SALDOMONEDAPRINCIPAL, "+
			"isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDA, "+ 
			"isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDA, "+ 
			"isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO, "+ 
			"isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCOMPROBANTE  "+ 
			"FROM FACTURAPAGAR FA, COMPRAS C  " +
			"WHERE FA.CODCOMPRA = C.CODCOMPRA"+
			"  AND FA.SALDOCUOTA <> 0  "+
			"AND C.CODMONEDA = "+ MonedaRecibo + " " +
			"  AND C.CODPROVEEDOR = @CODPROVEEDOR AND C.CODEMPRESA = @EMPRE "+ 
			"  ORDER BY FECHA ";

			this.cmd = new SqlCommand (sql, cnn);
			this.dr = cmd.ExecuteReader ();
			return dr;
		}

		//Metodo para Consultar los datos segun PRI en la table 
		public SqlDataReader ReciboAplicado_Facturas(long CodPaganza, long CodEmpresa)
		{
			// Returns an open reader with one row per application, purchase and installment of the
			// payment, joining allocations to their APLICACIONRECIBOPAGO rows. CODAPLICADA is that
			// group's application number, and IMPORTEDEBITO is the summed allocation amount.
			this.cnn = new SqlConnection();
			cnn = this.ser.Abrir();

			this.sql = " ";
			this.sql = "DECLARE @EMPRE NUMERIC(9), @CODCOBRANZA  NUMERIC(18)" + 
			" SET @EMPRE = " + CodEmpresa + " " + 
			"SET @CODCOBRANZA = " + CodPaganza + "" + 
			"  SELECT ISNULL(MAX(FA.CODPAGOAFECTADA),0) AS CODAFECTADA, ISNULL(MAX(FA.CODPAGANZAS),0) AS CODCOBRANZA,"+
			"ISNULL(MAX(FA.CODMONEDA),0) AS CODMONEDA, ISNULL(MAX(FA.CODTIPOPAGO),0) AS CODFORCOBRO,"+
			" ISNULL(MAX(FA.NUMEROCUOTA),0) AS CODNUMEROCUOTA,"+
			" ISNULL(MAX(FA.CODCOMPRA),0) AS CODVENTA,"+
			" ISNULL(SUM(FA.IMPORTE),0) AS IMPORTEDEBITO, ISNULL(MAX(AP.CODAPLICACION),0) AS CODAPLICADA,"+
			"isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T, COMPRAS V WHERE V.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,"+ 
			" isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T, COMPRAS V WHERE V.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS DESCOMPROBANTE,"+
			"isnull(rtrim(cast((SELECT V.NUMCOMPRA  FROM COMPRAS V WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS NUMVENTA, "+ 
			"isnull(rtrim(cast((SELECT V.COTIZACION1  FROM COMPRAS V WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION1DEBITO, "+ 
			"isnull(rtrim(cast((SELECT V.COTIZACION2  FROM COMPRAS V WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION2DEBITO, "+
			"isnull(rtrim(cast((SELECT V.CODMONEDA  FROM COMPRAS V WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDA,"+
			"isnull(rtrim(cast((SELECT V.CODMONEDA  FROM COMPRAS V WHERE V.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDADEBITO,"+
			"isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M, COMPRAS V WHERE V.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS NUMMONEDADEB,"+ 
			" isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M, COMPRAS V WHERE V.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= V.CODCOMPRA) AS VARCHAR(40))),'') AS DESMONEDADEB,"+ 
			" isnull(rtrim(cast((SELECT MAX(CO.CODMONEDA) AS MONEDARECIBO FROM PAGANZAS CO WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODPAGANZAS)= CO.CODPAGANZAS GROUP BY CODPAGANZAS) AS VARCHAR(40))),'') AS CODMONEDARECIBO,"+
			"isnull(rtrim(cast((SELECT MAX(CO.COTIZACION1MR) AS COTIZACIONRECIBO FROM PAGANZAS CO WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODPAGANZAS)= CO.CODPAGANZAS GROUP BY CODPAGANZAS) AS VARCHAR(40))),'') AS COTIZACIONRECIBO, "+
			"isnull(rtrim(cast((SELECT MAX(AP.CODAPLICACION) AS CODAPLICACION FROM APLICACIONRECIBOPAGO AP WHERE AP.CODEMPRESA = @EMPRE AND MAX(FA.CODPAGANZAS)= AP.CODPAGANZAS GROUP BY CODPAGANZAS) AS NUMERIC(9))),0) AS CODAPLICACION FROM FACTURAPAGOAFECTADA FA, APLICACIONRECIBOPAGO AP "+
			"WHERE FA.CODPAGOAFECTADA = AP.CODPAGOAFECTADA AND FA.CODPAGANZAS  = @CODCOBRANZA "+
			"AND FA.CODEMPRESA = @EMPRE GROUP BY AP.CODAPLICACION, FA.CODCOMPRA, FA.NUMEROCUOTA ";

			this.cmd = new SqlCommand (sql, cnn);
			this.dr = cmd.ExecuteReader ();
			return dr;
		}

		//Metodo para Insertar en la table
		public long Insertar_Recibo(long CodUsuario, long CodSucursal, long CodEmpresa, long CodComprobante, string NumComprobante, string TipoPago, string FECHAPAGO, string TotalDescuento, long CodMoneda, string Cotizacion1MR, string Cotizacion2MR, long CodProveedor, DataTable detFormaPago, DataTable DetFactura, DataTable DetCheque, int canDecimalRecibo, string Vuelto, string ImporteRecibo, string nroorden)
		{
			// Creates a payment like Insertar, but also stores IMPORTERECIBO, SALDORECIBO and
			// NROORDEN. It then applies amounts chosen per installment in DetFactura's impRecibo
			// column, stores cheques with an account number, and writes an audit entry before the
			// commit; it returns the new CODPAGANZAS or 0. Unlike Insertar, all payment forms are
			// stored first and the installments are processed once afterwards, without currency
			// conversion. The amount applied to an installment is the smaller of impRecibo and its
			// Importe.
			string numcue = null;
			long codAfecFactCUOTA = 0;
			long codTipoPago = 0;
			int codmonpago = 0;
			int exi = 0;
			this.cnn = new SqlConnection();
			cnn = ser.Abrir();
			SqlCommand myCommand = cnn.CreateCommand();
			long maximo;
			long codigoCompras;

			//Iniciando Transaccion
			SqlTransaction myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "GeneraPago");

			//Seteamos la conexion.
			myCommand.Connection = this.cnn;
			myCommand.Transaction = myTrans;

			// An order number of "0", null or empty becomes the marker "NULL", which the insert
			// later sends as DBNull. The non-short-circuit | evaluates both tests, and both accept
			// a null string without throwing.
			if (nroorden == "0" | string.IsNullOrEmpty (nroorden)) {
				nroorden = "NULL";
			}
			try {
				// Same locked MAX+1 numbering as Insertar, run inside the transaction so the
				// number stays reserved until commit or rollback.
				myCommand.CommandText = "SELECT ISNULL(MAX(CODPAGANZAS),0) + 1 FROM PAGANZAS WITH (UPDLOCK, HOLDLOCK)";
				maximo = Convert.ToInt64 (myCommand.ExecuteScalar ());
				int canDec;
				int ContLoop;
				int VarControl;
				decimal ImporteAux;
				decimal ImpAppControl;
				decimal Cotizacion;
				string cot;
				int existenciadCob;
				string campo;
				string importe;

				// Convert.ToDecimal throws when ImporteRecibo is not a number under the current
				// culture. That sends the call to the rollback path before anything is written.
				ImpAppControl = Convert.ToDecimal (ImporteRecibo);
				VarControl = 0;
				ContLoop = 0;
				// A TipoPago of 0 starts SALDORECIBO at the full ImporteRecibo, and any other
				// numeric value starts it at 0. So TipoPago "0" with ImporteRecibo "500" stores
				// 500, and TipoPago "1" stores 0.
				if (Convert.ToDouble (TipoPago) == 0) {
					importe = ImporteRecibo;
				}else {
					importe = Convert.ToString (0);
				}
				//validamos si existe en el detalle de la forma de pago
				if (detFormaPago.Rows.Count > 0) {

					for (int i = 0; i <= (detFormaPago.Rows.Count - 1); i++) {

						campo = Convert.ToString (detFormaPago.Rows [i] ["importe"]);
						codmonpago = Convert.ToInt32 (detFormaPago.Rows [i] ["CodMoneda"]);

						//verificamos que exista el recibo base activos
						//si no existe grabamos, sino actualizamos los valores del recibo.

						if (maximo == 1) {
							// A maximo of 1 means PAGANZAS was empty, so the lookup is skipped and
							// existenciadCob stays 0. Every form row then takes the INSERT branch.
							existenciadCob = 0;
						}else {
							this.sql = "select isnull(CODPAGANZAS,0) as existe " + " from PAGANZAS " + " where CODPAGANZAS = " + maximo + "" + " and MON_CODMONEDA = " + detFormaPago.Rows [i] ["CodMoneda"] + 
								" and CODTIPOPAGO = " + detFormaPago.Rows [i] ["CodTipoPago"] + " AND CODEMPRESA = " + CodEmpresa + "";

							myCommand.CommandText = sql;
							dr = myCommand.ExecuteReader ();
							existenciadCob = 0;

							try {
								dr.Read ();
								if (Convert.ToInt64 (dr ["existe"]) == 0) {
									existenciadCob = 0;
								}else {
									existenciadCob = 1;
								}
							}catch { 
							}finally {
								dr.Close ();
							}
						}
						// After the loop, codTipoPago and codmonpago hold the last payment-form
						// row's values, and every allocation written below records those.
						codTipoPago = Convert.ToInt64 (detFormaPago.Rows [i] ["CodTipoPago"]);
						campo = campo.Replace (".", "");
						campo = campo.Replace (",", ".");
						cot = Convert.ToString (detFormaPago.Rows [i] ["cotizacion1"]);
						string campo1 = Convert.ToString (detFormaPago.Rows [i] ["cotizacion2"]);
						// numcue keeps the last form row's account number, and that number is
						// stored on every cheque below.
						numcue = Convert.ToString (detFormaPago.Rows [i] ["numerocUENTA"]);
						cot = cot.Replace (".", "");
						cot = cot.Replace (",", ".");
						campo1 = campo1.Replace (".", "");
						campo1 = campo1.Replace (",", ".");

						//grabamos en la tabla cobranza
						if (existenciadCob == 0) {

							this.sql = "";
							// Same line layout as Insertar, plus IMPORTERECIBO, SALDORECIBO from
							// the TipoPago rule, and NROORDEN. These are written once per new
							// currency and payment type, so a payment with two lines repeats the
							// receipt total on each.
							this.sql = "INSERT INTO PAGANZAS(CODPAGANZAS, CODUSUARIO, CODEMPRESA, CODTIPOPAGO, CODPROVEEDOR, " +
							" MON_CODMONEDA, CODSUCURSAL, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, " +
							" TOTALDESCUENTO, TIPPAGO, IMPORTE, SALDO, FECHAPAGO, COTIZACION1, COTIZACION2, COTIZACION1MR, COTIZACION2MR, " +
							" FECGRA, VUELTOMR,IMPORTERECIBO, SALDORECIBO, NROORDEN)" +
							"VALUES(" + maximo + ", " + CodUsuario + ", " + CodEmpresa + ", " + 
							detFormaPago.Rows [i] ["CodTipoPago"] + ", " + CodProveedor + ", " + 
							detFormaPago.Rows [i] ["CODMONEDA"] + ",  " + CodSucursal + ", " + CodMoneda + ", " + 
							CodComprobante + ", @NUMCOMPROBANTE, @TOTALDESCUENTO, @TIPPAGO, " + campo + 
							", " + campo + ", @FECHAPAGO,   " +
							cot + ", " + campo1 + ", @COTIZACION1MR , " +
							"@COTIZACION2MR ,  GETDATE(), @VUELTOMR, @IMPORTERECIBO, @SALDORECIBO, @NROORDEN)";

							myCommand.CommandText = sql;
							myCommand.Parameters.AddWithValue ("@NUMCOMPROBANTE", NumComprobante ?? "");
							myCommand.Parameters.AddWithValue ("@TOTALDESCUENTO", TotalDescuento ?? "");
							myCommand.Parameters.AddWithValue ("@TIPPAGO", TipoPago ?? "");
							myCommand.Parameters.AddWithValue ("@FECHAPAGO", FECHAPAGO ?? "");
							myCommand.Parameters.AddWithValue ("@COTIZACION1MR", Cotizacion1MR ?? "");
							myCommand.Parameters.AddWithValue ("@COTIZACION2MR", Cotizacion2MR ?? "");
							myCommand.Parameters.AddWithValue ("@VUELTOMR", Vuelto ?? "");
							myCommand.Parameters.AddWithValue ("@IMPORTERECIBO", ImporteRecibo ?? "");
							myCommand.Parameters.AddWithValue ("@SALDORECIBO", importe ?? "");
							// The cast to object lets the conditional yield either DBNull.Value
							// for the marker or the order text as given.
							myCommand.Parameters.AddWithValue ("@NROORDEN", nroorden == "NULL" ? (object)DBNull.Value : nroorden);
							myCommand.ExecuteNonQuery ();
							myCommand.Parameters.Clear ();
						}else {
							this.sql = "";
							this.sql = "UPDATE PAGANZAS SET IMPORTE = IMPORTE + " + campo + ", " +
							"SALDO = SALDO + " + campo + " " +
							"WHERE CODPAGANZAS = " + maximo + "" + " and MON_CODMONEDA = " + detFormaPago.Rows [i] ["CodMoneda"] + 
								" and CODTIPOPAGO = " + detFormaPago.Rows [i] ["CodTipoPago"] + " AND CODEMPRESA = " + CodEmpresa + "";
							myCommand.CommandText = sql;
							myCommand.ExecuteNonQuery ();
						}

						canDec = Convert.ToInt32 (detFormaPago.Rows [i] ["DecimalMonedaPrincipal"]);
					}

					//VERIFICO QUE EXISTA LA FACTURA BASE
					if (DetFactura.Rows.Count > 0) {

						if (VarControl != 0) {
							//me posiciono en la ultima
							if (ContLoop > 0) {
								ContLoop = (ContLoop - 1);
							}
						}

						// Starts at row 0 and stops at the first row whose impRecibo is 0 or less.
						// Rows after that one are not applied, even if they carry an amount.
						for (int z = 0; z <= (DetFactura.Rows.Count - 1); z++) {
							ImporteAux = Convert.ToDecimal (DetFactura.Rows [z] ["impRecibo"]);
							ContLoop = z;
							if (ImporteAux > 0) {

								VarControl = 0;

								long monedacompra;
								decimal cotacompra;
								decimal importecuota;
								decimal saldodolar;
								long cuo;
								decimal dia;
								int cantidaddecimales;
								decimal ImportesCuota;
								monedacompra = Convert.ToInt64 (DetFactura.Rows [z] ["CODMONEDA"]);
								cotacompra = Convert.ToDecimal (DetFactura.Rows [z] ["COTIZACIONDEBITO"]);
								importecuota = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]);
								saldodolar = Convert.ToDecimal (DetFactura.Rows [z] ["SALDOMONEDAPRINCIPAL"]);
								cuo = Convert.ToInt64 (DetFactura.Rows [z] ["CUOTA"]);
								dia = Convert.ToDecimal (DetFactura.Rows [z] ["CotizacionDia"]);
								cantidaddecimales = Convert.ToInt32 (DetFactura.Rows [z] ["CantidadDecimales"]);

								if (importecuota > 0) {
									// Worked cases: an installment of 100 with impRecibo 60 gets
									// 60 applied, and ImporteAux becomes 0. With impRecibo 150,
									// the full 100 is applied and exi becomes 1; from then on the
									// recorded amount stays capped at each installment's Importe.
									ImportesCuota = importecuota;
									if (ImportesCuota > ImporteAux) {
										ImportesCuota = ImporteAux;
										ImporteAux = 0;
									}else if (ImportesCuota <= ImporteAux) {
										ImporteAux = (ImporteAux - ImportesCuota);
										exi = 1;
									}
									Cotizacion = ImportesCuota;

									if (exi == 1) {
										if (importecuota < Cotizacion) {
											Cotizacion = importecuota;
											ImportesCuota = importecuota;
										}
									}

									string moncupon;
									moncupon = Convert.ToString (DetFactura.Rows [z] ["CodMoneda"]);

									campo = Convert.ToString (ImportesCuota);
									cot = Convert.ToString (Cotizacion);
									campo = campo.Replace (".", "");
									campo = campo.Replace (",", ".");

									cot = cot.Replace (".", "");
									cot = cot.Replace (",", ".");

									this.sql = "";
									this.sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA ";

									myCommand.CommandText = sql;
									dr = myCommand.ExecuteReader ();
									try {
										dr.Read ();
										codAfecFactCUOTA = (Convert.ToInt64(dr["MAXAFECTADA"]) + 1);
									}catch { 
									}finally {
										dr.Close ();
										if (codAfecFactCUOTA == 0) {
											codAfecFactCUOTA = 1;
										}
									}

									this.sql = "";
									// The allocation uses the last payment form's type and
									// currency for every installment. The amount recorded and the
									// amount taken from SALDOCUOTA are the same figure, because no
									// conversion happens here.
									this.sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, "+
									"CODCOMPRA, CODPAGANZAS, CODTIPOPAGO, CODMONEDA, IMPORTE, FECGRA) VALUES(" + 
									codAfecFactCUOTA + ", " + CodUsuario + ", " + CodEmpresa + ", " + DetFactura.Rows[z]["Cuota"] + ", " + 
									DetFactura.Rows [z] ["CodCompra"] + " , " + maximo + ",  " +
									codTipoPago + ", " + codmonpago + ", " + campo + ", Getdate())";

									myCommand.CommandText = sql;
									myCommand.ExecuteNonQuery ();

									this.sql = "";
									this.sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " + 
									cot + " WHERE CODCOMPRA = " + DetFactura.Rows [z] ["CodCompra"] + 
									" AND NUMEROCUOTA = " + DetFactura.Rows [z] ["Cuota"] + "";
									myCommand.CommandText = sql;
									myCommand.ExecuteNonQuery ();
										
									DetFactura.Rows [z] ["Importe"] = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]) - Cotizacion;
								}

							}else {
								// The first row without a positive impRecibo ends all allocation
								// for this call.
								VarControl = 1;
								break;
							}
						}

					}

					//grabamos la tabla cheque
					if (DetCheque.Rows.Count > 0) {
						long numcoc = 1;
						for (int y = 0; y <= (DetCheque.Rows.Count - 1); y++) {
							campo = Convert.ToString (DetCheque.Rows [y] ["importe"]);
							campo = campo.Replace (".", "");
							campo = campo.Replace (",", ".");
							string dorsal = Convert.ToString (DetCheque.Rows [y] ["cotizacion1"]);
							string dorsal2 = Convert.ToString (DetCheque.Rows [y] ["cotizacion2"]);
							this.sql = "";
							this.sql = "INSERT INTO CHEQUEEMITIDO(CODEMPRESA, NUMEROCHEQUE,NUMCUENTA, CODUSUARIO, CODMONEDA, "+
							" CODSUCURSAL, CODPAGANZAS, PAG_CODMONEDA, CODTIPOPAGO, CODBANCO, " +
							" FECHAVCTO, IMPORTE, BENEFICIARIO, COTIZACION1, COTIZACION2, " +
							" FECGRA)  VALUES (" + CodEmpresa + ", " +
							"@NUMEROCHEQUE," +
							"@NUMCUENTA," +
							CodUsuario + " ,  " +
							CodMoneda + ", " + CodSucursal + ", " +
							maximo + ", " + DetCheque.Rows [y] ["codmoneda"] + " ,   " +
							DetCheque.Rows [y] ["codTipoFP"] + ",  " + DetCheque.Rows [y] ["codbanco"] + ", " +
							"@FECHAVCTO, " + campo + ", " +
							"@BENEFICIARIO, " +
							"@COTIZACION1, " +
							"@COTIZACION2,  GETDATE() )";

							myCommand.CommandText = sql;
							myCommand.Parameters.AddWithValue ("@NUMEROCHEQUE", Convert.ToString (DetCheque.Rows [y] ["numerocheque"]));
							myCommand.Parameters.AddWithValue ("@NUMCUENTA", numcue ?? "");
							myCommand.Parameters.AddWithValue ("@FECHAVCTO", Convert.ToString (DetCheque.Rows [y] ["Vencimiento"]));
							myCommand.Parameters.AddWithValue ("@BENEFICIARIO", Convert.ToString (DetCheque.Rows [y] ["Beneficiario"]));
							myCommand.Parameters.AddWithValue ("@COTIZACION1", Convert.ToString (Funcion.Cadenas.Reemplazar (dorsal, ",", ".")));
							myCommand.Parameters.AddWithValue ("@COTIZACION2", Convert.ToString (Funcion.Cadenas.Reemplazar (dorsal2, ",", ".")));
							myCommand.ExecuteNonQuery ();
							myCommand.Parameters.Clear ();
						}
					}

				}

				// The audit entry appends the receipt type to the supplier text and carries
				// ImporteRecibo as the amount. It runs on the transactional command before the
				// commit, so a failure here rolls back the whole payment.
				auditoria.InsertarMovimiento ("Pagos a Proveedores", 
					sentfuncion.Descripcion_Tabla ("DESSUCURSAL", 
					"SUCURSAL", "CODSUCURSAL", 
					Convert.ToString (CodSucursal), CodEmpresa), 
					sentfuncion.Descripcion_Tabla ("DESCOMPROBANTE", 
					"TIPOCOMPROBANTE", "CODCOMPROBANTE", 
					Convert.ToString (CodComprobante), CodEmpresa) + " Proveedor = " + 
					sentfuncion.Descripcion_Tabla ("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", 
					"PROVEEDOR", "CODPROVEEDOR", 
					Convert.ToString (CodProveedor), CodEmpresa) + " Tipo Recibo = " + TipoPago, 
					NumComprobante, sentfuncion.Descripcion_Tabla ("DESMONEDA", 
					"MONEDA", "CODMONEDA", 
					Convert.ToString (CodMoneda), CodEmpresa), 
					Cotizacion1MR, Cotizacion2MR, 
					FECHAPAGO, FECHAPAGO, "", 
					ImporteRecibo, Convert.ToString (DetFactura.Rows.Count), 1, 0, 0, CodUsuario, CodEmpresa, myCommand);

				myTrans.Commit ();
				codigoCompras = maximo;

			}catch (Exception e) {

				Interaction.MsgBox (e.Message, MsgBoxStyle.OkOnly);

				try {
					myTrans.Rollback ("GeneraPago");
				}catch (SqlException ex) {
					if (myTrans.Connection != null) {
						Interaction.MsgBox ("Error\r\n" + ex.Message, MsgBoxStyle.OkOnly);
						codigoCompras = 0;
						return codigoCompras;
					}
				}
				Interaction.MsgBox ("Error\r\n" + e.Message, MsgBoxStyle.OkOnly);
				codigoCompras = 0;
			}finally {
				cnn.Close ();
				ser.Cerrar (ref this.cnn);
			}
			return codigoCompras;
		}

		//Metodo para Modificar en la table
		public bool Modificar_Recibo(long CodCobranza, long CodUsuario, long CodSucursal, long CodEmpresa, long CodComprobante, string NumComprobante, string TipoCobro, string FechaCobro, decimal  TotalDescuento, long CodMonedaCobro, string Cotizacion1MR, string Cotizacion2MR, long CodCliente, DataTable detFormaCobro, DataTable DetFactura, DataTable DetCheque, DataTable DetTarjeta, DataTable DetNCredito, DataTable DetDefinido, int canDecimalRecibo, string vuelto)
		{
			// Applies an existing payment CodCobranza in two passes. The first pass walks the
			// payment forms and lowers each form's PAGANZAS.SALDO by the converted installment
			// amounts, tracking progress in DetFactura's Importe1. The second pass walks
			// DetFactura by impRecibo: it lowers SALDORECIBO and SALDOCUOTA and writes
			// FACTURAPAGOAFECTADA and APLICACIONRECIBOPAGO rows, tracking Importe. It returns true
			// on commit.
			long codAfecFactCUOTA = 0;
			long codTipoPago = 0;
			string CotizacionHoy = null;
			string cotizacion1HoyHd = null;
			string Cotizacion2hoy = null;
			string CotizacionRecibo2 = null;
			int codmonpago = 0;
			int exi = 0;
			int exiRecibo = 0;

			this.cnn = new SqlConnection ();
			cnn = ser.Abrir ();
			SqlCommand myCommand = cnn.CreateCommand();
			long maximo;

			//Iniciando Transaccion
			SqlTransaction myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "GeneraCobro");

			//Seteamos la conexion.
			myCommand.Connection = this.cnn;
			myCommand.Transaction = myTrans;

			// As in Modificar, the application number is one more than sentfuncion.Maximo's result
			// for APLICACIONRECIBOPAGO, with 0 turned into 1. Every application row of this call
			// shares it.
			maximo = (sentfuncion.Maximo ("CODAPLICACION", "APLICACIONRECIBOPAGO") + 1);
			if (maximo == 0) {
				maximo = 1;
			}

			bool result;
			try {
				int canDec;
				int ContLoop;
				int VarControl;
				decimal ImporteAux;
				decimal Cotizacion;
				string cot;
				string campo;
				string tipoval;

				VarControl = 0;
				ContLoop = 0;

				//validamos si existe en el detalle de la forma de cobro
				if (detFormaCobro.Rows.Count > 0) {

					for (int i = 0; i <= (detFormaCobro.Rows.Count - 1); i++) {

						campo = Convert.ToString (detFormaCobro.Rows [i] ["importe"]);
						// codmonpago, codTipoPago and the four quote strings are declared outside
						// the loop, so after it they hold the last payment form's values for the
						// second pass.
						codmonpago = Convert.ToInt32 (detFormaCobro.Rows [i] ["CodMoneda"]);
						campo = campo.Replace (".", "");
						campo = campo.Replace (",", ".");

						codTipoPago = Convert.ToInt64 (detFormaCobro.Rows [i] ["CodTipoCobro"]);

						decimal Cotizacion1HD = Convert.ToDecimal (detFormaCobro.Rows [i] ["cotizacion1"]);
						decimal Cotizacion2HD = Convert.ToDecimal (detFormaCobro.Rows [i] ["cotizacion2"]);

						CotizacionHoy = Convert.ToString (detFormaCobro.Rows [i] ["cotizacion1hoy"]);
						Cotizacion2hoy = Convert.ToString (detFormaCobro.Rows [i] ["cotizacion2hoy"]);

						cotizacion1HoyHd = Convert.ToString (detFormaCobro.Rows [i] ["cotizacion1recibohoy"]);
						CotizacionRecibo2 = Convert.ToString (detFormaCobro.Rows [i] ["cotizacion2recibohoy"]);

						int CantidadDecimales;
						CantidadDecimales = Convert.ToInt32 (detFormaCobro.Rows [i] ["CantidadDecimales"]);

						CotizacionHoy = CotizacionHoy.Replace (".", "");
						CotizacionHoy = CotizacionHoy.Replace (",", ".");

						Cotizacion2hoy = Cotizacion2hoy.Replace (".", "");
						Cotizacion2hoy = Cotizacion2hoy.Replace (",", ".");

						cotizacion1HoyHd = cotizacion1HoyHd.Replace (".", "");
						cotizacion1HoyHd = cotizacion1HoyHd.Replace (",", ".");

						CotizacionRecibo2 = CotizacionRecibo2.Replace (".", "");
						CotizacionRecibo2 = CotizacionRecibo2.Replace (",", ".");

						this.sql = "";
						//apliacamos al primero

						if (DetFactura.Rows.Count > 0) {

							// In the first pass, SaldoFC is the form's remaining
							// principal-currency amount and the budget for the loop below.
							ImporteAux = Convert.ToDecimal (detFormaCobro.Rows [i] ["SaldoFC"]);
							canDec = Convert.ToInt32 (detFormaCobro.Rows [i] ["DecimalMonedaPrincipal"]);

							if (VarControl != 0) {
								//me posiciono en la ultima
								if (ContLoop > 0) {
									ContLoop = (ContLoop - 1);
								}
							}

							if (ContLoop == DetFactura.Rows.Count) {
								break;
							}

							for (int z = (ContLoop); z <= (DetFactura.Rows.Count - 1); z++) {
								ContLoop = z;

								if (ImporteAux > 0) {

									VarControl = 0;

									long monedacompra;
									decimal cotacompra;
									decimal importecuota;
									decimal saldodolar;
									long cuo;
									decimal dia;
									int cantidaddecimales;
									monedacompra = Convert.ToInt64 (DetFactura.Rows [z] ["CODMONEDA"]);
									cotacompra = Convert.ToDecimal (DetFactura.Rows [z] ["COTIZACIONDEBITO"]);
									// The first pass reads and reduces Importe1 and leaves Importe
									// for the second pass, so the two passes do not consume each
									// other's remainders.
									importecuota = Convert.ToDecimal (DetFactura.Rows [z] ["Importe1"]);
									saldodolar = Convert.ToDecimal (DetFactura.Rows [z] ["SALDOMONEDAPRINCIPAL"]);
									cuo = Convert.ToInt64 (DetFactura.Rows [z] ["CUOTA"]);
									dia = Convert.ToDecimal (DetFactura.Rows [z] ["CotizacionDia"]);
									cantidaddecimales = Convert.ToInt32 (DetFactura.Rows [z] ["CantidadDecimales"]);

									if (importecuota > 0) {

										decimal importescuota;
										importescuota = importecuota;
										importescuota = Math.Round (importescuota * cotacompra, cantidaddecimales);
										if (importescuota > ImporteAux) {
											importescuota = ImporteAux;
											ImporteAux = 0;
										}else if (importescuota <= ImporteAux) {
											ImporteAux = (ImporteAux - importescuota);
											exi = 1;
										}

										// ImporteFinal is the amount in the payment form's
										// currency, taken from PAGANZAS.SALDO. With 700000 and a
										// form quote of 7000 it is 100, and with a quote of 7100
										// it is 98.59.
										decimal ImporteFinal = Math.Round (importescuota / Cotizacion1HD, CantidadDecimales);
										Cotizacion = Math.Round (importescuota / cotacompra, cantidaddecimales);
										importescuota = Math.Round (importescuota / cotacompra, cantidaddecimales);

										if (exi == 1) {
											if (importecuota < Cotizacion) {
												Cotizacion = importecuota;
												importescuota = importecuota;
											}
										}

										campo = Convert.ToString (importescuota);
										tipoval = Convert.ToString (Cotizacion);
										cot = Convert.ToString (ImporteFinal);
										campo = campo.Replace (".", "");
										campo = campo.Replace (",", ".");
										tipoval = tipoval.Replace (".", "");
										tipoval = tipoval.Replace (",", ".");
										cot = cot.Replace (".", "");
										cot = cot.Replace (",", ".");

										//Aplicamos cotizacion HOY
										this.sql = "";
										// The first pass only changes PAGANZAS.SALDO and Importe1;
										// it writes no allocation or application rows.
										this.sql = "" +			
										"UPDATE PAGANZAS SET SALDO = SALDO - " + cot + " " +
										"WHERE CODPAGANZAS = " + CodCobranza + " and MON_CODMONEDA = " + detFormaCobro.Rows [i] ["CodMoneda"] + 
											" and CODTIPOPAGO = " + detFormaCobro.Rows [i] ["CodTipoCobro"] + " AND CODEMPRESA = " + CodEmpresa + "";

										myCommand.CommandText = sql;
										myCommand.ExecuteNonQuery ();
										DetFactura.Rows [z] ["Importe1"] = Convert.ToDecimal (DetFactura.Rows [z] ["Importe1"]) - Cotizacion;
									}

								}else {
									VarControl = 1;
									break;
								}
							}

						}

					}
				}

				//validamos que existan facturas en el detalle
				if (DetFactura.Rows.Count > 0) {
					//VERIFICAMOS LA APLICACION DE COBRANZA RECIBIDO

					if (VarControl != 0) {
						//me posiciono en la ultima
						if (ContLoop > 0) {
							ContLoop = (ContLoop - 1);
						}
					}

					// The second pass starts at row 0 whatever the first pass reached, and stops
					// at the first row whose impRecibo is 0 or less.
					for (int z = 0; z <= (DetFactura.Rows.Count - 1); z++) {

						ImporteAux = Convert.ToDecimal (DetFactura.Rows [z] ["impRecibo"]);
						ContLoop = z;

						if (ImporteAux > 0) {
							VarControl = 0;

							long monedacompra;
							decimal cotacompra;
							decimal importecuota;
							decimal saldodolar;
							long cuo;
							decimal dia;
							int cantidaddecimales;
							monedacompra = Convert.ToInt64 (DetFactura.Rows [z] ["CODMONEDA"]);
							cotacompra = Convert.ToDecimal (DetFactura.Rows [z] ["COTIZACIONDEBITO"]);
							importecuota = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]);
							saldodolar = Convert.ToDecimal (DetFactura.Rows [z] ["SALDOMONEDAPRINCIPAL"]);
							cuo = Convert.ToInt64 (DetFactura.Rows [z] ["CUOTA"]);
							dia = Convert.ToDecimal (DetFactura.Rows [z] ["CotizacionDia"]);
							cantidaddecimales = Convert.ToInt32 (DetFactura.Rows [z] ["CantidadDecimales"]);

							if (importecuota > 0) {

								decimal importescuota;
								importescuota = importecuota;
								// No conversion happens here: an installment with Importe 100 and
								// impRecibo 60 gets 60 applied. exiRecibo, separate from the first
								// pass's exi, caps later amounts at the installment's Importe once
								// any row has fit in full.
								if (importescuota > ImporteAux) {
									importescuota = ImporteAux;
									ImporteAux = 0;
								}else if (importescuota <= ImporteAux) {
									ImporteAux = (ImporteAux - importescuota);
									exiRecibo = 1;
								}

								Cotizacion = importescuota;
								if (exiRecibo == 1) {
									if (importecuota < Cotizacion) {
										Cotizacion = importecuota;
										importescuota = importecuota;
									}
								}

								string moncupon = Convert.ToString (DetFactura.Rows [z] ["CodMoneda"]);
								campo = Convert.ToString (importescuota);
								tipoval = Convert.ToString (Cotizacion);
								campo = campo.Replace (".", "");
								campo = campo.Replace (",", ".");
								tipoval = tipoval.Replace (".", "");
								tipoval = tipoval.Replace (",", ".");

								this.sql = "";
								// SALDORECIBO drops by the applied amount on every PAGANZAS line
								// of the payment, because the filter is payment number and company
								// only.
								this.sql = "UPDATE PAGANZAS SET SALDORECIBO = SALDORECIBO - "+ 
								tipoval +
								" WHERE CODPAGANZAS = " + CodCobranza + " AND CODEMPRESA = " + CodEmpresa + "";

								myCommand.CommandText = sql;
								myCommand.ExecuteNonQuery ();

								//aplicacionecibopago
								this.sql = "";
								this.sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA";

								myCommand.CommandText = sql;
								dr = myCommand.ExecuteReader ();
								try {
									dr.Read ();
									codAfecFactCUOTA = (Convert.ToInt64(dr["MAXAFECTADA"]) + 1);
								}catch { 
								}finally {
									dr.Close ();
									if (codAfecFactCUOTA == 0) {
										codAfecFactCUOTA = 1;
									}
								}
								//Aplicamos cotizacion RECIBO de la factura 

								this.sql = "";
								// Every allocation records the last payment form's currency and
								// type, because codmonpago and codTipoPago keep those values after
								// the first loop.
								this.sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODPAGANZAS, CODCOMPRA, NUMEROCUOTA,"+
								" CODMONEDA, CODTIPOPAGO, IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" + 
								codAfecFactCUOTA + ", " + CodCobranza + ", " + DetFactura.Rows[z]["Codventa"] + ", " +
								DetFactura.Rows [z] ["Cuota"] + ", " + 
								codmonpago + ", " + 
								codTipoPago + ", " + campo + ", " + CodUsuario + ", " + 
								CodEmpresa + ", Getdate())";

								myCommand.CommandText = sql;
								myCommand.ExecuteNonQuery ();

								this.sql = "";
								this.sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " + 
								tipoval + 
								" WHERE CODCOMPRA = " + DetFactura.Rows [z] ["Codventa"] + " AND NUMEROCUOTA = " + DetFactura.Rows [z] ["Cuota"] + "";
								myCommand.CommandText = sql;
								myCommand.ExecuteNonQuery ();

								//Aplicar la aplicacion recibo pago con el codigo de la FACTURAPAGOAFECTADA
								this.sql = "";
								// The quotes come from the last payment form. IMPMONPAGO stores
								// campo, the amount applied in this pass, which
								// EliminarAplicacionRecibo reads back as ImporteMonedaCobro.
								this.sql = "INSERT INTO APLICACIONRECIBOPAGO(CODAPLICACION, CODPAGOAFECTADA," + 
								" CODPAGANZAS, CODMONEDA, CODTIPOPAGO, FECHAAPLICACION, TIPOAFECTADO, " + 
								"COTIZACION1, COTIZACION2, CODUSUARIO, CODEMPRESA, COTIZACION1REC, COTIZACION2REC, CODCOMPRA, NUMEROCUOTA, " + 
								"IMPMONPAGO) VALUES(" + maximo + ", " + codAfecFactCUOTA + "," + 
								CodCobranza + ", " + codmonpago + ", " + 
								codTipoPago + ", @FECHAAPLICACION, " + 
								DetFactura.Rows [z] ["CodPagare"] + ", " + 
								CotizacionHoy + ", " + Cotizacion2hoy + ", " + 
								CodUsuario + ", " + CodEmpresa + ",  " + 
								cotizacion1HoyHd + ", " + CotizacionRecibo2 + ", " + 
								DetFactura.Rows [z] ["Codventa"] + ", " + DetFactura.Rows [z] ["Cuota"] + ", " + 
								campo + ")";
								myCommand.CommandText = sql;
								myCommand.Parameters.AddWithValue ("@FECHAAPLICACION", FechaCobro ?? "");
								myCommand.ExecuteNonQuery ();
								myCommand.Parameters.Clear ();

								// Reduces Importe, not Importe1, so the caller's table reflects
								// the balance that SALDOCUOTA now holds.
								DetFactura.Rows [z] ["Importe"] = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]) - Cotizacion;

							}
						}else {
							VarControl = 1;
							break;
						}
					}
				}

				// Audit entry with an empty amount, written through the transactional command
				// before the commit.
				auditoria.InsertarMovimiento ("Aplicación de Pago Avance", 
					sentfuncion.Descripcion_Tabla ("DESSUCURSAL", 
					"SUCURSAL", "CODSUCURSAL", 
					Convert.ToString (CodSucursal), CodEmpresa), 
					sentfuncion.Descripcion_Tabla ("DESCOMPROBANTE", 
					"TIPOCOMPROBANTE", "CODCOMPROBANTE", 
					Convert.ToString (CodComprobante), CodEmpresa) + " Proveedor = " + 
					sentfuncion.Descripcion_Tabla ("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", 
					"PROVEEDOR", "CODPROVEEDOR", 
					Convert.ToString (CodCliente), CodEmpresa), NumComprobante, 
					sentfuncion.Descripcion_Tabla ("DESMONEDA", 
					"MONEDA", "CODMONEDA", 
					Convert.ToString (CodMonedaCobro), CodEmpresa), 
					Cotizacion1MR, Cotizacion2MR, 
					FechaCobro, FechaCobro, "", "", 
					Convert.ToString (DetFactura.Rows.Count), 1, 0, 0, CodUsuario, CodEmpresa, myCommand);

				myTrans.Commit ();
				result = true;
			}catch (Exception e) {
				try {
					myTrans.Rollback ("GeneraCobro");
				}catch (SqlException ex) {
					if (myTrans.Connection != null) {
						Interaction.MsgBox ("Error\r\n" + ex.Message, MsgBoxStyle.OkOnly);
						result = false;
						return result;
					}
				}
				Interaction.MsgBox ("Error\r\n" + e.Message, MsgBoxStyle.OkOnly);
				result = false;
			}finally {
				cnn.Close ();
				ser.Cerrar (ref this.cnn);
			}
			return result;
		}

		//Metodo para Consultar los datos segun PRI en la table 
		public DataTable DsRecorrerFacturasAfectadasDeOP(long codBanco, string numBoleta, long codEmpresa)
		{
			// Lists the payment orders paid by one debit, found by bank and NUMBOLETA, with each
			// order's purchase, currency and first open installment. Rows are cleared first, and
			// the same dtFacAfectadas instance is refilled and returned.
			this.dtFacAfectadas.Rows.Clear ();

			this.cnn = new SqlConnection();
			cnn = this.ser.Abrir();
			this.sql = "";
			// IMPORTEPAGO falls back to IMPORTE when no IMPORTEPAGO is present. DIFPAGOCUOTA is
			// that payment less the balance of the lowest-numbered installment still owing: a
			// payment of 500 against an open installment of 300 gives 200. With no open
			// installment, the balance counts as 0.
			this.sql = " SELECT MAX(OPC.NROORDEN) AS NROORDEN, "+ 
						" ISNULL(MAX(OPC.IMPORTEPAGO), " + 
						" MAX(OPC.IMPORTE)) AS IMPORTEPAGO, " + 
						" ISNULL((SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0 " + 
						" AND NUMEROCUOTA = ((SELECT MIN(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0))),0) AS SALDOCUOTA, " + 
						" ISNULL(MAX(OPC.IMPORTEPAGO), MAX(OPC.IMPORTE)) - " + 
						" ISNULL((SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0 " + 
						"  AND NUMEROCUOTA = ((SELECT MIN(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0))),0) AS DIFPAGOCUOTA, " + 
						" MAX(OPC.IMPORTE) AS IMPORTE, " + 
						" MAX(C.CODCOMPROBANTE) AS CODCOMPROBANTE, " + 
						" MAX(RTRIM(TC.NUMTIPOCOMPRO)) AS NUMCOMPROBANTE, " + 
						" MAX(RTRIM(TC.DESCOMPROBANTE)) AS DESCOMPROBANTE, " + 
						" MAX(OP.CODCOMPRA) AS CODCOMPRA, " + 
						" MAX(RTRIM(C.NUMCOMPRA)) AS NUMCOMPRA, " + 
						" MAX(C.COTIZACION1) AS COTIZACION1, " + 
						" MAX(C.COTIZACION2) AS COTIZACION2, " + 
						" MAX(FP.NUMEROCUOTA) AS NUMEROCUOTA, " + 
						" (SELECT MIN(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0) AS CUOTACONSALDO, " + 
						" (SELECT CONVERT(VARCHAR(10),MIN(FECHAVCTO),103) FROM FACTURAPAGAR WHERE CODCOMPRA = MAX(FP.CODCOMPRA) AND SALDOCUOTA > 0) AS VENCIMIENTO, " + 
						" MAX(C.CODMONEDA) AS CODMONEDA, " + 
						" (SELECT MAX(NUMMONEDA) FROM MONEDA WHERE CODMONEDA = MAX(C.CODMONEDA)) AS NUMMONEDA, " + 
						" (SELECT MAX(DESMONEDA) FROM MONEDA WHERE CODMONEDA = MAX(C.CODMONEDA)) AS DESMONEDA " + 
						" FROM ORDENPAGOCHEQUE OPC " + 
						" INNER JOIN DEBITOS D ON OPC.CODDEBITO = D.CODDEBITO " + 
						" INNER JOIN ORDENPAGO OP ON OPC.NROORDEN = OP.NROORDEN " + 
						" INNER JOIN COMPRAS C ON OP.CODCOMPRA = C.CODCOMPRA " + 
						" INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " + 
						" INNER JOIN FACTURAPAGAR FP ON FP.CODCOMPRA = C.CODCOMPRA "+ 
						" WHERE D.CODEMPRESA = "+codEmpresa+
						"  AND D.CODBANCO = "+codBanco+
						" AND D.NUMBOLETA = @NUMBOLETA "+ 
						" GROUP BY OPC.NROORDEN " + 
						" ORDER BY NROORDEN ";
			// A failure while querying is absorbed, and the table comes back empty or only partly
			// filled, with no message shown.
			try {
				cmd = new SqlCommand (sql, cnn);
				cmd.Parameters.AddWithValue ("@NUMBOLETA", numBoleta ?? "");
				da = new SqlDataAdapter (cmd);
				this.da.Fill (dtFacAfectadas);

			}catch (Exception) {
			}finally {
				ser.Cerrar (ref this.cnn);
			}
			return dtFacAfectadas;

		}

		public DataTable DsRecorrerCuotasDeFP(long codcompra, long codEmpresa)
		{
			// Returns the installments of one purchase that still carry a balance, ordered by
			// installment number, in the reused dtCuotas instance. Query failures are absorbed
			// without a message.
			this.dtCuotas.Rows.Clear ();

			this.cnn = new SqlConnection();
			cnn = ser.Abrir();
			this.sql = "";
			this.sql = " SELECT FP.CODCOMPRA AS CODCOMPRA, "+ 
						" FP.NUMEROCUOTA AS NUMEROCUOTA, "+
						" CONVERT(VARCHAR(10),FP.FECHAVCTO,103) AS VENCIMIENTO, "+ 
						" FP.SALDOCUOTA AS  SALDOCUOTA, "+ 
						" FP.IMPORTECUOTA AS IMPORTECUOTA "+ 
						" FROM FACTURAPAGAR FP "+ 
						" WHERE FP.CODCOMPRA  =  " + codcompra +  
						"  AND FP.SALDOCUOTA > 0 " + 
						" ORDER BY FP.CODCOMPRA, FP.NUMEROCUOTA ";
			try {
				cmd = new SqlCommand (sql, cnn);
				da = new SqlDataAdapter (cmd);
				this.da.Fill (dtCuotas);

			}catch (Exception) {
			}finally {
				ser.Cerrar (ref this.cnn);
			}
			return dtCuotas;

		}

		public DataTable CargarChequeRecibo(long codigo)
		{
			DataTable dt;

			// A new table is built on every call, so results are not shared between calls, unlike
			// dtFacAfectadas and dtCuotas.
			dt = new DataTable ("Cheques");

			this.cnn = new SqlConnection();
			// Replaces the shared ser field with a new BD.ABD, so later methods on this instance
			// use it.
			ser = new BD.ABD();
			cnn = ser.Abrir();
			this.sql = "";
			// STR(C.IMPORTE,18,2) returns the amount as text rounded to two decimals, such as
			// "1500.00", and LTRIM removes the padding STR adds on the left.
			this.sql = "SELECT RTRIM(C.NUMEROCHEQUE) AS NUMEROCHEQUE, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA)AS DESMONEDA, CONVERT(VARCHAR(10),C.FECHAVCTO,103) AS FECHA, LTRIM(RTRIM(STR(C.IMPORTE,18,2))) AS IMPORTE, RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS DESBANCO, RTRIM(C.BENEFICIARIO) AS BENEFICIARIO FROM CHEQUEEMITIDO C INNER JOIN BANCO B ON C.CODBANCO = B.CODBANCO INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA WHERE C.CODPAGANZAS = " + codigo + " ";

			try {
				cmd = new SqlCommand ();
				cmd.Connection = cnn;
				cmd.CommandText = sql;
				da = new SqlDataAdapter (cmd);
				this.da.Fill (dt);

			}catch (Exception ex) {
				// Unlike the other fill methods, this one shows the full exception text and still
				// returns whatever rows were loaded.
				Interaction.MsgBox (ex.ToString (), MsgBoxStyle.OkOnly);

			}finally {
				ser.Cerrar (ref this.cnn);
			}
			return dt;

		}

		//PLANILLAS-----------------------------------------------------------------
		//Metodo para Insertar en la table
		public long Insertar_Planilla(long CodUsuario, long CodSucursal, long CodEmpresa, long CodComprobante, string NumComprobante, string TipoPago, string FECHAPAGO, string TotalDescuento, long CodMoneda, string Cotizacion1MR, string Cotizacion2MR, long CodProveedor, DataTable detFormaPago, DataTable DetFactura, DataTable DetCheque, int canDecimalRecibo, string Vuelto, string ImporteRecibo, long codplanilla)
		{
			// Creates a payment tied to a planilla, following the same steps as Insertar_Recibo.
			// It differs in four ways: the existence lookup runs even when maximo is 1,
			// CODPLANILLA is spliced in as a number in place of NROORDEN, cheques carry no account
			// number, and no audit entry is written. It returns the new CODPAGANZAS, or 0 after a
			// rollback.
			long codAfecFactCUOTA = 0;
			long codTipoPago = 0;
			int codmonpago = 0;
			int exi = 0;

			this.cnn = new SqlConnection();
			cnn = ser.Abrir();
			SqlCommand myCommand = cnn.CreateCommand();
			long maximo;
			long codigoCompras;

			//Iniciando Transaccion
			SqlTransaction myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "GeneraPago");

			//Seteamos la conexion.
			myCommand.Connection = this.cnn;
			myCommand.Transaction = myTrans;

			try {
				myCommand.CommandText = "SELECT ISNULL(MAX(CODPAGANZAS),0) + 1 FROM PAGANZAS WITH (UPDLOCK, HOLDLOCK)";
				maximo = Convert.ToInt64 (myCommand.ExecuteScalar ());
				int canDec;
				int ContLoop;
				int VarControl;
				decimal ImporteAux;
				decimal ImpAppControl;
				decimal Cotizacion;
				string cot;
				int existenciadCob;
				string campo;
				string importe;

				ImpAppControl = Convert.ToDecimal (ImporteRecibo);
				VarControl = 0;
				ContLoop = 0;
				// As in Insertar_Recibo, a TipoPago of 0 starts SALDORECIBO at ImporteRecibo and
				// any other number starts it at 0. A TipoPago that is not numeric throws and leads
				// to rollback.
				if (Convert.ToDouble (TipoPago) == 0) {
					importe = ImporteRecibo;
				}else {
					importe = Convert.ToString (0);
				}
				//validamos si existe en el detalle de la forma de pago
				if (detFormaPago.Rows.Count > 0) {

					// Each form row inserts or adds to the PAGANZAS line for its currency and
					// type. After the loop, codmonpago and codTipoPago keep the last row's values
					// for the allocations below.
					for (int i = 0; i <= (detFormaPago.Rows.Count - 1); i++) {

						campo = Convert.ToString (detFormaPago.Rows [i] ["importe"]);
						codmonpago = Convert.ToInt32 (detFormaPago.Rows [i] ["CodMoneda"]);

						//verificamos que exista el recibo base activos
						//si no existe grabamos, sino actualizamos los valores del recibo.
						this.sql = "select isnull(CODPAGANZAS,0) as existe " + " from PAGANZAS " + " where CODPAGANZAS = " + maximo + "" + " and MON_CODMONEDA = " + detFormaPago.Rows [i] ["CodMoneda"] + 
							" and CODTIPOPAGO = " + detFormaPago.Rows [i] ["CodTipoPago"] + " AND CODEMPRESA = " + CodEmpresa + "";

						myCommand.CommandText = sql;
						dr = myCommand.ExecuteReader ();
						existenciadCob = 0;

						try {
							dr.Read ();
							if (Convert.ToInt64 (dr ["existe"]) == 0) {
								existenciadCob = 0;
							}else {
								existenciadCob = 1;
							}
						}catch { 
						}finally {
							dr.Close ();
						}
						codTipoPago = Convert.ToInt64 (detFormaPago.Rows [i] ["CodTipoPago"]);
						campo = campo.Replace (".", "");
						campo = campo.Replace (",", ".");
						cot = Convert.ToString (detFormaPago.Rows [i] ["cotizacion1"]);
						string campo1 = Convert.ToString (detFormaPago.Rows [i] ["cotizacion2"]);
						cot = cot.Replace (".", "");
						cot = cot.Replace (",", ".");
						campo1 = campo1.Replace (".", "");
						campo1 = campo1.Replace (",", ".");

						//grabamos en la tabla cobranza
						if (existenciadCob == 0) {

							this.sql = "";
							// codplanilla is concatenated as a number rather than passed as a
							// parameter, so it is always stored as a value and never as NULL.
							this.sql = "INSERT INTO PAGANZAS(CODPAGANZAS, CODUSUARIO, CODEMPRESA, CODTIPOPAGO, CODPROVEEDOR, " +
							" MON_CODMONEDA, CODSUCURSAL, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, " +
							" TOTALDESCUENTO, TIPPAGO, IMPORTE, SALDO, FECHAPAGO, COTIZACION1, COTIZACION2, COTIZACION1MR, COTIZACION2MR, " +
							" FECGRA, VUELTOMR,IMPORTERECIBO, SALDORECIBO, CODPLANILLA)" +
							"VALUES(" + maximo + ", " + CodUsuario + ", " + CodEmpresa + ", " + 
							detFormaPago.Rows [i] ["CodTipoPago"] + ", " + CodProveedor + ", " + 
							detFormaPago.Rows [i] ["CODMONEDA"] + ",  " + CodSucursal + ", " + CodMoneda + ", " + 
							CodComprobante + ", @NUMCOMPROBANTE, @TOTALDESCUENTO, @TIPPAGO, " + campo + 
							", " + campo + ", @FECHAPAGO,   " +
							cot + ", " + campo1 + ", @COTIZACION1MR , " +
							"@COTIZACION2MR ,  GETDATE(), @VUELTOMR, @IMPORTERECIBO, @SALDORECIBO,"+codplanilla+")";

							myCommand.CommandText = sql;
							myCommand.Parameters.AddWithValue ("@NUMCOMPROBANTE", NumComprobante ?? "");
							myCommand.Parameters.AddWithValue ("@TOTALDESCUENTO", TotalDescuento ?? "");
							myCommand.Parameters.AddWithValue ("@TIPPAGO", TipoPago ?? "");
							myCommand.Parameters.AddWithValue ("@FECHAPAGO", FECHAPAGO ?? "");
							myCommand.Parameters.AddWithValue ("@COTIZACION1MR", Cotizacion1MR ?? "");
							myCommand.Parameters.AddWithValue ("@COTIZACION2MR", Cotizacion2MR ?? "");
							myCommand.Parameters.AddWithValue ("@VUELTOMR", Vuelto ?? "");
							myCommand.Parameters.AddWithValue ("@IMPORTERECIBO", ImporteRecibo ?? "");
							myCommand.Parameters.AddWithValue ("@SALDORECIBO", importe ?? "");
							myCommand.ExecuteNonQuery ();
							myCommand.Parameters.Clear ();
						}else {
							this.sql = "";
							this.sql = "UPDATE PAGANZAS SET IMPORTE = IMPORTE + " + campo + ", " +
							"SALDO = SALDO + " + campo + " " +
							"WHERE CODPAGANZAS = " + maximo + "" + " and MON_CODMONEDA = " + detFormaPago.Rows [i] ["CodMoneda"] + 
								" and CODTIPOPAGO = " + detFormaPago.Rows [i] ["CodTipoPago"] + " AND CODEMPRESA = " + CodEmpresa + "";
							myCommand.CommandText = sql;
							myCommand.ExecuteNonQuery ();
						}

						canDec = Convert.ToInt32 (detFormaPago.Rows [i] ["DecimalMonedaPrincipal"]);
					}

					//VERIFICO QUE EXISTA LA FACTURA BASE
					if (DetFactura.Rows.Count > 0) {

						if (VarControl != 0) {
							//me posiciono en la ultima
							if (ContLoop > 0) {
								ContLoop = (ContLoop - 1);
							}
						}

						// Same per-installment rule as Insertar_Recibo: the smaller of impRecibo
						// and Importe is applied, and the loop stops at the first row without a
						// positive impRecibo.
						for (int z = 0; z <= (DetFactura.Rows.Count - 1); z++) {
							ImporteAux = Convert.ToDecimal (DetFactura.Rows [z] ["impRecibo"]);
							ContLoop = z;
							if (ImporteAux > 0) {

								VarControl = 0;

								long monedacompra;
								decimal cotacompra;
								decimal importecuota;
								decimal saldodolar;
								long cuo;
								decimal dia;
								int cantidaddecimales;
								decimal ImportesCuota;
								monedacompra = Convert.ToInt64 (DetFactura.Rows [z] ["CODMONEDA"]);
								cotacompra = Convert.ToDecimal (DetFactura.Rows [z] ["COTIZACIONDEBITO"]);
								importecuota = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]);
								saldodolar = Convert.ToDecimal (DetFactura.Rows [z] ["SALDOMONEDAPRINCIPAL"]);
								cuo = Convert.ToInt64 (DetFactura.Rows [z] ["CUOTA"]);
								dia = Convert.ToDecimal (DetFactura.Rows [z] ["CotizacionDia"]);
								cantidaddecimales = Convert.ToInt32 (DetFactura.Rows [z] ["CantidadDecimales"]);
								if (importecuota > 0) {
									ImportesCuota = importecuota;
									if (ImportesCuota > ImporteAux) {
										ImportesCuota = ImporteAux;
										ImporteAux = 0;
									}else if (ImportesCuota <= ImporteAux) {
										ImporteAux = (ImporteAux - ImportesCuota);
										exi = 1;
									}
									Cotizacion = ImportesCuota;

									if (exi == 1) {
										if (importecuota < Cotizacion) {
											Cotizacion = importecuota;
											ImportesCuota = importecuota;
										}
									}

									string moncupon;
									moncupon = Convert.ToString (DetFactura.Rows [z] ["CodMoneda"]);

									campo = Convert.ToString (ImportesCuota);
									cot = Convert.ToString (Cotizacion);
									campo = campo.Replace (".", "");
									campo = campo.Replace (",", ".");

									cot = cot.Replace (".", "");
									cot = cot.Replace (",", ".");

									this.sql = "";
									this.sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA ";

									myCommand.CommandText = sql;
									dr = myCommand.ExecuteReader ();
									try {
										dr.Read ();
										codAfecFactCUOTA = (Convert.ToInt64(dr["MAXAFECTADA"]) + 1);
									}catch { 
									}finally {
										dr.Close ();
										if (codAfecFactCUOTA == 0) {
											codAfecFactCUOTA = 1;
										}
									}

									this.sql = "";
									this.sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, "+
									"CODCOMPRA, CODPAGANZAS, CODTIPOPAGO, CODMONEDA, IMPORTE, FECGRA) VALUES(" + 
									codAfecFactCUOTA + ", " + CodUsuario + ", " + CodEmpresa + ", " + 
									DetFactura.Rows [z] ["Cuota"] + ", " + 
									DetFactura.Rows [z] ["CodCompra"] + " , " + maximo + ",  " +
									codTipoPago + ", " + codmonpago + ", " + campo + ", Getdate())";

									myCommand.CommandText = sql;
									myCommand.ExecuteNonQuery ();

									this.sql = "";
									this.sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " + 
									cot + " WHERE CODCOMPRA = " + DetFactura.Rows [z] ["CodCompra"] + 
									" AND NUMEROCUOTA = " + DetFactura.Rows [z] ["Cuota"] + "";
									myCommand.CommandText = sql;
									myCommand.ExecuteNonQuery ();

									DetFactura.Rows [z] ["Importe"] = Convert.ToDecimal (DetFactura.Rows [z] ["Importe"]) - Cotizacion;
								}

							}else {
								VarControl = 1;
								break;
							}
						}

					}

					//grabamos la tabla cheque
					if (DetCheque.Rows.Count > 0) {
						long numcoc = 1;
						for (int y = 0; y <= (DetCheque.Rows.Count - 1); y++) {
							campo = Convert.ToString (DetCheque.Rows [y] ["importe"]);
							campo = campo.Replace (".", "");
							campo = campo.Replace (",", ".");
							string dorsal = Convert.ToString (DetCheque.Rows [y] ["cotizacion1"]);
							string dorsal2 = Convert.ToString (DetCheque.Rows [y] ["cotizacion2"]);
							this.sql = "";
							this.sql = "INSERT INTO CHEQUEEMITIDO(CODEMPRESA, NUMEROCHEQUE, CODUSUARIO, CODMONEDA, "+
							" CODSUCURSAL, CODPAGANZAS, PAG_CODMONEDA, CODTIPOPAGO, CODBANCO, " +
							" FECHAVCTO, IMPORTE, BENEFICIARIO, COTIZACION1, COTIZACION2, " +
							" FECGRA)  VALUES (" + CodEmpresa + ", " +
							"@NUMEROCHEQUE," +
							CodUsuario + " ,  " +
							CodMoneda + ", " + CodSucursal + ", " +
							maximo + ", " + DetCheque.Rows [y] ["codmoneda"] + " ,   " +
							DetCheque.Rows [y] ["codTipoFP"] + ",  " + DetCheque.Rows [y] ["codbanco"] + ", " +
							"@FECHAVCTO, " + campo + ", " +
							"@BENEFICIARIO, " +
							"@COTIZACION1, " +
							"@COTIZACION2,  GETDATE() )";

							myCommand.CommandText = sql;
							myCommand.Parameters.AddWithValue ("@NUMEROCHEQUE", Convert.ToString (DetCheque.Rows [y] ["numerocheque"]));
							myCommand.Parameters.AddWithValue ("@FECHAVCTO", Convert.ToString (DetCheque.Rows [y] ["Vencimiento"]));
							myCommand.Parameters.AddWithValue ("@BENEFICIARIO", Convert.ToString (DetCheque.Rows [y] ["Beneficiario"]));
							myCommand.Parameters.AddWithValue ("@COTIZACION1", Convert.ToString (Funcion.Cadenas.Reemplazar (dorsal, ",", ".")));
							myCommand.Parameters.AddWithValue ("@COTIZACION2", Convert.ToString (Funcion.Cadenas.Reemplazar (dorsal2, ",", ".")));
							myCommand.ExecuteNonQuery ();
							myCommand.Parameters.Clear ();
						}
					}

				}

				// The committed number is returned only after Commit. The rollback path returns 0,
				// and finally closes the connection in both cases.
				myTrans.Commit ();
				codigoCompras = maximo;

			}catch (Exception e) {

				Interaction.MsgBox (e.Message, MsgBoxStyle.OkOnly);

				try {
					myTrans.Rollback ("GeneraPago");
				}catch (SqlException ex) {
					if (myTrans.Connection != null) {
						Interaction.MsgBox ("Error\r\n" + ex.Message, MsgBoxStyle.OkOnly);
						codigoCompras = 0;
						return codigoCompras;
					}
				}
				Interaction.MsgBox ("Error\r\n" + e.Message, MsgBoxStyle.OkOnly);
				codigoCompras = 0;
			}finally {
				cnn.Close ();
				ser.Cerrar (ref this.cnn);
			}
			return codigoCompras;
		}

		//Metodo para Consultar los cheques de la PLANILLA
		public SqlDataReader CargarChequesPlanilla(long codplanilla, long CodPaganzas, long codproveedor)
		{
			// Returns an open reader over the planilla's debits for one supplier. Each amount is
			// reduced by any cheque already issued under the same number and bank for the given
			// payment. The connection is left open for the caller.
			this.cnn = new SqlConnection();
			cnn = this.ser.Abrir();
			this.sql = "";
			// With a debit of 1000 and an existing cheque of 400 the IMPORTE column shows 600;
			// with no such cheque ISNULL yields 0 and it shows 1000. The subquery must find at
			// most one cheque, because SQL Server raises an error when a scalar subquery returns
			// several rows.
			this.sql = " SELECT RTRIM(D.NUMCUENTA) AS NUMCUENTA, RTRIM(D.NUMBOLETA) AS NUMBOLETA, "+ 
				" CONVERT(VARCHAR(10),D.FECHA,103) AS FECHA, D.IMPORTE - "+ 
				" ISNULL((SELECT CH.IMPORTE FROM CHEQUEEMITIDO CH WHERE CH.NUMEROCHEQUE = D.NUMBOLETA AND "+ 
				" CH.CODBANCO = D.CODBANCO AND CH.CODPAGANZAS = " + CodPaganzas + "),0) AS IMPORTE, "+ 
				" RTRIM(D.NOMBREBENE) AS NOMBREBENE, CONVERT(VARCHAR(10),D.FECHAVENCIMIENTO,103) AS FECHAVENCIMIENTO, "+ 
				" D.CODBANCO AS CODBANCO, D.CODTIPOCHEQUE AS CODTIPOCHEQUE "+ 
				" FROM DEBITOS D WHERE D.CODPLANILLA = " + codplanilla + " AND D.CODPROVEEDOR =  " +  codproveedor + " ";
			this.cmd = new SqlCommand (sql, cnn);
			this.dr = cmd.ExecuteReader ();
			return dr;
		}

		public SqlDataReader CargarDetallePlanilla(long codigo)
		{

			// Returns an open reader over the planilla's detail lines, ordered by due date and
			// installment. Each line joins the purchase, the used order with its commission
			// percentage, the currency and the client name, so a line missing any joined row is
			// left out.
			this.cnn = new SqlConnection();
			cnn = ser.Abrir();
			this.sql = "";
			sql = "SELECT PC.CODCLIENTE AS CODCLIENTE, RTRIM(NUMCLIENTE) AS NROSOCIO,LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS "+ 
				" SOCIO,\r\n RTRIM(C.NROORDENCOMPRA) AS NROORDEN, PD.NUMEROCUOTA,PD.CODCOMPRA AS CODCOMPRA,\r\n "+
				"CONVERT(VARCHAR(10), PD.FECHAVENCIMIENTO,103) AS VENCIMIENTO,PLA.TOTALFACTURAS AS TOTALFACTURAS, "+
				"PLA.TOTALCOMISION AS TOTALCOMISION, PLA.TOTALPLANILLA AS TOTALPLANILLA,RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA , \r\n "+ 
				"OU.PORCENTAJECOMISION AS COMISION,PLA.CODMONEDA AS CODMONEDA,PLA.COTIZACION1 AS COTIZACION1,\r\n" +
				"PD.IMPORTE AS IMPORTECUOTA, (PD.IMPORTE) AS IMPORTECUOTAINFORME, \r\n"+
				"(PD.IMPORTE) AS SALDOCUOTAINFORME ,PD.IMPORTECOMISION,PD.IMPORTECOMISION\r\n"+
				"FROM PLANILLADETALLE PD \r\n"+ 
				"INNER JOIN PLANILLA PLA ON PLA.CODPLANILLA=PD.CODPLANILLA\r\n"+
				"INNER JOIN COMPRAS C ON C.CODCOMPRA=PD.CODCOMPRA\r\n"+
				"INNER JOIN ORDENUTILIZADA OU ON C.NROORDENCOMPRA=OU.NROORDEN\r\n"+
				"INNER JOIN MONEDA M ON M.CODMONEDA = PLA.CODMONEDA\r\n"+
				"INNER JOIN PRESTAMOCLIENTE PC ON OU.CODCLIENTE=PC.CODCLIENTE\r\n"+
				"WHERE PD.CODPLANILLA = " + codigo + " " +
				"\r\nORDER BY  PD.FECHAVENCIMIENTO,NUMEROCUOTA ";
			// If the query throws, the error is absorbed and the method returns whatever this.dr
			// already held, which may be a reader from an earlier call or null.
			try {
				cmd = new SqlCommand (sql, cnn);
				dr = cmd.ExecuteReader ();

			}catch (Exception) {
			}
			return dr;
		}

		//Metodo para Consultar las Debitos segun el Proveedor en el mantenimiento 
		public SqlDataReader DsCheques(string condicion, long codempresa)
		{
			System.Data.DataTable dtCheque = new System.Data.DataTable ("Cheques");

			// Returns an open reader for one debit that is not voided, with bank, account
			// currency, debit type and cheque type. ISNULL(D.ANULADO,0) counts a NULL flag as not
			// voided. The shared ser field is replaced before the connection is obtained.
			this.cnn = new SqlConnection();
			ser = new BD.ABD();
			cnn = ser.Abrir();
			this.sql = "";
			this.sql = "" + " SELECT D.CODDEBITO AS CODDEBITO, RTRIM(B.DESBANCO) AS DESBANCO, RTRIM(B.CODBANCO) AS CODBANCO, " +
				"RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(D.NUMCUENTA) AS NUMCUENTA, " + 
				" RTRIM(TD.DESTIPODEBITO) AS TIPODEBITO, RTRIM(TC.DESTIPOCHEQUE) AS TIPOCHEQUE, " + 
				" D.NUMBOLETA AS NUMBOLETA, CONVERT(VARCHAR(10),D.FECHA,103) AS FECHA, D.IMPORTE AS IMPORTE, " + 
				" RTRIM(D.NOMBREBENE) AS NOMBREBENE, RTRIM(M.DESMONEDA) AS DESMONEDA,RTRIM(M.CODMONEDA) AS CODMONEDA,RTRIM(M.NUMMONEDA) AS NUMMONEDA, " + 
				"   CONVERT(VARCHAR(10), FECHAVENCIMIENTO,103) AS VENCIMIENTO,D.COTIZACION1 AS COTIZACION1 FROM DEBITOS D "+ 
				" INNER JOIN CUENTABANCARIA CB ON D.NUMCUENTA = CB.NUMCUENTA "+ 
				" INNER JOIN TIPODEBITO TD ON D.CODTIPODEBITO = TD.CODTIPODEBITO "+ 
				" INNER JOIN TIPOCHEQUE TC ON D.CODTIPOCHEQUE = TC.CODTIPOCHEQUE "+ 
				" INNER JOIN BANCO B ON D.CODBANCO = B.CODBANCO "+ 
				" INNER JOIN MONEDA M ON CB.CODMONEDA = M.CODMONEDA "+ 
				" WHERE D.CODEMPRESA = " + codempresa + 
				" AND CB.CODEMPRESA = " + codempresa + "  AND ISNULL(D.ANULADO,0) <> 1"+
				" AND D.CODDEBITO = @CODDEBITO ";

			cmd = new SqlCommand (sql, cnn);
			// condicion is bound as the @CODDEBITO parameter, so SQL Server compares it with
			// CODDEBITO as a value, and null becomes an empty string.
			cmd.Parameters.AddWithValue ("@CODDEBITO", condicion ?? "");
			dr = cmd.ExecuteReader ();
			return dr;
		}

		public SqlDataReader FP2(long codigo)
		{
			// Returns an open reader with the planilla's totals (invoices, commission, overall),
			// its currency number and name, and its quote. The connection is left open.
			this.cnn = new SqlConnection();
			cnn = ser.Abrir();
			this.sql = "";
			sql = "SELECT PLA.TOTALFACTURAS AS TOTALFACTURAS, PLA.TOTALCOMISION AS TOTALCOMISION, PLA.TOTALPLANILLA AS TOTALPLANILLA,RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA , \r\n"+ 
				"PLA.CODMONEDA AS CODMONEDA,PLA.COTIZACION1 AS COTIZACION1\r\n" +
				"FROM  PLANILLA PLA \r\n"+ 
				"INNER JOIN MONEDA M ON M.CODMONEDA = PLA.CODMONEDA\r\n"+
				"WHERE PLA.CODPLANILLA = " + codigo + " ";
			// On failure the error message is shown, and the method returns whatever this.dr held
			// before.
			try {
				cmd = new SqlCommand (sql, cnn);
				dr = cmd.ExecuteReader ();

			}catch (Exception ex) {
				Interaction.MsgBox (ex.Message, MsgBoxStyle.OkOnly);

			}
			return dr;
		}
	}

}
