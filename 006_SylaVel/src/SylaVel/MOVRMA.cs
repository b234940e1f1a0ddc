/*
 * Maps one record of the table named by Cadenas.TablaMovRma() between typed properties and a
 * single table row. The constructor builds the seven columns, the single-column key and the
 * relation tags once. SetTable copies the properties into a freshly cleared row collection.
 * SetProperty copies a row's values back into the properties. Callers fill the properties before
 * calling SetTable, and call SetProperty(null) to read back whatever sits in the first row.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;

namespace SylaVel
{
   public class MOVRMA : Tabla
   {
     public int NUMERO_ { get; set; } 
     public int NRORMA_ { get; set; } 
     public Int16 ESTADO_ { get; set; } 
     public DateTime FECHA_ { get; set; } 
     public Int16 USUARI_ { get; set; } 
     public int NOCONT_ { get; set; } 
     public string OBSERV_ { get; set; } 

      public override void SetTable()
      {
          // Clearing first leaves exactly one row after a successful call, so calling SetTable
          // again replaces the row instead of appending a second one.
          Rows.Clear();
          DataRow r;
          r = NewRow();
          r[Cadenas.ColNumero()] = NUMERO_;
          r[Cadenas.ColNroRma()] = NRORMA_;
          r[Cadenas.ColEstado()] = ESTADO_;
          r[Cadenas.ColFecha()] = FECHA_;
          r[Cadenas.ColUsuari()] = USUARI_;
          r[Cadenas.ColNoCont()] = NOCONT_;
          // The 250 passed here equals the MaxLength set on this column in Nueva; change both
          // together.
          r[Cadenas.ColObserv()] = FuncionesComunes.Left(OBSERV_,250);
          Rows.Add(r);
      }

      public override void SetProperty(System.Data.DataRow r)
      {
        // Any exception ends the copy silently, including a missing column or a failed conversion.
        // Properties assigned before the failing line keep their new values, and later ones keep
        // their old values.
        try
        {
          // A null argument means the first stored row. On an empty table Rows[0] throws, and the
          // empty catch leaves every property untouched.
          if (r == null) r = Rows[0];
          
          NUMERO_ = FuncionesComunes.NNInt32(r[Cadenas.ColNumero()]);
          
          NRORMA_ = FuncionesComunes.NNInt32(r[Cadenas.ColNroRma()]);
          
          ESTADO_ = FuncionesComunes.NNInt16(r[Cadenas.ColEstado()]);
          
          FECHA_ = FuncionesComunes.NNDateTime(r[Cadenas.ColFecha()]);
          
          USUARI_ = FuncionesComunes.NNInt16(r[Cadenas.ColUsuari()]);
          
          NOCONT_ = FuncionesComunes.NNInt32(r[Cadenas.ColNoCont()]);
          
          OBSERV_ = FuncionesComunes.NNString(r[Cadenas.ColObserv()]);
          
        }
        catch (System.Exception)
        {

        }
      }
     
      public MOVRMA(Entorno ENr) : base(ENr)
      {
        // SetTable and SetProperty index columns by name, so the schema must exist before either
        // runs; building it in the constructor guarantees that.
        Nueva();
      }

      private void Nueva()
      {

         TableName = Cadenas.TablaMovRma();

            DataColumn c;
            
            c = Columns.Add(Cadenas.ColNumero(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNumero();
            c.AllowDBNull = false;
            // Only the key column carries the Cadenas.PropGenerador() tag, with
            // Cadenas.GenMovRma() as its value. This class never reads the tag itself.
            Columns[Cadenas.ColNumero()].ExtendedProperties.Add(
                               Cadenas.PropGenerador(), (Cadenas.GenMovRma()));
            
            c = Columns.Add(Cadenas.ColNroRma(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNroRma();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColEstado(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapEstado();
            
            c = Columns.Add(Cadenas.ColFecha(), 
                             System.Type.GetType(Cadenas.TipoDateTime())
                           );
            c.Caption = Cadenas.CapFecha();
            
            c = Columns.Add(Cadenas.ColUsuari(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapUsuari();
            
            c = Columns.Add(Cadenas.ColNoCont(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNoCont();
            
            c = Columns.Add(Cadenas.ColObserv(), 
                             System.Type.GetType(Cadenas.TipoString())
                           );
            c.Caption = Cadenas.CapObserv();
            c.MaxLength = 250;
            // The observation text starts at Cadenas.Vacio() rather than null, so a SetTable on a
            // fresh object passes that value to Left.
            OBSERV_ = Cadenas.Vacio();
            
            
            DataColumn[] k = new DataColumn[1];
            k[0] = Columns[Cadenas.ColNumero()];
            // The number column alone is the key: once the key is set, a second row with the same
            // NUMERO_ is rejected.
            PrimaryKey = k;

            
            
            // Each relation tag stores a Rel key with Cadenas.ColNumero() as its value. These are
            // extended properties only and add no constraint to this table.
            Columns[Cadenas.ColEstado()].ExtendedProperties.Add(
                               Cadenas.RelEstadoRma(),Cadenas.ColNumero());
            
            Columns[Cadenas.ColNroRma()].ExtendedProperties.Add(
                               Cadenas.RelNroRma(),Cadenas.ColNumero());
            
            Columns[Cadenas.ColUsuari()].ExtendedProperties.Add(
                               Cadenas.RelUsuario(),Cadenas.ColNumero());
            
            
      }

   }
}
