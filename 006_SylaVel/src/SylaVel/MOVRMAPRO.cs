/*
 * Maps one record of the table named by Cadenas.TablaMovRmaPro() between seven typed properties
 * and one table row, with the same column set, lengths and key as MOVRMA. The constructor defines
 * the schema and tags. SetTable rebuilds the table as a single row from the properties.
 * SetProperty reads a row, or the first row when given null, back into the properties.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;

namespace SylaVel
{
   public class MOVRMAPRO : Tabla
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
          // The table is emptied before the row is added, so it never holds more than the one row
          // this call builds.
          Rows.Clear();
          DataRow r;
          r = NewRow();
          r[Cadenas.ColNumero()] = NUMERO_;
          r[Cadenas.ColNroRma()] = NRORMA_;
          r[Cadenas.ColEstado()] = ESTADO_;
          r[Cadenas.ColFecha()] = FECHA_;
          r[Cadenas.ColUsuari()] = USUARI_;
          r[Cadenas.ColNoCont()] = NOCONT_;
          // The 250 must stay equal to this column's MaxLength set in Nueva.
          r[Cadenas.ColObserv()] = FuncionesComunes.Left(OBSERV_,250);
          Rows.Add(r);
      }

      public override void SetProperty(System.Data.DataRow r)
      {
        try
        {
          // With null, the first row is read. If there is none, the exception is swallowed by the
          // empty catch, and the properties are left as they were.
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
     
      public MOVRMAPRO(Entorno ENr) : base(ENr)
      {
        // Nueva must run before any call to SetTable or SetProperty, because both look columns up
        // by name.
        Nueva();
      }

      private void Nueva()
      {

         TableName = Cadenas.TablaMovRmaPro();

            DataColumn c;
            
            c = Columns.Add(Cadenas.ColNumero(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNumero();
            c.AllowDBNull = false;
            // The key column is tagged with Cadenas.GenMovRma(), the same value MOVRMA puts on its
            // own key column.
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
            // Starts the observation property at Cadenas.Vacio() instead of null.
            OBSERV_ = Cadenas.Vacio();
            
            
            DataColumn[] l = new DataColumn[1];
            l[0] = Columns[Cadenas.ColNumero()];
            // Single-column key on the number column, so each NUMERO_ can appear in only one row.
            PrimaryKey = l;

            
            
            // The estado tag uses Cadenas.RelEstadoRmaPro(), where MOVRMA uses
            // Cadenas.RelEstadoRma(). The NroRma and usuario tags match MOVRMA.
            Columns[Cadenas.ColEstado()].ExtendedProperties.Add(
                               Cadenas.RelEstadoRmaPro(),Cadenas.ColNumero());
            
            Columns[Cadenas.ColNroRma()].ExtendedProperties.Add(
                               Cadenas.RelNroRma(),Cadenas.ColNumero());
            
            Columns[Cadenas.ColUsuari()].ExtendedProperties.Add(
                               Cadenas.RelUsuario(),Cadenas.ColNumero());
            
            
      }

   }
}
