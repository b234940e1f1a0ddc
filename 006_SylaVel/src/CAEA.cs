/*
 * Stores rows keyed by PERIODO_ and ORDEN_ that carry a CAEA_ text, four dates, an observation
 * text and the SINMOV_ flag. The constructor runs Nueva to lay out nine columns. SetTable replaces
 * the table contents with one row built from the properties, and SetProperty copies a row, by
 * default the first, back into them. Both text fields are clipped on the way in to the lengths
 * their columns allow.
 */
using System; using System.Collections.Generic; using System.Data; using SylaVel;

public class CAEA : Tabla{
   public int PERIODO_ {get; set;}
   public short ORDEN_ {get; set;}
   public string CAEA_ {get; set;}
   public DateTime FECDESDE_ {get; set;}
   public DateTime FECHASTA_ {get; set;}
   public DateTime FECTOPE_ {get; set;}
   public DateTime FECPROCESO_ {get; set;}
   public string OBSERVA_ {get; set;}
   public bool SINMOV_ {get; set;}
   public override void SetTable(){Rows.Clear();DataRow n= NewRow();
      n[AccesoDatos.CAEA.PERIODO_]= PERIODO_;
      n[AccesoDatos.CAEA.ORDEN_]= ORDEN_;
      // The 40 here and the MaxLength of 40 on the CAEA_ column in Nueva must agree, because a
      // longer string assigned to the cell would be rejected by the column.
      n[AccesoDatos.CAEA.CAEA_]= Comunes.FuncionesComunes.Left(CAEA_, 40);
      n[AccesoDatos.CAEA.FECDESDE_]= FECDESDE_;
      n[AccesoDatos.CAEA.FECHASTA_]= FECHASTA_;
      n[AccesoDatos.CAEA.FECTOPE_]= FECTOPE_;
      n[AccesoDatos.CAEA.FECPROCESO_]= FECPROCESO_;
      // The same pairing applies to OBSERVA_: 4096 here matches the MaxLength set for that column.
      n[AccesoDatos.CAEA.OBSERVA_]= Comunes.FuncionesComunes.Left(OBSERVA_, 4096);
      n[AccesoDatos.CAEA.SINMOV_]= SINMOV_;
      Rows.Add(n);
   }
   public override void SetProperty(DataRow R=null){ try{if(R == null) R= Rows[0];
      PERIODO_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.CAEA.PERIODO_]);
      ORDEN_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.CAEA.ORDEN_]);
      CAEA_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAEA.CAEA_]);
      FECDESDE_ = Comunes.FuncionesComunes.NNDateTime(R[AccesoDatos.CAEA.FECDESDE_]);
      FECHASTA_ = Comunes.FuncionesComunes.NNDateTime(R[AccesoDatos.CAEA.FECHASTA_]);
      FECTOPE_ = Comunes.FuncionesComunes.NNDateTime(R[AccesoDatos.CAEA.FECTOPE_]);
      FECPROCESO_ = Comunes.FuncionesComunes.NNDateTime(R[AccesoDatos.CAEA.FECPROCESO_]);
      OBSERVA_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAEA.OBSERVA_]);
      // SINMOV_ is read last, so a failure on any earlier cell leaves it holding its previous
      // value.
      SINMOV_ = Comunes.FuncionesComunes.NNBoolean(R[AccesoDatos.CAEA.SINMOV_]);
   }catch (Exception e){}}
   public CAEA(Entorno ENr): base(ENr){Nueva();}
   void Nueva(){ TableName = AccesoDatos.CAEA.TABLENAME;
      DataColumn c= Columns.Add(AccesoDatos.CAEA.PERIODO_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.CAEA.PERIODOC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAEA.ORDEN_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.CAEA.ORDENC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAEA.CAEA_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAEA.CAEAC;
      c.MaxLength= 40;
      // Seeds CAEA_ with SISTyp.NULO, so SetTable writes that constant rather than a null
      // reference when the property was never assigned.
      CAEA_ = AccesoDatos.SISTyp.NULO;
      // The four date columns, the two text columns and SINMOV_ have no AllowDBNull restriction,
      // unlike PERIODO_ and ORDEN_.
      c= Columns.Add(AccesoDatos.CAEA.FECDESDE_, System.Type.GetType(AccesoDatos.SISTyp.FECHA));
      c.Caption= AccesoDatos.CAEA.FECDESDEC;
      c= Columns.Add(AccesoDatos.CAEA.FECHASTA_, System.Type.GetType(AccesoDatos.SISTyp.FECHA));
      c.Caption= AccesoDatos.CAEA.FECHASTAC;
      c= Columns.Add(AccesoDatos.CAEA.FECTOPE_, System.Type.GetType(AccesoDatos.SISTyp.FECHA));
      c.Caption= AccesoDatos.CAEA.FECTOPEC;
      c= Columns.Add(AccesoDatos.CAEA.FECPROCESO_, System.Type.GetType(AccesoDatos.SISTyp.FECHA));
      c.Caption= AccesoDatos.CAEA.FECPROCESOC;
      c= Columns.Add(AccesoDatos.CAEA.OBSERVA_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAEA.OBSERVAC;
      c.MaxLength= 4096;
      OBSERVA_ = AccesoDatos.SISTyp.NULO;
      c= Columns.Add(AccesoDatos.CAEA.SINMOV_, System.Type.GetType(AccesoDatos.SISTyp.LOGICO));
      c.Caption= AccesoDatos.CAEA.SINMOVC;
      // PERIODO_ and ORDEN_ together form the key, the same pair that CAEA_X_MOVCONTABLES points
      // to through its RELACIONCAEA tags.
      DataColumn[] k= new DataColumn[2];
      k[0]= Columns[AccesoDatos.CAEA.PERIODO_];
      k[1]= Columns[AccesoDatos.CAEA.ORDEN_];
      PrimaryKey= k;
   }
}
