/*
 * Maps one row of a three-column table, keyed by the pair CUENTA_ and RUBRO_, to and from typed
 * properties. The constructor builds the schema through Nueva. SetTable copies the properties into
 * a single fresh row, and SetProperty reads a row, by default the first, back into the properties.
 */
using System; using System.Collections.Generic; using System.Data; using SylaVel;

public class BENEFICIO_X_RUBRO : Tabla{
   public int CUENTA_ {get; set;}
   public short RUBRO_ {get; set;}
   public decimal BENEFI_ {get; set;}
   /// <summary>
   /// Clears all rows first, so after this call the table holds exactly one row built from the
   /// current property values.
   /// </summary>
   public override void SetTable(){Rows.Clear();DataRow n= NewRow();
      n[AccesoDatos.BENEFICIO_X_RUBRO.CUENTA_]= CUENTA_;
      n[AccesoDatos.BENEFICIO_X_RUBRO.RUBRO_]= RUBRO_;
      n[AccesoDatos.BENEFICIO_X_RUBRO.BENEFI_]= BENEFI_;
      Rows.Add(n);
   }
   /// <summary>
   /// With no argument the first row is read; if the table is empty, Rows[0] throws, the catch
   /// absorbs it and every property keeps its earlier value.
   /// </summary>
   public override void SetProperty(DataRow R=null){ try{if(R == null) R= Rows[0];
      CUENTA_ = Comunes.FuncionesComunes.NNInt32(R[AccesoDatos.BENEFICIO_X_RUBRO.CUENTA_]);
      RUBRO_ = Comunes.FuncionesComunes.NNInt16(R[AccesoDatos.BENEFICIO_X_RUBRO.RUBRO_]);
      BENEFI_ = Comunes.FuncionesComunes.NNDecimal(R[AccesoDatos.BENEFICIO_X_RUBRO.BENEFI_]);
   }catch (Exception e){}}
   public BENEFICIO_X_RUBRO(Entorno ENr): base(ENr){Nueva();}
   void Nueva(){ TableName = AccesoDatos.BENEFICIO_X_RUBRO.TABLENAME;
      DataColumn c= Columns.Add(AccesoDatos.BENEFICIO_X_RUBRO.CUENTA_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO));
      c.Caption= AccesoDatos.BENEFICIO_X_RUBRO.CUENTAC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.BENEFICIO_X_RUBRO.RUBRO_, System.Type.GetType(AccesoDatos.SISTyp.ENTERO1));
      c.Caption= AccesoDatos.BENEFICIO_X_RUBRO.RUBROC;
      c.AllowDBNull= false;
      c= Columns.Add(AccesoDatos.BENEFICIO_X_RUBRO.BENEFI_, System.Type.GetType(AccesoDatos.SISTyp.IMPORTE));
      c.Caption= AccesoDatos.BENEFICIO_X_RUBRO.BENEFIC;
      // The key is composite: rows (5, 1) and (5, 2) can coexist, but adding a second (5, 1) is
      // refused.
      DataColumn[] k= new DataColumn[2];
      k[0]= Columns[AccesoDatos.BENEFICIO_X_RUBRO.CUENTA_];
      k[1]= Columns[AccesoDatos.BENEFICIO_X_RUBRO.RUBRO_];
      PrimaryKey= k;
      Columns[AccesoDatos.BENEFICIO_X_RUBRO.CUENTA_].ExtendedProperties.Add(AccesoDatos.CANCELATORIOS.RELACION, AccesoDatos.BULTOS.NUMINT_);
      Columns[AccesoDatos.BENEFICIO_X_RUBRO.RUBRO_].ExtendedProperties.Add(AccesoDatos.BENEFICIO_X_RUBRO.LEYENDA, AccesoDatos.CAJAS.NUMERO_);
   }
}
