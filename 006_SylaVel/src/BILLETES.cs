/*
 * Holds one row per pair of CAJA_ and TIPO_ with a short CANTID_ count, converting between the
 * inherited row storage and three typed properties. Nueva, run by the constructor, must define the
 * columns before SetTable or SetProperty can index them by name.
 */
using System;  using System.Collections.Generic;  using System.Data;  using SylaVel;

public class BILLETES : Tabla{
   public int CAJA_ {get; set;}
   public short TIPO_ {get; set;}
   public short CANTID_ {get; set;}
   public override void SetTable(){Rows.Clear();DataRow n= NewRow();
      n[AccesoDatos.BILLETES.CAJA_]= CAJA_;
      n[AccesoDatos.BILLETES.TIPO_]= TIPO_;
      n[AccesoDatos.BILLETES.CANTID_]= CANTID_;
      Rows.Add(n);
   }
   /// <summary>
   /// Each cell goes through the FuncionesComunes helper matching the property type. If an
   /// exception is thrown part-way, the fields already assigned keep their new values and the rest
   /// stay unchanged.
   /// </summary>
   public override void SetProperty(DataRow R=null){ try{if(R == null) R= Rows[0];
      CAJA_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.BILLETES.CAJA_]);
      TIPO_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.BILLETES.TIPO_]);
      CANTID_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.BILLETES.CANTID_]);
   }catch (Exception e){}}
   public BILLETES(Entorno ENr): base(ENr){Nueva();}
   void Nueva(){ TableName = AccesoDatos.BILLETES.TABLENAME;
      DataColumn c= Columns.Add(AccesoDatos.BILLETES.CAJA_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.BILLETES.CAJAC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.BILLETES.TIPO_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.BILLETES.TIPOC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.BILLETES.CANTID_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.BILLETES.CANTIDC;
      c.AllowDBNull= false;
      // Every key part is also marked non-null above, so a row with CAJA_ 3 and TIPO_ 1 is
      // distinct from one with CAJA_ 3 and TIPO_ 2.
      DataColumn[] k= new DataColumn[2];
      k[0]= Columns[AccesoDatos.BILLETES.CAJA_];
      k[1]= Columns[AccesoDatos.BILLETES.TIPO_];
      PrimaryKey= k;
      Columns[AccesoDatos.BILLETES.CAJA_].ExtendedProperties.Add(AccesoDatos.BILLETES.RELACION, AccesoDatos.BILLETES.CAMPORELACION);
      Columns[AccesoDatos.BILLETES.TIPO_].ExtendedProperties.Add(AccesoDatos.SISPro.TIPO, AccesoDatos.CAJAS.NUMERO_);
   }
}
