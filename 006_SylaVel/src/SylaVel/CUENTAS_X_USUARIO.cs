/*
 * Maps one user-to-account link, a short USUARI_ and an int CUENTA_, between properties and a
 * single-row table. It follows the same SetTable and SetProperty pattern as CUENTAS.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;
using Newtonsoft.Json;
using BE_Queries;
using SqlKata;
using SqlKata.Compilers;
using SylaVel;
using Dapper;

namespace SylaVel
{
    #region TABLA CUENTAS_X_USUARIO

	public class CUENTAS_X_USUARIO : Tabla
	{
		#region Declaración de variables de columna

		public short USUARI_ {
			get;
			set;
		}
		public int CUENTA_ {
			get;
			set;
		}

		#endregion

		#region Nueva


		public override void SetTable()
		{
			Rows.Clear();
			DataRow dataRow = NewRow();

			dataRow[clsCUENTAS_X_USUARIO.USUARI_] = USUARI_;
			dataRow[clsCUENTAS_X_USUARIO.CUENTA_] = CUENTA_;

			Rows.Add(dataRow);
		}

		/// <summary>
		/// Unlike CUENTAS, any exception here is caught and the method returns normally, including
		/// an empty table when r_ is null. The properties set before the failure keep their new
		/// values.
		/// </summary>
		public override void SetProperty(DataRow r_)
		{
			try
			{
				DataRow row = r_;
				if (row == null)
					row = Rows[0];

				USUARI_ = FuncionesComunes.NNInt16(row[clsCUENTAS_X_USUARIO.USUARI_]);
				CUENTA_ = FuncionesComunes.NNInt32(row[clsCUENTAS_X_USUARIO.CUENTA_]);

			}
			catch (Exception ex)
			{
			}
		}
		#endregion

		#region Public Members

		public CUENTAS_X_USUARIO(Entorno ENr)
			: base(ENr)
		{
			Nueva();
		}
		#endregion

		#region Private Functions

		private void Nueva()
		{
			TableName = sqlCUENTAS_X_USUARIO;

			DataColumn column;
			column = Columns.Add(clsCUENTAS_X_USUARIO.USUARI_, System.Type.GetType(XMLSQL["type.short"]));
			column.Caption = XMLSQL["usuari"];
            column.AllowDBNull = false;

			column = Columns.Add(clsCUENTAS_X_USUARIO.CUENTA_, System.Type.GetType(XMLSQL["type.int"]));
			column.Caption = XMLSQL["cuenta"];
            column.AllowDBNull = false;

			// The key is the pair, so a user may link to many accounts but each pair can appear
			// only once.
			DataColumn[] PrimaryKeyColumns = new DataColumn[2];
			PrimaryKeyColumns[0] = Columns[clsCUENTAS_X_USUARIO.USUARI_];
			PrimaryKeyColumns[1] = Columns[clsCUENTAS_X_USUARIO.CUENTA_];
			PrimaryKey = PrimaryKeyColumns;

			// CUENTA_ is tagged with clsCUENTAS.NUMINT_, the int key of CUENTAS.
			Columns[clsCUENTAS_X_USUARIO.CUENTA_].ExtendedProperties.Add(REF_CUENTAS, clsCUENTAS.NUMINT_);
			Columns[clsCUENTAS_X_USUARIO.USUARI_].ExtendedProperties.Add(REF_USUARI, clsCUENTAS.NUMERO_);

		}

	#endregion
}
    #endregion
}
