/*
 * Copies stock movements and catalog data between two database environments. GetMovStock loads one
 * movement and every table it refers to into a DataSet. SaveMovStock writes such a DataSet into
 * another environment inside one transaction, creating any missing users, articles, catalog
 * entries and serials on the way. The Get methods read changed articles, prices, offers and groups
 * from a given environment. The matching Grabo methods upsert those rows into EN, some of them by
 * replacing each group of rows inside its own transaction.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
using BE_Stock;
using static BE_Stock.STOCK;

namespace JaldaVan
{
    public class StockBW
    {
		/// <summary>
		/// Environment whose DB connection GetMovStock, Elimino and every Grabo method work on; the
		/// methods that take an ENr use that one instead.
		/// </summary>
		public Entorno EN;
		#region Constructor
		public StockBW(Entorno valEN)
		{
			this.EN = valEN;
		}
		#endregion
		#region Metodos Globales
		/// <summary>
		/// Fills ds with the movement NROINT = nInt and its related tables, each added under the
		/// name that SaveMovStock later filters on. It throws when the movement does not exist.
		/// </summary>
		public void GetMovStock(int nInt, DataSet ds)
        {
			// A null argument gets a fresh DataSet that stays local to this method; a caller who
			// passes one sees it cleared and then refilled.
			if (ds == null)
				ds = new DataSet();
			else
				ds.Clear();

			#region Movimiento Stock
			MOV_ARTICULOS movST = new MOV_ARTICULOS(EN)
			{
				NROINT_ = nInt
			};
			if (movST.Validar())
				ds.Tables.Add(movST.dt);
			else
				throw new Exception("No existe STock con Nro. deINTerno " + nInt);
			// The user table is added only when the responsible user exists, so a caller must
			// check for it before reading it.
			USUARIOS L = new USUARIOS(EN)
			{
				NUMERO_ = movST.RESPON_
			};
			if (L.Validar())
				ds.Tables.Add(L.dt);
			// Each Consultar below is preceded by its own NROINT parameter, so every related table
			// is read for this movement only.
			DET_MOV_ARTICULOS det = new DET_MOV_ARTICULOS(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			det.Consultar(det.dt, "DET_STOCK"); ds.Tables.Add(det.dt);
			ARTICULOS art = new ARTICULOS(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			art.Consultar(art.dt, "ARTICULOS"); ds.Tables.Add(art.dt);
			SUBRUBROS_ART sru = new SUBRUBROS_ART(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			sru.Consultar(sru.dt, "SUBRUBROS_ART"); ds.Tables.Add(sru.dt);
			RUBROS_ART ru = new RUBROS_ART(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			ru.Consultar(ru.dt, "RUBROS_ART"); ds.Tables.Add(ru.dt);
			MODELO mo = new MODELO(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			mo.Consultar(mo.dt, "MODELO"); ds.Tables.Add(mo.dt);
			MARCA ma = new MARCA(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			ma.Consultar(ma.dt, "MARCAS"); ds.Tables.Add(ma.dt);
			UBICACIONES_ART ub = new UBICACIONES_ART(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			ub.Consultar(ub.dt, "UBICACIONES_ART"); ds.Tables.Add(ub.dt);
			PRESENTACIONES pr = new PRESENTACIONES(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			pr.Consultar(pr.dt, "PRESENTACIONES"); ds.Tables.Add(pr.dt);
			UNIDADES un = new UNIDADES(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			un.Consultar(un.dt, "UNIDADES"); ds.Tables.Add(un.dt);
			MOVSERIALESART mser = new MOVSERIALESART(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			mser.Consultar(mser.dt, "MOVSERIALESART"); ds.Tables.Add(mser.dt);
			SERIALES ser = new SERIALES(EN);
			EN.DB.AddParameter("NROINT", movST.NROINT_);
			ser.Consultar(ser.dt, "SERIALES"); ds.Tables.Add(ser.dt);
			#endregion
		}

		/// <summary>
		/// Writes the movement in ds into ENr and returns its new internal number; tables are
		/// looked up by name, and an exception rolls everything back and is rethrown.
		/// </summary>
		public int SaveMovStock(DataSet ds, Entorno ENr)
		{
			// The generator values are captured before the transaction so that the catch block can
			// step them back if they moved only by this call's own increments.
			long primerNINt = ENr.DB.Gen_ID("MOV_ARTICULOS", 0);
			long primNumeDet = ENr.DB.Gen_ID("DET_MOV_ARTICULOS", 0);
			int cantNUme = 0;

			try
			{
				ENr.DB.InicioTransaccion();

				USUARIOS user = new USUARIOS(ENr);
				// Looks the user up by LOGIN; a result of 0 means no match, and then the user is
				// inserted before the movement refers to it.
				user.SetProperty(ds.Tables["ST_USUARIOS"].Rows[0]);
				ENr.DB.AddParameter("LOGIN", user.LOGIN_);
				user.NUMERO_ = (short)ENr.DB.GetNumber("select NUMERO from USUARIOS where LOGIN = @LOGIN");
				if (user.NUMERO_ == 0 && !user.Agregar())
					throw new Exception("No se pudo Agregar el USUARIO al Stock." + user.NOMBRE_);

				MOV_ARTICULOS movST = new MOV_ARTICULOS(ENr);
				movST.SetProperty(ds.Tables["TABLA"].Rows[0]);
				// INTDEP_ keeps the movement's number in the source, and NROINT_ becomes a freshly
				// generated local number.
				movST.INTDEP_ = movST.NROINT_;
				movST.NROINT_ = ENr.DB.Gen_ID("MOV_ARTICULOS", 1);
				movST.RESPON_ = user.NUMERO_;
				// A source number greater than NROCON_ links this movement to an earlier one: the
				// local movement with the same NROCON and NRODEP and TRANSF = 1 is looked up, and
				// when none is found the movement points to itself. Otherwise it is its own
				// control number.
				if (movST.INTDEP_ > movST.NROCON_)
				{
					ENr.DB.ClearAllParameters();
					ENr.DB.AddParameter("NROCON", movST.NROCON_);
					ENr.DB.AddParameter("NRODEP", movST.NRODEP_);
					movST.NROCON_ = ENr.DB.GetNumber("Select NROINT From MOV_ARTICULOS Where NROCON = @NROCON And NRODEP = @NRODEP And TRANSF = 1");
					if (movST.NROCON_ == 0)
						movST.NROCON_ = movST.NROINT_;
				}
				else
					movST.NROCON_ = movST.NROINT_;

				if (!movST.Agregar())
					throw new Exception("No se pudo Agregar el Stock del Comprobante: " + movST.COMPRO_ + " - " + movST.NROCOM_);

				DET_MOV_ARTICULOS det = new DET_MOV_ARTICULOS(ENr);
				MOVSERIALESART MS = new MOVSERIALESART(ENr);
				SERIALES S = new SERIALES(ENr);
				// Each detail row reuses the same det, MS and S objects, and SetProperty
				// overwrites their values on every pass.
				foreach (DataRow dr in ds.Tables["DET_STOCK"].Rows)
				{
					det.SetProperty(dr);
					#region Chequeo Articulo
					if (ds.Tables.Contains("ARTICULOS"))
					{
						ARTICULOS articulo = new ARTICULOS(ENr);
						// The article is matched by code in the sent ARTICULOS table; if no row
						// matches, DefaultView[0] throws and the whole save rolls back.
						ds.Tables["ARTICULOS"].DefaultView.RowFilter = "CODIGO = '" + det.ARTICU_ + "'";
						articulo.SetProperty(ds.Tables["ARTICULOS"].DefaultView[0].Row);
						// Only an article missing locally causes its catalog chain to be resolved
						// and created.
						if (!articulo.Validar())
						{
							#region Agregar Rubros Etc.
							SUBRUBROS_ART subRubro = new SUBRUBROS_ART(ENr);
							RUBROS_ART rubro = new RUBROS_ART(ENr);
							MODELO modelo = new MODELO(ENr);
							MARCA marca = new MARCA(ENr);
							UBICACIONES_ART ubicacion = new UBICACIONES_ART(ENr);
							PRESENTACIONES presen = new PRESENTACIONES(ENr);
							UNIDADES unidad = new UNIDADES(ENr);

							// Every lookup needs a matching row in its sent table; subrubro leads
							// to rubro and model leads to brand, so each filter takes its key from
							// the row found before it.
							ds.Tables["SUBRUBROS_ART"].DefaultView.RowFilter = "NUMERO = " + articulo.SUBRUB_;
							subRubro.SetProperty(ds.Tables["SUBRUBROS_ART"].DefaultView[0].Row);
							ds.Tables["RUBROS_ART"].DefaultView.RowFilter = "NUMERO = " + subRubro.RUBRO_;
							rubro.SetProperty(ds.Tables["RUBROS_ART"].DefaultView[0].Row);
							ds.Tables["MODELO"].DefaultView.RowFilter = "NUMERO = " + articulo.MODELO_;
							modelo.SetProperty(ds.Tables["MODELO"].DefaultView[0].Row);
							ds.Tables["MARCAS"].DefaultView.RowFilter = "NUMERO = " + modelo.MARCA_;
							marca.SetProperty(ds.Tables["MARCAS"].DefaultView[0].Row);
							ds.Tables["UBICACIONES_ART"].DefaultView.RowFilter = "NUMERO = " + articulo.UBICAC_;
							ubicacion.SetProperty(ds.Tables["UBICACIONES_ART"].DefaultView[0].Row);
							ds.Tables["PRESENTACIONES"].DefaultView.RowFilter = "NUMERO = " + articulo.PRESEN_;
							presen.SetProperty(ds.Tables["PRESENTACIONES"].DefaultView[0].Row);
							ds.Tables["UNIDADES"].DefaultView.RowFilter = "NUMERO = " + articulo.UNIDAD_;
							unidad.SetProperty(ds.Tables["UNIDADES"].DefaultView[0].Row);

							// Parents are inserted before children (rubro before subrubro, brand
							// before model, every catalog entry before the article), so each
							// insert finds what it refers to.
							if (!rubro.Validar())
								if (!rubro.Agregar())
									throw new Exception("No se pudo Agregar el RUBRO " + rubro.NOMBRE_);
							if (!subRubro.Validar())
								if (!subRubro.Agregar()) 
									throw new Exception("No se pudo Agregar el SUBRUBRO " + subRubro.NOMBRE_);
							if (!marca.Validar())
								if (!marca.Agregar()) 
									throw new Exception("No se pudo Agregar la MARCA " + marca.NOMBRE_);
							if (!modelo.Validar())
								if (!modelo.Agregar()) 
									throw new Exception("No se pudo Agregar el MODELO " + modelo.NOMBRE_);
							if (!ubicacion.Validar())
								if (!ubicacion.Agregar())
									throw new Exception("No se pudo Agregar la UBICACION " + ubicacion.NOMBRE_);
							if (!presen.Validar())
								if (!presen.Agregar())
									throw new Exception("No se pudo Agregar la PRESENTACION " + presen.NOMBRE_);
							if (!unidad.Validar())
								if (!unidad.Agregar())
									throw new Exception("No se pudo Agregar la UNIDAD " + unidad.NOMBRE_);
							#endregion
							if (!articulo.Agregar())
								throw new Exception("No se pudo Agregar el Articulo " + articulo.CODIGO_ + " - " + articulo.DESCRI_);
						}
					}
					#endregion
					// Filters the serial movements by the remote line number before it is replaced. The
					// serial loop below walks this filtered view.
					ds.Tables["MOVSERIALESART"].DefaultView.RowFilter = "MOVART = " + det.NUMERO_;
					// TRANID_ keeps the source line number, and cantNUme counts each generated
					// detail number for the rollback in the catch block.
					det.TRANID_ = det.NUMERO_;
					det.NUMERO_ = ENr.DB.Gen_ID("DET_MOV_ARTICULOS", 1);
					cantNUme++;
					det.NROINT_ = movST.NROINT_;

					ENr.DB.AddParameter("NROINT", det.CTRCOM_);
					ENr.DB.AddParameter("INTDEP", movST.INTDEP_);
					// Reads NrIntCom from the local detail lines of the movement numbered INTDEP;
					// a result of 0 makes the line its own control number.
					det.CTRCOM_ = ENr.DB.GetNumber("SELECT NrIntCom FROM DET_MOV_ARTICULOS WHERE NROINT = @INTDEP");
					if (det.CTRCOM_ == 0)
						det.CTRCOM_ = det.NUMERO_;

					if (!det.Agregar())
						throw new Exception("No se pudo Agregar el detalle del STOCK." + det.ARTICU_);

					// Walks only the serial movements of the current source line, using the filter
					// set above, before that line number was replaced.
					foreach (DataRowView dv in ds.Tables["MOVSERIALESART"].DefaultView)
					{
						MS.SetProperty(dv.Row);
						ds.Tables["SERIALES"].DefaultView.RowFilter = "NROINT = " + MS.NROSER_;
						S.SetProperty(ds.Tables["SERIALES"].DefaultView[0].Row);
						ENr.DB.AddParameter("NROINT", S.SERIAL_);
						// A serial is matched locally by its text; when the result is 0 it is
						// inserted first.
						S.NUMINT_ = ENr.DB.GetNumber("Select NROINT from SERIALES Where SERIAL = @NROINT");
						if (S.NUMINT_ == 0 && !S.Agregar())
							throw new Exception("No se pudo Agregar el Serial: " + S.SERIAL_);
						// The serial movement is pointed at the local serial number and at the new
						// detail line before it is inserted.
						MS.NROSER_ = S.NUMINT_;
						MS.MOVART_ = det.NUMERO_;
						if (!MS.Agregar())
							throw new Exception("No se pudo Agregar el Movimiento de Serial: " + S.SERIAL_);
					}
				}
				ENr.DB.FinTransaccion();
				return movST.NROINT_;
			}
			catch (Exception e)
			{
				ENr.DB.RollbackTransaccion();
				// Steps a generator back only if it sits exactly at its starting value plus this
				// call's increments. For example, start 100 with one movement gives current 101,
				// and 101 - 1 = 100, so the generator is moved back by 1. If another caller has
				// used it meanwhile, it is left as it is.
				if ((primerNINt == ENr.DB.Gen_ID("MOV_ARTICULOS", 0) - 1))
					ENr.DB.Gen_ID("MOV_ARTICULOS", -1);
				if (primNumeDet == ENr.DB.Gen_ID("DET_MOV_ARTICULOS", 0) - cantNUme)
					ENr.DB.Gen_ID("DET_MOV_ARTICULOS", -1 * cantNUme);

				throw;
			}
		}

		/// <summary>
		/// Deletes movement NInt and its detail lines in one transaction; it returns true or
		/// rethrows after the rollback, so it never returns false.
		/// </summary>
		public bool Elimino(int NInt)
		{
			try
			{
				EN.DB.InicioTransaccion();
				MOV_ARTICULOS mA = new MOV_ARTICULOS(EN) { NROINT_ = NInt };
				if (!mA.Validar()) throw new Exception("No existe Movimiento de Stock por Eliminar con NroINTerno " + mA.NROINT_);

				// The details are deleted before the header, and a failed delete aborts before the
				// header is touched.
				EN.DB.AddParameter("NROINT", mA.NROINT_);
				if (!EN.DB.Execute("DELETE FROM DET_STOCK WHERE NROINT = @NROINT"))
					throw new Exception("No se pudo Eliminar los Detalles del STOCK");

				if (!mA.Eliminar()) throw new Exception("No se pudo Borrar el Stock with NroINTerno: " + mA.COMPRO_ + " - " + mA.NROCOM_);
				EN.DB.FinTransaccion();
				return true;
			}
			catch (Exception e)
			{
				EN.DB.RollbackTransaccion();
				throw;
			}
		}

		/// <summary>
		/// Returns supplier-article rows joined to their supplier, changed on or after fDesde,
		/// optionally limited to one code and to a list of types.
		/// </summary>
		public DataTable GetArticulosModificados(Entorno ENr, DateTime fDesde,string sCod, string sTipos = "")
        {
			string sTiposQ = "";
			if (!String.IsNullOrEmpty(sTipos))
            {
				// Builds a quoted SQL list from the ';'-separated values, doubling single quotes
				// and then dropping the leading comma. For example, values A and O'B give
				// ",'A','O''B'", which becomes "'A','O''B'".
				while (!String.IsNullOrEmpty(sTipos))
				{
					sTiposQ += ",'" + FuncionesComunes.ExtractValor(ref sTipos, ";").Replace("'", "''") + "'";
				}
				sTiposQ = sTiposQ.Substring(1);
			}

			// DATEDIFF by day at 0 or below keeps rows whose FECMOD falls on the same day as fDesde
			// or later. For example, day 11 against day 10 gives -1 and is included, while day 9
			// gives 1 and is left out.
			string q = "Select * from PROVART join PROVEEDORES on [COD_PRO] = CUENTA " +
						"where DATEDIFF(D,[FECMOD],@FECMOD) <= 0 " + 
						((String.IsNullOrEmpty(sCod)) ? "" : "And [CODIGO]=@CODIGO ") + 
						((!String.IsNullOrEmpty(sTiposQ)) ? " And [TIPO] in ("+ sTiposQ + ") " : "") +
						"order by [CODIGO]";

			ENr.DB.ClearAllParameters();
			ENr.DB.AddParameter("FECMOD", fDesde);
			// CODIGO is bound even when sCod is empty; the query then has no placeholder that uses
			// it.
			ENr.DB.AddParameter("CODIGO", sCod);

			DataTable resul = new DataTable();
			ENr.DB.Query(q, resul);

			return resul;
		}

		/// <summary>
		/// Upserts each changed article row into EN without a transaction, so a failure leaves the
		/// earlier rows in place. Brand, model, rubro, subrubro, location, both accounts and the
		/// movement type come first, so the article's references exist.
		/// </summary>
		public void GraboArticulosModificados(DataTable dt)
		{
			ARTICULOS art = new ARTICULOS(EN);
			foreach (DataRow dr in dt.Rows)
			{
				#region Verifico Marcas, Modelos, Rubros, Subrubros, Ubicaciones y creo si no existe
				// For each entity, Validar decides between Agregar and Modificar, and both paths
				// write the same values from the row.
				MARCA Marc = new MARCA(EN) { NUMERO_ = FuncionesComunes.NNInt16(dr["MARCA"]) };
				if (!Marc.Validar())
				{
					Marc.NOMBRE_ = FuncionesComunes.NNString(dr["NMA"]);
					Marc.Agregar();
				}
				else
				{
					Marc.NOMBRE_ = FuncionesComunes.NNString(dr["NMA"]);
					Marc.Modificar();
				}

				MODELO Model = new MODELO(EN) { NUMERO_ = FuncionesComunes.NNInt16(dr["MODELO"]) };
				if (!Model.Validar())
				{
					Model.NOMBRE_ = FuncionesComunes.NNString(dr["NMO"]);
					// The model is tied to this row's brand, and the subrubro below to this row's
					// rubro, whatever links they had before.
					Model.MARCA_ = Marc.NUMERO_;
					Model.Agregar();
				}
				else
				{
					Model.NOMBRE_ = FuncionesComunes.NNString(dr["NMO"]);
					Model.MARCA_ = Marc.NUMERO_;
					Model.Modificar();
				}

				RUBROS_ART Rubro = new RUBROS_ART(EN) { NUMERO_ = FuncionesComunes.NNInt16(dr["RUBRO"]) };
				if (!Rubro.Validar())
				{
					Rubro.NOMBRE_ = FuncionesComunes.NNString(dr["NRU"]);
					Rubro.UNINEG_ = FuncionesComunes.NNInt16(dr["UNINEG"]);
					Rubro.Agregar();
				}
				else
				{
					Rubro.NOMBRE_ = FuncionesComunes.NNString(dr["NRU"]);
					Rubro.UNINEG_ = FuncionesComunes.NNInt16(dr["UNINEG"]);
					Rubro.Modificar();
				}
				SUBRUBROS_ART SubRubro = new SUBRUBROS_ART(EN) { NUMERO_ = FuncionesComunes.NNInt16(dr["SUBRUBRO"]) };
				if (!SubRubro.Validar())
				{
					SubRubro.NOMBRE_ = FuncionesComunes.NNString(dr["NSU"]);
					SubRubro.RUBRO_ = Rubro.NUMERO_;
					SubRubro.FACTOR_ = FuncionesComunes.NNDecimal(dr["FACTOR"]);
					SubRubro.Agregar();
				}
				else
				{
					SubRubro.NOMBRE_ = FuncionesComunes.NNString(dr["NSU"]);
					SubRubro.RUBRO_ = Rubro.NUMERO_;
					SubRubro.FACTOR_ = FuncionesComunes.NNDecimal(dr["FACTOR"]);
					SubRubro.Modificar();
				}

				UBICACIONES_ART Ubicacion = new UBICACIONES_ART(EN) { NUMERO_ = FuncionesComunes.NNInt16(dr["UBICAC"]) };
				if (!Ubicacion.Validar())
				{
					Ubicacion.NOMBRE_ = FuncionesComunes.NNString(dr["NUB"]);
					Ubicacion.Agregar();
				}
				else
				{
					Ubicacion.NOMBRE_ = FuncionesComunes.NNString(dr["NUB"]);
					Ubicacion.Modificar();
				}

				// One PLANCUENTAS object handles two accounts in turn, PLAN_CUECM and then
				// PLAN_CUEV; each branch sets every field, so nothing carries over from the first
				// account.
				PLANCUENTAS plan = new PLANCUENTAS(EN) { CUENTA_ = FuncionesComunes.NNString(dr["PLAN_CUECM"]) };
				if (!plan.Validar())
				{
					plan.DESCRI_ = FuncionesComunes.NNString(dr["NombreCM"]);
					plan.COSFIJ_ = 0;
					plan.COSVAR_ = 0;
					plan.CUECAJ_ = false;
					plan.CUEDES_ = false;
					plan.GENCTA_ = false;					
					plan.HABILI_ = true;
					plan.MONEDA_ = FuncionesComunes.NNInt16(dr["TIPOCM"]);
					plan.PERCEP_ = false;
					plan.PRESUP_ = false;
					plan.PRORRA_ = false;
					plan.RESUMI_ = false;
					plan.TIPCUE_ = FuncionesComunes.NNInt16(dr["CLASECM"]);
					plan.UNINEG_ = FuncionesComunes.NNInt16(dr["UNINEGCM"]);
					plan.Agregar();
				} else
                {
					plan.DESCRI_ = FuncionesComunes.NNString(dr["NombreCM"]);
					plan.COSFIJ_ = 0;
					plan.COSVAR_ = 0;
					plan.CUECAJ_ = false;
					plan.CUEDES_ = false;
					plan.GENCTA_ = false;
					plan.HABILI_ = true;
					plan.MONEDA_ = FuncionesComunes.NNInt16(dr["TIPOCM"]);
					plan.PERCEP_ = false;
					plan.PRESUP_ = false;
					plan.PRORRA_ = false;
					plan.RESUMI_ = false;
					plan.TIPCUE_ = FuncionesComunes.NNInt16(dr["CLASECM"]);
					plan.UNINEG_ = FuncionesComunes.NNInt16(dr["UNINEGCM"]);
					plan.Modificar();
				}
				plan.CUENTA_ = FuncionesComunes.NNString(dr["PLAN_CUEV"]);
				if (!plan.Validar())
				{
					plan.DESCRI_ = FuncionesComunes.NNString(dr["NombreV"]);
					plan.COSFIJ_ = 0;
					plan.COSVAR_ = 0;
					plan.CUECAJ_ = false;
					plan.CUEDES_ = false;
					plan.GENCTA_ = false;
					plan.HABILI_ = true;
					plan.MONEDA_ = FuncionesComunes.NNInt16(dr["TIPOV"]);
					plan.PERCEP_ = false;
					plan.PRESUP_ = false;
					plan.PRORRA_ = false;
					plan.RESUMI_ = false;
					plan.TIPCUE_ = FuncionesComunes.NNInt16(dr["CLASEV"]);
					plan.UNINEG_ = FuncionesComunes.NNInt16(dr["UNINEGV"]);
					plan.Agregar();
				} else
				{
					plan.DESCRI_ = FuncionesComunes.NNString(dr["NombreV"]);
					plan.COSFIJ_ = 0;
					plan.COSVAR_ = 0;
					plan.CUECAJ_ = false;
					plan.CUEDES_ = false;
					plan.GENCTA_ = false;
					plan.HABILI_ = true;
					plan.MONEDA_ = FuncionesComunes.NNInt16(dr["TIPOV"]);
					plan.PERCEP_ = false;
					plan.PRESUP_ = false;
					plan.PRORRA_ = false;
					plan.RESUMI_ = false;
					plan.TIPCUE_ = FuncionesComunes.NNInt16(dr["CLASEV"]);
					plan.UNINEG_ = FuncionesComunes.NNInt16(dr["UNINEGV"]);
					plan.Modificar();
				}


				// The movement type takes its expense and income accounts from the same two
				// account columns just written; CENCOS_ is written only when the type is created.
				TIPOMOV tipo = new TIPOMOV(EN) { NUMERO_ = FuncionesComunes.NNInt16(dr["COD_TMO"]) };
				if (!tipo.Validar())
				{
					tipo.NOMBRE_ = FuncionesComunes.NNString(dr["NombreTMV"]);
					tipo.CENCOS_ = FuncionesComunes.NNInt16(dr["CENCOS"]);
					tipo.CTAEGR_ = FuncionesComunes.NNString(dr["PLAN_CUEV"]);
					tipo.CTAING_ = FuncionesComunes.NNString(dr["PLAN_CUECM"]);
					tipo.Agregar();
				} else
				{
					tipo.NOMBRE_ = FuncionesComunes.NNString(dr["NombreTMV"]);
					tipo.CTAEGR_ = FuncionesComunes.NNString(dr["PLAN_CUEV"]);
					tipo.CTAING_ = FuncionesComunes.NNString(dr["PLAN_CUECM"]);
					tipo.Modificar();
				}
				#endregion

				// art is reused across rows; SetProperty runs after Validar, so the row's values
				// take precedence over whatever Validar loaded.
				art.CODIGO_ = FuncionesComunes.NNString(dr["CODIGO"]);
				if (art.Validar())
                {
					art.SetProperty(dr);
					art.Modificar();
                } else
                {
					art.SetProperty(dr);
					art.Agregar();
                }
			}

		}

		/// <summary>
		/// Reads every price list except number 0 from ENr and upserts each one into EN both as a
		/// category and as a price list, using the same number and name.
		/// </summary>
		public void ActualizarListasDePrecios(Entorno ENr)
        {
			LISTAPRECIOS lprec = new LISTAPRECIOS(EN);
			CATEGORIAS cat = new CATEGORIAS(EN);

			DataTable dt = new DataTable();
			// NOMBRE is characters 15 through 39 of DATOS (25 characters starting at position 15).
			ENr.DB.Query("select NUMERO,SUBSTRING(DATOS,15,25) as NOMBRE from L_PRECIOS where NUMERO <> 0", dt);

			foreach (DataRow dr in dt.Rows)
            {
				cat.NUMERO_ = FuncionesComunes.NNInt16(dr["NUMERO"]);
				if (cat.Validar())
				{
					cat.NOMBRE_ = FuncionesComunes.NNString(dr["NOMBRE"]);
					cat.Modificar();
				}
				else
				{
					cat.NOMBRE_ = FuncionesComunes.NNString(dr["NOMBRE"]);
					cat.Agregar();
				}

				lprec.NUMERO_ = FuncionesComunes.NNInt16(dr["NUMERO"]);
				if (lprec.Validar())
                {
					lprec.SetProperty(dr);
					lprec.Modificar();
                } else
                {
					lprec.SetProperty(dr);
					lprec.Agregar();
                }
			}
		}

		/// <summary>
		/// Returns article prices whose list or item change date is on or after fDesde, with
		/// currency names, optionally limited to the given types using the same list building as
		/// GetArticulosModificados.
		/// </summary>
		public DataTable GetPreciosDeArticulosModificados(Entorno ENr, DateTime fDesde, string sTipos = "")
		{
			string sTiposQ = "";
			if (!String.IsNullOrEmpty(sTipos))
			{
				while (!String.IsNullOrEmpty(sTipos))
				{
					sTiposQ += ",'" + FuncionesComunes.ExtractValor(ref sTipos, ";").Replace("'", "''") + "'";
				}
				sTiposQ = sTiposQ.Substring(1);
			}

			// PRECIO is (IMP + IMPI) / COEF_PV formatted by STR as text 16 characters wide with 2
			// decimals. For example, 100 + 21 with COEF_PV 1 gives "121.00" padded on the left.
			string q =	"SELECT EXTPRC_ART.[ART] as [CODART] ,[LISTA_P] as [LISTA], STR(([IMP] + [IMPI])/T11.COEF_PV,16,2) as [PRECIO], T11.*,T901.QUEMON,T902.QUEMON as QUEMON_L " +
						"from EXTPRC_ART, T11,T901,T902 where EXTPRC_ART.ART = T11.CODIGO and T11.MONEDAPV=T901.MONEDA and T11.TIPOCOT=T902.MONEDA And (FILMOD >= @FECMOD OR FIMOD >= @FECMOD) " + 
						((sTiposQ != "") ? "And T11.TIPO in (" + sTiposQ + ") " : "") + "ORDER BY CODIGO";

			ENr.DB.ClearAllParameters();
			ENr.DB.AddParameter("FECMOD", fDesde);

			DataTable resul = new DataTable();
			ENr.DB.Query(q, resul);

			return resul;
		}

		/// <summary>
		/// Returns one row per offer detail for offers whose end date is later than the server's
		/// current time; an offer with no details is left out by the inner join.
		/// </summary>
		public DataTable GetOfertasActivas(Entorno ENr)
        {
			string q = "select OFERTAS.NUMERO, OFERTAS.NOMBRE, OFERTAS.DESDE, OFERTAS.HASTA, OFERTAS.SUFIJO, DatOFE.CODART as [CODIGO], " +
						"DatOFE.COSREPO as [COSTO_REPO],DatOFE.NUMINT as [NRO_INT], DatOFE.NUMOFE as [NROOFER], DatOFE.PORCEN as [PORCENTAJE] " +
						"from OFERTAS inner join DatOFE on DatOFE.NUMOFE = OFERTAS.NUMERO where OFERTAS.HASTA > getdate()";
			DataTable resul = new DataTable();
			ENr.DB.Query(q, resul);

			return resul;
		}

		/// <summary>
		/// Writes the offer rows into EN inside a single transaction and rethrows after a rollback
		/// on any error.
		/// </summary>
		public void GraboOfertasActivas(DataTable dt)
		{
			OFERTA oferta = new OFERTA(EN);
			DETOFERTA detalle = new DETOFERTA(EN);
			try
			{
				EN.DB.InicioTransaccion();
				foreach (DataRow dr in dt.Rows)
				{
					// Offer header work happens only when NUMERO changes from the previous row or
					// is 0. Rows of one offer must therefore be consecutive: an offer met again
					// later would have its details deleted a second time.
					if (oferta.NUMERO_ != FuncionesComunes.NNInt16(dr["NUMERO"]) || FuncionesComunes.NNInt16(dr["NUMERO"]) == 0)
					{
						oferta.NUMERO_ = FuncionesComunes.NNInt16(dr["NUMERO"]);
						if (oferta.Validar())
						{
							oferta.DESDE_ = FuncionesComunes.NNDateTime(dr["DESDE"]);
							oferta.HASTA_ = FuncionesComunes.NNDateTime(dr["HASTA"]);
							oferta.NOMBRE_ = FuncionesComunes.NNString(dr["NOMBRE"]);
							oferta.SUFIJO_ = FuncionesComunes.NNString(dr["SUFIJO"]);
							oferta.Modificar();
							// An existing offer has its detail rows deleted, so the rows that
							// follow replace them instead of adding to them.
							EN.DB.ClearAllParameters();

							EN.DB.AddParameter("NUMEROOFE", oferta.NUMERO_);
							EN.DB.Execute("DELETE DatOFE WHERE NUMOFE = @NUMEROOFE");
						} else
                        {
							oferta.NUMERO_ = FuncionesComunes.NNInt16(dr["NUMERO"]);
							oferta.DESDE_ = FuncionesComunes.NNDateTime(dr["DESDE"]);
							oferta.HASTA_ = FuncionesComunes.NNDateTime(dr["HASTA"]);
							oferta.NOMBRE_ = FuncionesComunes.NNString(dr["NOMBRE"]);
							oferta.SUFIJO_ = FuncionesComunes.NNString(dr["SUFIJO"]);
							oferta.Agregar();
						}
					}

					detalle.CODART_ = FuncionesComunes.NNString(dr["CODIGO"]);
					detalle.COSREP_ = FuncionesComunes.NNDecimal(dr["COSTO_REPO"]);
					// Each detail gets the next NUMINT from Proximo inside the open transaction.
					detalle.NUMINT_ = EN.DB.Proximo(detalle.TableName, "NUMINT");
					detalle.NUMOFE_ = oferta.NUMERO_;
					detalle.PORCEN_ = FuncionesComunes.NNDecimal(dr["PORCENTAJE"]);
					detalle.Agregar();
				}
				EN.DB.FinTransaccion();
			} catch (Exception e)
            {
				EN.DB.RollbackTransaccion();
				throw;
            }
		}

		/// <summary>
		/// Replaces the stored prices of each article with the rows in dt and appends
		/// "°code|list²price" per row to sArt. For example, article X, list 1 and price 10 add
		/// "°X|1²10".
		/// </summary>
		public void GraboPreciosDeArticulosModificados(DataTable dt, ref string sArt)
		{
			PRECIOS_X_LISTAPRE precio = new PRECIOS_X_LISTAPRE(EN);
			string sArtAux = "";
			// Sorting by article makes each article's rows contiguous, so its delete and inserts
			// happen together.
			dt.DefaultView.Sort = "CODART, LISTA";
			try
			{
				EN.DB.InicioTransaccion();
				foreach (DataRowView dr in dt.DefaultView)
				{
					precio.SetProperty(dr.Row);
					if (precio.CODART_ != sArtAux)
					{
                        // Each new article commits the previous article's work and opens a fresh
                        // transaction. A failure therefore rolls back only the current article,
                        // and the articles before it stay saved. On the first row this commits an
                        // empty transaction.
                        EN.DB.FinTransaccion();
                        EN.DB.InicioTransaccion();
                        sArtAux = precio.CODART_;
						EN.DB.ClearAllParameters();
						EN.DB.AddParameter("CODART", sArtAux);
						EN.DB.Execute("DELETE FROM PRECIOS_X_LISTAPRE WHERE CODART = @CODART");
					}
					precio.Agregar();
					sArt += "°" + precio.CODART_ + "|" + precio.LISTA_.ToString() + "²" + precio.PRECIO_.ToString();
				}
				EN.DB.FinTransaccion();
			}
			catch (Exception e)
			{
				EN.DB.RollbackTransaccion();
				throw;
			}
		}

		/// <summary>
		/// Returns groups whose ALTMOD is strictly later than fDesde.
		/// </summary>
		public DataTable GetGruposDeArticulosModificados(Entorno ENr, DateTime fDesde)
        {
			string q = "Select * from GRUPOS where ALTMOD > @FECMOD";
			ENr.DB.ClearAllParameters();
			ENr.DB.AddParameter("FECMOD", fDesde);

			DataTable resul = new DataTable();
			ENr.DB.Query(q, resul);

			return resul;
		}

		/// <summary>
		/// Replaces the GRUPOS_ART rows of each parent with the rows in dt, sorted by PADRE and
		/// committed per parent in the same way as the price method above.
		/// </summary>
		public void GraboGruposDeArticulosModificados(DataTable dt)
		{
			GRUPO_ART prec = new GRUPO_ART(EN);
			string sArtAux = "";
			dt.DefaultView.Sort = "PADRE";
			try
			{
				EN.DB.InicioTransaccion();
				foreach (DataRowView dr in dt.DefaultView)
				{
					prec.SetProperty(dr.Row);					
					if (prec.PADRE_ != sArtAux)
					{
                        EN.DB.FinTransaccion();
                        EN.DB.InicioTransaccion();
                        sArtAux = prec.PADRE_;
						EN.DB.ClearAllParameters();
						EN.DB.AddParameter("PADRE", sArtAux);
						EN.DB.Execute("DELETE FROM GRUPOS_ART WHERE PADRE = @PADRE");
					}
					prec.Agregar();
				}
				EN.DB.FinTransaccion();
			}
			catch (Exception e)
			{
				EN.DB.RollbackTransaccion();
				throw;
			}
		}
		#endregion
	}
}
