/*
 * Describes one automatic-entry record as eight properties mapped to a one-row table. The primary
 * key is the first three columns (UNINEG, COMPRO and CODIMP), so TIPO, CUENTA and the fields after
 * them are data for that key. SetTable cuts the three string fields to 3, 1 and 12 characters,
 * matching their columns' MaxLength. SetProperty reads all eight back with typed FuncionesComunes
 * helpers.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Maneja lo referente a los Asientos autom&#225;ticos de los comprobantes.</summary>
    public class AUTOASIENTO : Tabla
    {
		#region Propiedades
		public Int16 UNINEG_ 
		{ set; get; }
		public string COMPRO_ 
		{ set; get; }
		public Int16 CODIMP_ 
		{ set; get; }
		public string TIPO_ 
		{ set; get; }
		public string CUENTA_ 
		{ set; get; }
		public Int16 ORDEN_ 
		{ set; get; }
		public Int16 CENCOS_ 
		{ set; get; }
		public Int16 DEFECT_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.뀈()] = UNINEG_;
			// Left with 3 on a key string means two values that differ only after the third
			// character end up with the same key.
			NewDatosRow[a.ai.뀍()] = FuncionesComunes.Left(COMPRO_, 3);
			NewDatosRow[a.ai.끝()] = CODIMP_;
			// Kept to one character, the column's MaxLength.
			NewDatosRow[a.ai.뀻끔()] = FuncionesComunes.Left(TIPO_, 1);
			NewDatosRow[a.ai.끆꿼()] = FuncionesComunes.Left(CUENTA_, 12);
			NewDatosRow[a.ai.뀻끙()] = ORDEN_;
			NewDatosRow[a.ai.끆뀪()] = CENCOS_;
			NewDatosRow[a.ai.끆끅()] = DEFECT_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // Every field is read inside the same try; if r lacks one of the eight columns,
                // the fields before it are updated and the rest keep their old values.
                if (r == null) r = this.Rows[0];
				UNINEG_ = FuncionesComunes.NNInt16(r[a.ai.뀈()]);
				COMPRO_ = FuncionesComunes.NNString(r[a.ai.뀍()]);
				CODIMP_ = FuncionesComunes.NNInt16(r[a.ai.끝()]);
				TIPO_ = FuncionesComunes.NNString(r[a.ai.뀻끔()]);
				CUENTA_ = FuncionesComunes.NNString(r[a.ai.끆꿼()]);
				ORDEN_ = FuncionesComunes.NNInt16(r[a.ai.뀻끙()]);
				CENCOS_ = FuncionesComunes.NNInt16(r[a.ai.끆뀪()]);
				DEFECT_ = FuncionesComunes.NNInt16(r[a.ai.끆끅()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public AUTOASIENTO(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆끠();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.뀈(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.뀣끇();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.뀍(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.끆끯();
            NewColumn.MaxLength = 3;
            COMPRO_ = a.ai.끣();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.끝(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.끆뀆();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.뀻끔(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.뀾뀕();
            NewColumn.MaxLength = 1;
            TIPO_ = a.ai.끣();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.끆꿼(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.끆끊();
            NewColumn.MaxLength = 12;
            CUENTA_ = a.ai.끣();
            NewColumn.AllowDBNull = false;

			// This column and DEFECT_'s are the only two without AllowDBNull false; the other six
			// reject DBNull.
			NewColumn = Columns.Add(a.ai.뀻끙(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.뀌뀉();
            
			// CENCOS_ is not part of the key but must still be non-null, so every row needs a
			// value for it.
			NewColumn = Columns.Add(a.ai.끆뀪(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.끆끛();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.끆끅(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.끆뀝();
            
            // With a three-column key, two rows that share the same first three values count as
            // duplicates, whatever their other columns hold.
            DataColumn[] NewPrimaryKeys = new DataColumn[3];
			NewPrimaryKeys[0] = Columns[a.ai.뀈()];
			NewPrimaryKeys[1] = Columns[a.ai.뀍()];
			NewPrimaryKeys[2] = Columns[a.ai.끝()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            Columns[a.ai.끆뀪()].ExtendedProperties.Add(a.ai.끆뀿(), a.ai.뀀());
			Columns[a.ai.끝()].ExtendedProperties.Add(a.ai.끆뀦(), a.ai.뀀());
			Columns[a.ai.뀍()].ExtendedProperties.Add(a.ai.끆뀯(), a.ai.뀃());
			// The value stored here is the same a.ai string that names this column.
			Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.끆끋(), a.ai.끆꿼());
			Columns[a.ai.뀈()].ExtendedProperties.Add(a.ai.뀣뀱(), a.ai.뀀());
			#endregion
        }
        #endregion
    }
}
