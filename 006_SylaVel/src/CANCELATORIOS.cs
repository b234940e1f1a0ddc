/*
 * Represents a record keyed by the integer NUMINT_. It holds UNINEG_, a date, COMPRO_ and NROCOM_
 * codes, CTACTE_, a decimal TOTAL_, NUMTIT_ with TITULA_ and CUIT_ texts, and a long observation.
 * Nueva, run from the constructor, defines eleven columns with their captions, length limits,
 * nullability and extended-property tags. SetTable replaces the contents with a single row from
 * the properties, clipping each text to its column length. SetProperty copies a row, the first by
 * default, back into the properties.
 */
using System; using System.Collections.Generic; using System.Data; using SylaVel;

public class CANCELATORIOS : Tabla{
   public int NUMINT_ {get; set;}
   public short UNINEG_ {get; set;}
   public DateTime FECHA_ {get; set;}
   public string COMPRO_ {get; set;}
   public string NROCOM_ {get; set;}
   public int CTACTE_ {get; set;}
   public decimal TOTAL_ {get; set;}
   public int NUMTIT_ {get; set;}
   public string TITULA_ {get; set;}
   public string CUIT_ {get; set;}
   public string OBSERV_ {get; set;}
   public override void SetTable(){Rows.Clear();DataRow n= NewRow();
      n[AccesoDatos.CANCELATORIOS.NUMINT_]= NUMINT_;
      n[AccesoDatos.CANCELATORIOS.UNINEG_]= UNINEG_;
      n[AccesoDatos.CANCELATORIOS.FECHA_]= FECHA_;
      // The Left lengths are COMPRO_ 3, NROCOM_ 13, TITULA_ 40, CUIT_ 13 and OBSERV_ 10240, and
      // each equals the MaxLength given to the same column in Nueva. Raising one here without
      // raising its MaxLength would make the row refuse longer values.
      n[AccesoDatos.CANCELATORIOS.COMPRO_]= Comunes.FuncionesComunes.Left(COMPRO_, 3);
      n[AccesoDatos.CANCELATORIOS.NROCOM_]= Comunes.FuncionesComunes.Left(NROCOM_, 13);
      n[AccesoDatos.CANCELATORIOS.CTACTE_]= CTACTE_;
      n[AccesoDatos.CANCELATORIOS.TOTAL_]= TOTAL_;
      n[AccesoDatos.CANCELATORIOS.NUMTIT_]= NUMTIT_;
      n[AccesoDatos.CANCELATORIOS.TITULA_]= Comunes.FuncionesComunes.Left(TITULA_, 40);
      n[AccesoDatos.CANCELATORIOS.CUIT_]= Comunes.FuncionesComunes.Left(CUIT_, 13);
      n[AccesoDatos.CANCELATORIOS.OBSERV_]= Comunes.FuncionesComunes.Left(OBSERV_, 10240);
      Rows.Add(n);
   }
   /// <summary>
   /// If the table has no rows and R is null, Rows[0] throws before any assignment, and the catch
   /// leaves all eleven properties as they were.
   /// </summary>
   public override void SetProperty(DataRow R=null){ try{if(R == null) R= Rows[0];
      NUMINT_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.CANCELATORIOS.NUMINT_]);
      UNINEG_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.CANCELATORIOS.UNINEG_]);
      FECHA_ = Comunes.FuncionesComunes.NNDateTime(R[AccesoDatos.CANCELATORIOS.FECHA_]);
      COMPRO_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CANCELATORIOS.COMPRO_]);
      NROCOM_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CANCELATORIOS.NROCOM_]);
      CTACTE_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.CANCELATORIOS.CTACTE_]);
      TOTAL_ = Comunes.FuncionesComunes.NNDecimal(R[AccesoDatos.CANCELATORIOS.TOTAL_]);
      NUMTIT_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.CANCELATORIOS.NUMTIT_]);
      TITULA_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CANCELATORIOS.TITULA_]);
      CUIT_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CANCELATORIOS.CUIT_]);
      OBSERV_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CANCELATORIOS.OBSERV_]);
   }catch (Exception e){}}
   public CANCELATORIOS(Entorno ENr): base(ENr){Nueva();}
   /// <summary>
   /// The first eight columns, NUMINT_ through NUMTIT_, are all declared non-null, so SetTable must
   /// supply a value for each of them.
   /// </summary>
   void Nueva(){ TableName = AccesoDatos.CANCELATORIOS.TABLENAME;
      DataColumn c= Columns.Add(AccesoDatos.CANCELATORIOS.NUMINT_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.CANCELATORIOS.NUMINTC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.UNINEG_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.CANCELATORIOS.UNINEGC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.FECHA_, System.Type.GetType(AccesoDatos.SISTyp.FECHA));
      c.Caption= AccesoDatos.CANCELATORIOS.FECHAC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.COMPRO_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CANCELATORIOS.COMPROC;
      c.MaxLength= 3;
      // Seeds COMPRO_ with SISTyp.NULO, and the same is done for each text property, so SetTable
      // has a starting value even when the caller set none.
      COMPRO_ = AccesoDatos.SISTyp.NULO;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.NROCOM_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CANCELATORIOS.NROCOMC;
      c.MaxLength= 13;
      NROCOM_ = AccesoDatos.SISTyp.NULO;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.CTACTE_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.CANCELATORIOS.CTACTEC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.TOTAL_, System.Type.GetType(AccesoDatos.SISTyp.IMPORTE));
      c.Caption= AccesoDatos.CANCELATORIOS.TOTALC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.NUMTIT_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.CANCELATORIOS.NUMTITC;
      c.AllowDBNull= false;
      // TITULA_, CUIT_ and OBSERV_ are the only columns left without an AllowDBNull restriction.
      c= Columns.Add(AccesoDatos.CANCELATORIOS.TITULA_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CANCELATORIOS.TITULAC;
      c.MaxLength= 40;
      TITULA_ = AccesoDatos.SISTyp.NULO;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.CUIT_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CANCELATORIOS.CUITC;
      c.MaxLength= 13;
      CUIT_ = AccesoDatos.SISTyp.NULO;
      c= Columns.Add(AccesoDatos.CANCELATORIOS.OBSERV_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CANCELATORIOS.OBSERVC;
      // OBSERV_ takes up to 10240 characters, more than any other text column in this table.
      c.MaxLength= 10240;
      OBSERV_ = AccesoDatos.SISTyp.NULO;
      DataColumn[] k= new DataColumn[1];
      k[0]= Columns[AccesoDatos.CANCELATORIOS.NUMINT_];
      PrimaryKey= k;
      // COMPRO_ gets a LEYENDA tag whose value is SISTyp.NINGUNO, unlike the column-name values
      // used by the other tags.
      Columns[AccesoDatos.CANCELATORIOS.COMPRO_].ExtendedProperties.Add(AccesoDatos.CANCELATORIOS.LEYENDA, AccesoDatos.SISTyp.NINGUNO);
      // CTACTE_ and NUMTIT_ both carry a RELACION tag naming NUMINT_, the key column of this
      // table.
      Columns[AccesoDatos.CANCELATORIOS.CTACTE_].ExtendedProperties.Add(AccesoDatos.CANCELATORIOS.RELACION, AccesoDatos.CANCELATORIOS.NUMINT_);
      Columns[AccesoDatos.CANCELATORIOS.NUMTIT_].ExtendedProperties.Add(AccesoDatos.CANCELATORIOS.RELACION, AccesoDatos.CANCELATORIOS.NUMINT_);
      // UNINEG_ uses the CAJAS.RELACION key and the CAJAS.NUMERO_ name, the same pair that CAJAS
      // puts on its own UNINEG_ column.
      Columns[AccesoDatos.CANCELATORIOS.UNINEG_].ExtendedProperties.Add(AccesoDatos.CAJAS.RELACION, AccesoDatos.CAJAS.NUMERO_);
   }
}
