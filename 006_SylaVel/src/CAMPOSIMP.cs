/*
 * Keeps one record per integer NUMERO_ with three text descriptors, an integer DETIMP_, formula
 * and format texts, and two short values ESPK_ and ESCONS_. The constructor calls Nueva to build
 * the nine columns. SetTable discards any existing rows and adds one row from the properties,
 * clipping every string to its column length. SetProperty reverses the copy, reading from a given
 * row or from the first one.
 */
using System;   using System.Collections.Generic;   using System.Data;   using SylaVel;

public class CAMPOSIMP : Tabla{
   public int NUMERO_ {get; set;}
   public string CAMPO_ {get; set;}
   public string CAMPDB_ {get; set;}
   public string TIPDAT_ {get; set;}
   public int DETIMP_ {get; set;}
   public string FORMUL_ {get; set;}
   public string FORMAT_ {get; set;}
   public short ESPK_ {get; set;}
   public short ESCONS_ {get; set;}
   /// <summary>
   /// Because Rows.Clear runs first, repeated calls never accumulate rows; only the last set of
   /// property values remains.
   /// </summary>
   public override void SetTable(){Rows.Clear();DataRow n= NewRow();
      n[AccesoDatos.CAMPOSIMP.NUMERO_]= NUMERO_;
      n[AccesoDatos.CAMPOSIMP.CAMPO_]= Comunes.FuncionesComunes.Left(CAMPO_, 50);
      n[AccesoDatos.CAMPOSIMP.CAMPDB_]= Comunes.FuncionesComunes.Left(CAMPDB_, 50);
      n[AccesoDatos.CAMPOSIMP.TIPDAT_]= Comunes.FuncionesComunes.Left(TIPDAT_, 50);
      n[AccesoDatos.CAMPOSIMP.DETIMP_]= DETIMP_;
      // FORMUL_ is the only text clipped to 250; the others use 50, and each figure matches the
      // MaxLength set in Nueva.
      n[AccesoDatos.CAMPOSIMP.FORMUL_]= Comunes.FuncionesComunes.Left(FORMUL_, 250);
      n[AccesoDatos.CAMPOSIMP.FORMAT_]= Comunes.FuncionesComunes.Left(FORMAT_, 50);
      n[AccesoDatos.CAMPOSIMP.ESPK_]= ESPK_;
      n[AccesoDatos.CAMPOSIMP.ESCONS_]= ESCONS_;
      Rows.Add(n);
   }
   /// <summary>
   /// Properties are filled in column order, so if a conversion throws, earlier properties already
   /// hold new values and later ones keep their old ones.
   /// </summary>
   public override void SetProperty(DataRow R=null){ try{if(R == null) R= Rows[0];
      NUMERO_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.CAMPOSIMP.NUMERO_]);
      CAMPO_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAMPOSIMP.CAMPO_]);
      CAMPDB_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAMPOSIMP.CAMPDB_]);
      TIPDAT_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAMPOSIMP.TIPDAT_]);
      DETIMP_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.CAMPOSIMP.DETIMP_]);
      FORMUL_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAMPOSIMP.FORMUL_]);
      FORMAT_ = Comunes.FuncionesComunes.NNString(R[AccesoDatos.CAMPOSIMP.FORMAT_]);
      ESPK_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.CAMPOSIMP.ESPK_]);
      ESCONS_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.CAMPOSIMP.ESCONS_]);
   }catch (Exception e){}}
   public CAMPOSIMP(Entorno ENr): base(ENr){Nueva();}
   void Nueva(){ TableName = AccesoDatos.CAMPOSIMP.TABLENAME;
      DataColumn c= Columns.Add(AccesoDatos.CAMPOSIMP.NUMERO_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.CAMPOSIMP.NUMEROC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAMPOSIMP.CAMPO_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAMPOSIMP.CAMPOC;
      c.MaxLength= 50;
      CAMPO_ = AccesoDatos.SISTyp.NULO;
      // Marks CAMPO_ non-null, and the same is done for CAMPDB_; TIPDAT_, FORMUL_ and FORMAT_
      // allow missing values.
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAMPOSIMP.CAMPDB_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAMPOSIMP.CAMPDBC;
      c.MaxLength= 50;
      CAMPDB_ = AccesoDatos.SISTyp.NULO;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAMPOSIMP.TIPDAT_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAMPOSIMP.TIPDATC;
      c.MaxLength= 50;
      TIPDAT_ = AccesoDatos.SISTyp.NULO;
      // DETIMP_ must be present, and it later receives a RELACION tag naming this table's own
      // NUMERO_ column.
      c= Columns.Add(AccesoDatos.CAMPOSIMP.DETIMP_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.CAMPOSIMP.DETIMPC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAMPOSIMP.FORMUL_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAMPOSIMP.FORMULC;
      c.MaxLength= 250;
      FORMUL_ = AccesoDatos.SISTyp.NULO;
      c= Columns.Add(AccesoDatos.CAMPOSIMP.FORMAT_, System.Type.GetType(AccesoDatos.SISTyp.TEXTO));
      c.Caption= AccesoDatos.CAMPOSIMP.FORMATC;
      c.MaxLength= 50;
      FORMAT_ = AccesoDatos.SISTyp.NULO;
      // ESPK_ is required, but ESCONS_, added next, has no AllowDBNull setting and may be missing.
      c= Columns.Add(AccesoDatos.CAMPOSIMP.ESPK_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.CAMPOSIMP.ESPKC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.CAMPOSIMP.ESCONS_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.CAMPOSIMP.ESCONSC;
      DataColumn[] k= new DataColumn[1];
      k[0]= Columns[AccesoDatos.CAMPOSIMP.NUMERO_];
      PrimaryKey= k;
      // The tag's value is CAMPOSIMP.NUMERO_, the name constant of this same table's key column.
      Columns[AccesoDatos.CAMPOSIMP.DETIMP_].ExtendedProperties.Add(AccesoDatos.CAMPOSIMP.RELACION, AccesoDatos.CAMPOSIMP.NUMERO_);
   }
}
