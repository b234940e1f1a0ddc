/*
 * Links a CAEA record, identified by PERIODO_ and ORDEN_, to an ASIENT_ number, with a short
 * ESTADO_ and an observation text. Its schema reuses the CAEA table's captions for the first two
 * columns and tags those columns with the names of CAEA's key columns. SetTable and SetProperty
 * move one row between the table and the properties in the same way as the other table classes
 * here.
 */
using System;  using System.Collections.Generic; using System.Data; using SylaVel;

public class CAEA_X_MOVCONTABLES : Tabla{
   public int PERIODO_ {get; set;}
   public short ORDEN_ {get; set;}
   public int ASIENT_ {get; set;}
   public short ESTADO_ {get; set;}
   public string OBSERV_ {get; set;}
   public override void SetTable(){Rows.Clear();DataRow n= NewRow();
      n[AccesoDatos.CAEA_X_MOVCONTABLES.PERIODO_]= PERIODO_;
      n[AccesoDatos.CAEA_X_MOVCONTABLES.ORDEN_]= ORDEN_;
      n[AccesoDatos.CAEA_X_MOVCONTABLES.ASIENT_]= ASIENT_;
      n[AccesoDatos.CAEA_X_MOVCONTABLES.ESTADO_]= ESTADO_;
      // The 4096 passed to Left matches the MaxLength given to OBSERV_ in Nueva.
      n[AccesoDatos.CAEA_X_MOVCONTABLES.OBSERV_]= Comunes.FuncionesComunes.Left(OBSERV_, 4096);
      Rows.Add(n);
   }
   public override void SetProperty(DataRow R=null){ try{if(R == null) R= Rows[0];
      PERIODO_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.CAEA_X_MOVCONTABLES.PERIODO_]);
      ORDEN_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.CAEA_X_MOVCONTABLES.ORDEN_]);
      ASIENT_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.CAEA_X_MOVCONTABLES.ASIENT_]);
      ESTADO_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.CAEA_X_MOVCONTABLES.ESTADO_]);
      OBSERV_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAEA_X_MOVCONTABLES.OBSERV_]);
   }catch (Exception e){}}
   public CAEA_X_MOVCONTABLES(Entorno ENr): base(ENr){Nueva();}
   void Nueva(){ TableName = AccesoDatos.CAEA_X_MOVCONTABLES.TABLENAME;
      DataColumn c= Columns.Add(AccesoDatos.CAEA_X_MOVCONTABLES.PERIODO_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      // The caption is taken from the CAEA constants, so both tables label this column the same
      // way; ORDEN_ below does the same.
      c.Caption= AccesoDatos.CAEA.PERIODOC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAEA_X_MOVCONTABLES.ORDEN_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.CAEA.ORDENC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAEA_X_MOVCONTABLES.ASIENT_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.CAEA_X_MOVCONTABLES.ASIENTC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAEA_X_MOVCONTABLES.ESTADO_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.CAEA_X_MOVCONTABLES.ESTADOC;
      c= Columns.Add(AccesoDatos.CAEA_X_MOVCONTABLES.OBSERV_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAEA_X_MOVCONTABLES.OBSERVC;
      c.MaxLength= 4096;
      OBSERV_ = AccesoDatos.SISTyp.NULO;
      // Three-part key: (7, 1, 10) and (7, 1, 11) are distinct rows, so one PERIODO_ and ORDEN_
      // pair can appear with many ASIENT_ values.
      DataColumn[] k= new DataColumn[3];
      k[0]= Columns[AccesoDatos.CAEA_X_MOVCONTABLES.PERIODO_];
      k[1]= Columns[AccesoDatos.CAEA_X_MOVCONTABLES.ORDEN_];
      k[2]= Columns[AccesoDatos.CAEA_X_MOVCONTABLES.ASIENT_];
      PrimaryKey= k;
      // ASIENT_ is tagged under RELACION with its own column name constant as the value.
      Columns[AccesoDatos.CAEA_X_MOVCONTABLES.ASIENT_].ExtendedProperties.Add(AccesoDatos.CAEA_X_MOVCONTABLES.RELACION, AccesoDatos.CAEA_X_MOVCONTABLES.ASIENT_);
      // The RELACIONCAEA tags map PERIODO_ and ORDEN_ onto the column names of CAEA's composite
      // key, in the same order as that key.
      Columns[AccesoDatos.CAEA_X_MOVCONTABLES.PERIODO_].ExtendedProperties.Add(AccesoDatos.CAEA_X_MOVCONTABLES.RELACIONCAEA, AccesoDatos.CAEA.PERIODO_);
      Columns[AccesoDatos.CAEA_X_MOVCONTABLES.ORDEN_].ExtendedProperties.Add(AccesoDatos.CAEA_X_MOVCONTABLES.RELACIONCAEA, AccesoDatos.CAEA.ORDEN_);
   }
}
