/*
 * Describes entries keyed by a short NUMERO_, each with a NOMBRE_, a short UNINEG_ and an IDMEPA_
 * text. Nueva, called from the constructor, defines the columns. SetTable writes the current
 * properties as the table's only row, and SetProperty reads a row back. Both text fields are held
 * to the lengths their columns declare.
 */
using System;  using System.Collections.Generic;  using System.Data;  using SylaVel;

public class CAJAS : Tabla{
   public short NUMERO_ {get; set;}
   public string NOMBRE_ {get; set;}
   public short UNINEG_ {get; set;}
   public string IDMEPA_ {get; set;}
   public override void SetTable(){Rows.Clear();DataRow n= NewRow();
      n[AccesoDatos.CAJAS.NUMERO_]= NUMERO_;
      // The 40 passed to Left here and the 100 passed for IDMEPA_ mirror the MaxLength values set
      // in Nueva for those columns.
      n[AccesoDatos.CAJAS.NOMBRE_]= Comunes.FuncionesComunes.Left(NOMBRE_, 40);
      n[AccesoDatos.CAJAS.UNINEG_]= UNINEG_;
      n[AccesoDatos.CAJAS.IDMEPA_]= Comunes.FuncionesComunes.Left(IDMEPA_, 100);
      Rows.Add(n);
   }
   public override void SetProperty(DataRow R=null){ try{if(R == null) R= Rows[0];
      NUMERO_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.CAJAS.NUMERO_]);
      NOMBRE_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAJAS.NOMBRE_]);
      UNINEG_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.CAJAS.UNINEG_]);
      IDMEPA_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAJAS.IDMEPA_]);
   }catch (Exception e){}}
   public CAJAS(Entorno ENr): base(ENr){Nueva();}
   void Nueva(){ TableName = AccesoDatos.CAJAS.TABLENAME;
      DataColumn c= Columns.Add(AccesoDatos.CAJAS.NUMERO_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.CAJAS.NUMEROC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAJAS.NOMBRE_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAJAS.NOMBREC;
      c.MaxLength= 40;
      NOMBRE_ = AccesoDatos.SISTyp.NULO;
      // This applies to NOMBRE_, since c still refers to that column; IDMEPA_ further down stays
      // nullable.
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAJAS.UNINEG_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.CAJAS.UNINEGC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAJAS.IDMEPA_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAJAS.IDMEPAC;
      c.MaxLength= 100;
      IDMEPA_ = AccesoDatos.SISTyp.NULO;
      DataColumn[] k= new DataColumn[1];
      k[0]= Columns[AccesoDatos.CAJAS.NUMERO_];
      PrimaryKey= k;
      // UNINEG_ carries a RELACION tag naming CAJAS.NUMERO_; CANCELATORIOS tags its own UNINEG_
      // with the same key and value.
      Columns[AccesoDatos.CAJAS.UNINEG_].ExtendedProperties.Add(AccesoDatos.CAJAS.RELACION, AccesoDatos.CAJAS.NUMERO_);
   }
}
