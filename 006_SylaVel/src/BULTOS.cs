/*
 * Represents a record identified by the single integer NUMINT_, with a date, a time, a short
 * RESPON_ code, a decimal PESO_ and free text. SetTable writes the properties into a freshly
 * cleared table as one row. SetProperty fills the properties from a given row or from the first
 * one. The constructor's call to Nueva defines the column types in the same order.
 */
using System; using System.Collections.Generic; using System.Data; using SylaVel;

public class BULTOS : Tabla{
   public int NUMINT_ {get; set;}
   public DateTime FECHA_ {get; set;}
   public TimeSpan HORA_ {get; set;}
   public short RESPON_ {get; set;}
   public decimal PESO_ {get; set;}
   public string OBSERV_ {get; set;}
   public override void SetTable(){Rows.Clear();DataRow n= NewRow();
      n[AccesoDatos.BULTOS.NUMINT_]= NUMINT_;
      n[AccesoDatos.BULTOS.FECHA_]= FECHA_;
      n[AccesoDatos.BULTOS.HORA_]= HORA_;
      n[AccesoDatos.BULTOS.RESPON_]= RESPON_;
      n[AccesoDatos.BULTOS.PESO_]= PESO_;
      // Left is given 100, the same figure Nueva sets as MaxLength for this column, so the two
      // must change together.
      n[AccesoDatos.BULTOS.OBSERV_]= Comunes.FuncionesComunes.Left(OBSERV_, 100);
      Rows.Add(n);
   }
   public override void SetProperty(DataRow R=null){ try{if(R == null) R= Rows[0];
      NUMINT_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.BULTOS.NUMINT_]);
      FECHA_ = Comunes.FuncionesComunes.NNDateTime(R[AccesoDatos.BULTOS.FECHA_]);
      HORA_ = Comunes.FuncionesComunes.NNTimeSpan(R[AccesoDatos.BULTOS.HORA_]);
      RESPON_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.BULTOS.RESPON_]);
      PESO_ = Comunes.FuncionesComunes.NNDecimal(R[AccesoDatos.BULTOS.PESO_]);
      OBSERV_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.BULTOS.OBSERV_]);
   }catch (Exception e){}}
   public BULTOS(Entorno ENr): base(ENr){Nueva();}
   void Nueva(){ TableName = AccesoDatos.BULTOS.TABLENAME;
      DataColumn c= Columns.Add(AccesoDatos.BULTOS.NUMINT_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.BULTOS.NUMINTC;
      c.AllowDBNull= false;
      // Only NUMINT_ is declared non-null; the date, time, RESPON_, PESO_ and OBSERV_ columns
      // accept missing values.
      c= Columns.Add(AccesoDatos.BULTOS.FECHA_, System.Type.GetType(AccesoDatos.SISTyp.FECHA));
      c.Caption= AccesoDatos.BULTOS.FECHAC;
      c= Columns.Add(AccesoDatos.BULTOS.HORA_, System.Type.GetType(AccesoDatos.SISTyp.TIEMPO));
      c.Caption= AccesoDatos.BULTOS.HORAC;
      c= Columns.Add(AccesoDatos.BULTOS.RESPON_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.BULTOS.RESPONC;
      c= Columns.Add(AccesoDatos.BULTOS.PESO_, System.Type.GetType(AccesoDatos.SISTyp.IMPORTE));
      c.Caption= AccesoDatos.BULTOS.PESOC;
      c= Columns.Add(AccesoDatos.BULTOS.OBSERV_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.BULTOS.OBSERVC;
      c.MaxLength= 100;
      // Starts OBSERV_ at the SISTyp.NULO constant, so a SetTable call before any assignment
      // writes that constant rather than a null reference.
      OBSERV_ = AccesoDatos.SISTyp.NULO;
      DataColumn[] k= new DataColumn[1];
      k[0]= Columns[AccesoDatos.BULTOS.NUMINT_];
      PrimaryKey= k;
      // Tags RESPON_ with an extended property keyed by BULTOS.RELACION whose value is the column
      // name constant CAJAS.NUMERO_.
      Columns[AccesoDatos.BULTOS.RESPON_].ExtendedProperties.Add(AccesoDatos.BULTOS.RELACION, AccesoDatos.CAJAS.NUMERO_);
   }
}
