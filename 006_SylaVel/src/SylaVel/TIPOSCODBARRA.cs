/*
 * Keeps one record made of a name, a description and a set of Int16 fields, and moves it between
 * typed properties and a one-row table. Nueva defines one column per property and keys the table
 * on NUMERO_. SetTable clears the table and writes the properties as a single row. SetProperty
 * reads a row back into them, or the first row when given null. All three methods use the Glo.aI
 * column names in the same order, so a new field needs a matching line in each.
 */
using System;
using System.Data;
using Comunes;
namespace SylaVel
{
	public class TIPOSCODBARRA : Tabla
	{
		public Int16 NUMERO_ { get; set; } 
		public String NOMBRE_ { get; set; } 
		public String DESCRI_ { get; set; } 
		public Int16 LARTOT_ { get; set; } 
		public Int16 UCODPR_ { get; set; } 
		public Int16 LCODPR_ { get; set; } 
		public Int16 UBICAN_ { get; set; } 
		public Int16 LARCAN_ { get; set; } 
		public Int16 UBIPRE_ { get; set; } 
		public Int16 LARPRE_ { get; set; } 
		public Int16 UBIPES_ { get; set; } 
		public Int16 LARPES_ { get; set; } 
		public Int16 UFECEL_ { get; set; } 
		public Int16 LFECEL_ { get; set; } 
		public Int16 UFECVE_ { get; set; } 
		public Int16 LFECVE_ { get; set; } 
		public Int16 UDIGVE_ { get; set; } 
		public Int16 LDIGVE_ { get; set; } 
		public Int16 UNUSER_ { get; set; } 
		public Int16 LNUSER_ { get; set; } 
		public Int16 CANTDECPESO_ { get; set; } 
		public override void SetTable()
		{
			Rows.Clear();
			DataRow R=NewRow();
			R[Glo.aI.NUMERO_]=NUMERO_;
			R[Glo.aI.NOMBRE_]=FuncionesComunes.Left(NOMBRE_, 40);
			// DESCRI_ is passed with 200, the same limit as its MaxLength, so an over-long
			// description cannot make the row assignment throw.
			R[Glo.aI.DESCRI_]=FuncionesComunes.Left(DESCRI_, 200);
			// Each Int16 property goes in unchanged. These columns have no MaxLength and, apart
			// from NUMERO_, no AllowDBNull setting.
			R[Glo.aI.LARTOT_]=LARTOT_;
			R[Glo.aI.UCODPR_]=UCODPR_;
			R[Glo.aI.LCODPR_]=LCODPR_;
			R[Glo.aI.UBICAN_]=UBICAN_;
			R[Glo.aI.LARCAN_]=LARCAN_;
			R[Glo.aI.UBIPRE_]=UBIPRE_;
			R[Glo.aI.LARPRE_]=LARPRE_;
			R[Glo.aI.UBIPES_]=UBIPES_;
			R[Glo.aI.LARPES_]=LARPES_;
			R[Glo.aI.UFECEL_]=UFECEL_;
			R[Glo.aI.LFECEL_]=LFECEL_;
			R[Glo.aI.UFECVE_]=UFECVE_;
			R[Glo.aI.LFECVE_]=LFECVE_;
			R[Glo.aI.UDIGVE_]=UDIGVE_;
			R[Glo.aI.LDIGVE_]=LDIGVE_;
			R[Glo.aI.UNUSER_]=UNUSER_;
			R[Glo.aI.LNUSER_]=LNUSER_;
			R[Glo.aI.CANTDECPESO_]=CANTDECPESO_;
			Rows.Add(R);
		}
		public override void SetProperty(DataRow Rw)
		{
			try
			{
				// A null argument means the row SetTable wrote. On an empty table Rows[0] throws
				// and nothing is copied.
				if (Rw==null) Rw=Rows[0];
				// The copies run top to bottom. If one conversion throws, the properties above it
				// already hold the row's values while those below keep their old ones, and the
				// catch hides which case occurred.
				NUMERO_=FuncionesComunes.NNInt16(Rw[Glo.aI.NUMERO_]);
				NOMBRE_=FuncionesComunes.NNString(Rw[Glo.aI.NOMBRE_]);
				DESCRI_=FuncionesComunes.NNString(Rw[Glo.aI.DESCRI_]);
				LARTOT_=FuncionesComunes.NNInt16(Rw[Glo.aI.LARTOT_]);
				UCODPR_=FuncionesComunes.NNInt16(Rw[Glo.aI.UCODPR_]);
				LCODPR_=FuncionesComunes.NNInt16(Rw[Glo.aI.LCODPR_]);
				UBICAN_=FuncionesComunes.NNInt16(Rw[Glo.aI.UBICAN_]);
				LARCAN_=FuncionesComunes.NNInt16(Rw[Glo.aI.LARCAN_]);
				UBIPRE_=FuncionesComunes.NNInt16(Rw[Glo.aI.UBIPRE_]);
				LARPRE_=FuncionesComunes.NNInt16(Rw[Glo.aI.LARPRE_]);
				UBIPES_=FuncionesComunes.NNInt16(Rw[Glo.aI.UBIPES_]);
				LARPES_=FuncionesComunes.NNInt16(Rw[Glo.aI.LARPES_]);
				UFECEL_=FuncionesComunes.NNInt16(Rw[Glo.aI.UFECEL_]);
				LFECEL_=FuncionesComunes.NNInt16(Rw[Glo.aI.LFECEL_]);
				UFECVE_=FuncionesComunes.NNInt16(Rw[Glo.aI.UFECVE_]);
				LFECVE_=FuncionesComunes.NNInt16(Rw[Glo.aI.LFECVE_]);
				UDIGVE_=FuncionesComunes.NNInt16(Rw[Glo.aI.UDIGVE_]);
				LDIGVE_=FuncionesComunes.NNInt16(Rw[Glo.aI.LDIGVE_]);
				UNUSER_=FuncionesComunes.NNInt16(Rw[Glo.aI.UNUSER_]);
				LNUSER_=FuncionesComunes.NNInt16(Rw[Glo.aI.LNUSER_]);
				CANTDECPESO_=FuncionesComunes.NNInt16(Rw[Glo.aI.CANTDECPESO_]);
			}
			catch (System.Exception) { }
		}
		public TIPOSCODBARRA(SylaVel.Entorno ENr)
			: base(ENr)
		{
			Nueva();
		}
		private void Nueva()
		{
			TableName=Glo.aI.TIPOSCODBARRA;
			DataColumn C;
			// NUMERO_ is the only column marked non-null, and it also becomes the primary key at
			// the end of Nueva.
			C=Columns.Add(Glo.aI.NUMERO_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.NUMERO;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.NOMBRE_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.NOMBRE;
			C.MaxLength=40;
			// NOMBRE_ keeps the default AllowDBNull, so the table accepts a row with no name. Only
			// the string properties are seeded, from Glo.aI.NAD.
			NOMBRE_=Glo.aI.NAD;
			C=Columns.Add(Glo.aI.DESCRI_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.DESCRI;
			C.MaxLength=200;
			DESCRI_=Glo.aI.NAD;
			// The remaining columns all take their type from Type.GetType(Glo.aI.GT), as NUMERO_
			// does, and get only a caption.
			C=Columns.Add(Glo.aI.LARTOT_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LARTOT;
			C=Columns.Add(Glo.aI.UCODPR_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.UCODPR;
			C=Columns.Add(Glo.aI.LCODPR_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LCODPR;
			C=Columns.Add(Glo.aI.UBICAN_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.UBICAN;
			C=Columns.Add(Glo.aI.LARCAN_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LARCAN;
			C=Columns.Add(Glo.aI.UBIPRE_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.UBIPRE;
			C=Columns.Add(Glo.aI.LARPRE_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LARPRE;
			C=Columns.Add(Glo.aI.UBIPES_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.UBIPES;
			C=Columns.Add(Glo.aI.LARPES_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LARPES;
			C=Columns.Add(Glo.aI.UFECEL_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.UFECEL;
			C=Columns.Add(Glo.aI.LFECEL_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LFECEL;
			C=Columns.Add(Glo.aI.UFECVE_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.UFECVE;
			C=Columns.Add(Glo.aI.LFECVE_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LFECVE;
			C=Columns.Add(Glo.aI.UDIGVE_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.UDIGVE;
			C=Columns.Add(Glo.aI.LDIGVE_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LDIGVE;
			C=Columns.Add(Glo.aI.UNUSER_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.UNUSER;
			C=Columns.Add(Glo.aI.LNUSER_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.LNUSER;
			C=Columns.Add(Glo.aI.CANTDECPESO_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.CANTDECPESO;
			// The key has one column, so Rows.Add rejects a second row with the same NUMERO_.
			// SetTable avoids this by clearing first.
			DataColumn[] Cols=new DataColumn[1];
			Cols[0]=Columns[Glo.aI.NUMERO_];
			PrimaryKey=Cols;
		}
	}
}
