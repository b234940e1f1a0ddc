/*
 * Maps one record of the table named by Cadenas.TablaMovArticulos() between twelve properties and
 * a single row. The constructor defines the columns, the internal-number key and the relation
 * tags. SetTable empties the table and adds one row built from the properties, passing the three
 * text values through Left with lengths matching their MaxLength. SetProperty reads a row, or the
 * first row when given null, back into the properties. Any exception in SetProperty ends the copy
 * silently, leaving a mix of new and old values.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;

namespace SylaVel
{
   public class MOV_ARTICULOS : Tabla
   {
     public int NROINT_ { get; set; } 
     public DateTime FECHA_ { get; set; } 
     public string COMPRO_ { get; set; } 
     public string NROCOM_ { get; set; } 
     public Int16 DEPOSI_ { get; set; } 
     public string OBSERV_ { get; set; } 
     public Int16 RESPON_ { get; set; } 
     public int NROCON_ { get; set; } 
     public int INTDEP_ { get; set; } 
     public Int16 NRODEP_ { get; set; } 
     public DateTime FECMOD_ { get; set; } 
     public TimeSpan HORMOD_ { get; set; } 

      public override void SetTable()
      {
          // Clearing first keeps the table at one row, so repeated SetTable calls overwrite rather
          // than append.
          Rows.Clear();
          DataRow r;
          r = NewRow();
          r[Cadenas.ColNroInt()] = NROINT_;
          r[Cadenas.ColFecha()] = FECHA_;
          // The lengths 3, 13 and 1024 passed to Left on these text columns equal the MaxLength
          // values set in Nueva. Change each pair together.
          r[Cadenas.ColCompro()] = FuncionesComunes.Left(COMPRO_,3);
          r[Cadenas.ColNroCom()] = FuncionesComunes.Left(NROCOM_,13);
          r[Cadenas.ColDeposi()] = DEPOSI_;
          r[Cadenas.ColObserv()] = FuncionesComunes.Left(OBSERV_,1024);
          r[Cadenas.ColRespon()] = RESPON_;
          r[Cadenas.ColNroCon()] = NROCON_;
          r[Cadenas.ColIntDep()] = INTDEP_;
          r[Cadenas.ColNroDep()] = NRODEP_;
          // FECMOD_ and HORMOD_ are copied as given. Nothing in this class fills them in.
          r[Cadenas.ColFecMod()] = FECMOD_;
          r[Cadenas.ColHorMod()] = HORMOD_;
          Rows.Add(r);
      }

      public override void SetProperty(System.Data.DataRow r)
      {
        try
        {
          // A null argument reads the first stored row. An empty table throws there, and the empty
          // catch leaves every property unchanged.
          if (r == null) r = Rows[0];
          
          NROINT_ = FuncionesComunes.NNInt32(r[Cadenas.ColNroInt()]);
          
          FECHA_ = FuncionesComunes.NNDateTime(r[Cadenas.ColFecha()]);
          
          COMPRO_ = FuncionesComunes.NNString(r[Cadenas.ColCompro()]);
          
          NROCOM_ = FuncionesComunes.NNString(r[Cadenas.ColNroCom()]);
          
          DEPOSI_ = FuncionesComunes.NNInt16(r[Cadenas.ColDeposi()]);
          
          OBSERV_ = FuncionesComunes.NNString(r[Cadenas.ColObserv()]);
          
          RESPON_ = FuncionesComunes.NNInt16(r[Cadenas.ColRespon()]);
          
          NROCON_ = FuncionesComunes.NNInt32(r[Cadenas.ColNroCon()]);
          
          INTDEP_ = FuncionesComunes.NNInt32(r[Cadenas.ColIntDep()]);
          
          NRODEP_ = FuncionesComunes.NNInt16(r[Cadenas.ColNroDep()]);
          
          FECMOD_ = FuncionesComunes.NNDateTime(r[Cadenas.ColFecMod()]);
          
          HORMOD_ = FuncionesComunes.NNTimeSpan(r[Cadenas.ColHorMod()]);
          
        }
        catch (System.Exception)
        {

        }
      }
     
      public MOV_ARTICULOS(Entorno ENr) : base(ENr)
      {
        // SetTable and SetProperty look up all twelve columns by name, so they depend on this
        // schema being built first.
        Nueva();
      }

      private void Nueva()
      {

         TableName = Cadenas.TablaMovArticulos();

            DataColumn c;
            
            c = Columns.Add(Cadenas.ColNroInt(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNumInt();
            c.AllowDBNull = false;
            // The key column carries the Cadenas.PropGenerador() tag with
            // Cadenas.GenMovArticulos() as its value. Nothing in this class reads it.
            Columns[Cadenas.ColNroInt()].ExtendedProperties.Add(
                               Cadenas.PropGenerador(), (Cadenas.GenMovArticulos()));
            
            c = Columns.Add(Cadenas.ColFecha(), 
                             System.Type.GetType(Cadenas.TipoDateTime())
                           );
            c.Caption = Cadenas.CapFecha();
            
            c = Columns.Add(Cadenas.ColCompro(), 
                             System.Type.GetType(Cadenas.TipoString())
                           );
            c.Caption = Cadenas.CapCompro();
            c.MaxLength = 3;
            // COMPRO_ starts at Cadenas.Vacio() rather than null, and its column disallows DBNull,
            // so a fresh object writes that value instead of leaving the field empty.
            COMPRO_ = Cadenas.Vacio();
            c.AllowDBNull = false;

            c = Columns.Add(Cadenas.ColNroCom(), 
                             System.Type.GetType(Cadenas.TipoString())
                           );
            c.Caption = Cadenas.CapNroCom();
            c.MaxLength = 13;
            // NROCOM_ is initialised the same way, but its column keeps the default nullability.
            NROCOM_ = Cadenas.Vacio();

            c = Columns.Add(Cadenas.ColDeposi(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapDeposi();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColObserv(), 
                             System.Type.GetType(Cadenas.TipoString())
                           );
            c.Caption = Cadenas.CapObserv();
            c.MaxLength = 1024;
            OBSERV_ = Cadenas.Vacio();
            
            c = Columns.Add(Cadenas.ColRespon(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapRespon();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColNroCon(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            // NroCon, IntDep, NroDep, FecMod and HorMod are the columns that keep the default
            // nullability. Fecha, NroCom and Observ do too.
            c.Caption = Cadenas.CapNroCon();
            
            c = Columns.Add(Cadenas.ColIntDep(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapIntDep();
            
            c = Columns.Add(Cadenas.ColNroDep(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapNroDep();
            
            c = Columns.Add(Cadenas.ColFecMod(), 
                             System.Type.GetType(Cadenas.TipoDateTime())
                           );
            c.Caption = Cadenas.CapFecMod();
            
            c = Columns.Add(Cadenas.ColHorMod(), 
                             System.Type.GetType(Cadenas.TipoTimeSpan())
                           );
            c.Caption = Cadenas.CapHorMod();
            
            
            DataColumn[] k = new DataColumn[1];
            k[0] = Columns[Cadenas.ColNroInt()];
            // The key is the internal number alone, so a second row with the same NROINT_ is
            // rejected.
            PrimaryKey = k;

            
            // The compro column's tag uses Cadenas.RefCompro() as its value rather than a column
            // name.
            Columns[Cadenas.ColCompro()].ExtendedProperties.Add(
                               Cadenas.RelCompro(),Cadenas.RefCompro());
            // Both deposito columns, NroDep and Deposi, carry the same tag key,
            // Cadenas.RelDeposito(). Each points at ColNumero, so a lookup by that key finds two
            // columns.
            Columns[Cadenas.ColNroDep()].ExtendedProperties.Add(
                               Cadenas.RelDeposito(),Cadenas.ColNumero());
            Columns[Cadenas.ColDeposi()].ExtendedProperties.Add(
                               Cadenas.RelDeposito(),Cadenas.ColNumero());
            // The responsable column reuses the usuario tag that MOVRMA puts on its usuario
            // column.
            Columns[Cadenas.ColRespon()].ExtendedProperties.Add(
                               Cadenas.RelUsuario(),Cadenas.ColNumero());
            
            
            
      }

   }
}
