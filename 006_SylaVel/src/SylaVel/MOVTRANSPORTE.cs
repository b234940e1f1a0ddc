/*
 * Maps one record of the table named by Cadenas.TablaMovTransporte() between six properties and
 * one row. Five non-null integer columns, keyed on the first, are followed by a time-of-day column
 * that may be null. The constructor builds the schema and tags. SetTable replaces the table
 * contents with a single row from the properties. SetProperty reads a row, or the first row when
 * null, back into the properties, and silently stops on any exception.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;

namespace SylaVel
{
   public class MOVTRANSPORTE : Tabla
   {
     public int NUMINT_ { get; set; } 
     public int NUMTRA_ { get; set; } 
     public Int16 NUMVEH_ { get; set; } 
     public Int16 NUMCHO_ { get; set; } 
     public int NUMMOV_ { get; set; } 
     public TimeSpan HORCAR_ { get; set; } 

      public override void SetTable()
      {
          Rows.Clear();
          DataRow r;
          r = NewRow();
          r[Cadenas.ColNumInt()] = NUMINT_;
          r[Cadenas.ColNumTra()] = NUMTRA_;
          r[Cadenas.ColNumVeh()] = NUMVEH_;
          r[Cadenas.ColNumCho()] = NUMCHO_;
          r[Cadenas.ColNumMov()] = NUMMOV_;
          // The TimeSpan property goes into the one column declared through
          // Cadenas.TipoTimeSpan().
          r[Cadenas.ColHorCar()] = HORCAR_;
          Rows.Add(r);
      }

      public override void SetProperty(System.Data.DataRow r)
      {
        try
        {
          // An empty table makes Rows[0] throw. The empty catch then leaves the properties as they
          // were, and partial copies keep whatever was assigned before the failure.
          if (r == null) r = Rows[0];
          
          NUMINT_ = FuncionesComunes.NNInt32(r[Cadenas.ColNumInt()]);
          
          NUMTRA_ = FuncionesComunes.NNInt32(r[Cadenas.ColNumTra()]);
          
          NUMVEH_ = FuncionesComunes.NNInt16(r[Cadenas.ColNumVeh()]);
          
          NUMCHO_ = FuncionesComunes.NNInt16(r[Cadenas.ColNumCho()]);
          
          NUMMOV_ = FuncionesComunes.NNInt32(r[Cadenas.ColNumMov()]);
          
          HORCAR_ = FuncionesComunes.NNTimeSpan(r[Cadenas.ColHorCar()]);
          
        }
        catch (System.Exception)
        {

        }
      }
     
      public MOVTRANSPORTE(Entorno ENr) : base(ENr)
      {
        // The columns are added here, so SetTable and SetProperty can find them by name.
        Nueva();
      }

      private void Nueva()
      {

         TableName = Cadenas.TablaMovTransporte();

            DataColumn c;
            
            c = Columns.Add(Cadenas.ColNumInt(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNumInt();
            c.AllowDBNull = false;
            // The key column is tagged with Cadenas.GenMovTransporte() under the
            // Cadenas.PropGenerador() key.
            Columns[Cadenas.ColNumInt()].ExtendedProperties.Add(
                               Cadenas.PropGenerador(), (Cadenas.GenMovTransporte()));
            
            c = Columns.Add(Cadenas.ColNumTra(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNumTra();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColNumVeh(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapNumVeh();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColNumCho(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapNumCho();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColNumMov(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNumMov();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColHorCar(), 
                             System.Type.GetType(Cadenas.TipoTimeSpan())
                           );
            // The only column here that leaves AllowDBNull at its default.
            c.Caption = Cadenas.CapHorCar();
            
            
            DataColumn[] k = new DataColumn[1];
            k[0] = Columns[Cadenas.ColNumInt()];
            // The key is the internal number alone, so each NUMINT_ appears in at most one row.
            PrimaryKey = k;

            
            Columns[Cadenas.ColNumMov()].ExtendedProperties.Add(
                               Cadenas.RelNumMov(),Cadenas.ColNumInt());
            
            Columns[Cadenas.ColNumCho()].ExtendedProperties.Add(
                               Cadenas.RelNumCho(),Cadenas.ColNumero());
            
            // Unlike the other three tags, whose values are ColNumInt or ColNumero, this tag's
            // value comes from Cadenas.RefNumTra().
            Columns[Cadenas.ColNumTra()].ExtendedProperties.Add(
                               Cadenas.RelNumTra(),Cadenas.RefNumTra());
            
            Columns[Cadenas.ColNumVeh()].ExtendedProperties.Add(
                               Cadenas.RelNumVeh(),Cadenas.ColNumero());
            
            
      }

   }
}
