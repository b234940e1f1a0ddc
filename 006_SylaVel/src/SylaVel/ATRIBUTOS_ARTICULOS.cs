/*
 * Stores one attribute value for an article code as four properties and copies them to and from a
 * one-row table. The code column and the attribute column together form the primary key, so a
 * table holds at most one row per code and attribute pair. SetTable writes CODART_ and VALOR_
 * through FuncionesComunes.Left with 20 and 4096, matching the MaxLength that Nueva gives those
 * columns.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Atributos de los artÃ­culos.</summary>
    public class ATRIBUTOS_ARTICULOS : Tabla
    {
		#region Propiedades
		public string CODART_ 
		{ set; get; }
		public int ATRIBUTO_ 
		{ set; get; }
		public string VALOR_ 
		{ set; get; }
		public int OPCION_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            // Clearing before adding means writing the same key twice in a row never trips the
            // primary-key constraint.
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.뀭뀚()] = FuncionesComunes.Left(CODART_, 20);
			NewDatosRow[a.ai.끆뀨()] = ATRIBUTO_;
			NewDatosRow[a.ai.뀴()] = FuncionesComunes.Left(VALOR_, 4096);
			NewDatosRow[a.ai.끆끥()] = OPCION_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                if (r == null) r = this.Rows[0];
				CODART_ = FuncionesComunes.NNString(r[a.ai.뀭뀚()]);
				ATRIBUTO_ = FuncionesComunes.NNInt32(r[a.ai.끆뀨()]);
				VALOR_ = FuncionesComunes.NNString(r[a.ai.뀴()]);
				OPCION_ = FuncionesComunes.NNInt32(r[a.ai.끆끥()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public ATRIBUTOS_ARTICULOS(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆뀭();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.뀭뀚(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.뀨뀂();
            NewColumn.MaxLength = 20;
            CODART_ = a.ai.끣();
            NewColumn.AllowDBNull = false;
            
			NewColumn = Columns.Add(a.ai.끆뀨(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆뀂();
            NewColumn.AllowDBNull = false;
            
			NewColumn = Columns.Add(a.ai.뀴(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.끆뀌();
            NewColumn.MaxLength = 4096;
            VALOR_ = a.ai.끣();
            
			// OPCION_'s column gets no AllowDBNull setting, so a stored row may leave it DBNull;
			// SetProperty still reads it through NNInt32.
			NewColumn = Columns.Add(a.ai.끆끥(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆끣();
            
            DataColumn[] NewPrimaryKeys = new DataColumn[2];
			NewPrimaryKeys[0] = Columns[a.ai.뀭뀚()];
			NewPrimaryKeys[1] = Columns[a.ai.끆뀨()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            Columns[a.ai.끆뀨()].ExtendedProperties.Add(a.ai.끆뀣(), a.ai.뀀());
			// Two different ExtendedProperties keys tag the attribute and code columns; each key
			// is added only once, since PropertyCollection.Add throws on a duplicate key.
			Columns[a.ai.뀭뀚()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
			#endregion
        }
        #endregion
    }
}
