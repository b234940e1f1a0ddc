/*
 * Maps one record of the table named by Cadenas.TablaMovSerialesContables() between four
 * properties and a single row. Three non-null integer columns form the key, and a decimal quantity
 * rides along. SetTable replaces the table contents with one row built from the properties.
 * SetProperty reads a given row, or the first row when given null, back into them.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;

namespace SylaVel
{
   public class MOVSERIALESCONTABLES : Tabla
   {
     public int ASIENT_ { get; set; } 
     public Int16 REGLON_ { get; set; } 
     public int NROSER_ { get; set; } 
     public decimal CANTID_ { get; set; } 

      public override void SetTable()
      {
          Rows.Clear();
          DataRow r;
          r = NewRow();
          r[Cadenas.ColAsient()] = ASIENT_;
          r[Cadenas.ColReglon()] = REGLON_;
          r[Cadenas.ColNroSer()] = NROSER_;
          // CANTID_ is the only non-key value. Its column is the one of the four that accepts
          // DBNull.
          r[Cadenas.ColCantid()] = CANTID_;
          Rows.Add(r);
      }

      public override void SetProperty(System.Data.DataRow r)
      {
        try
        {
          // A null row falls back to Rows[0]. Any exception, including an empty table, is
          // swallowed, and properties not yet reached keep their old values.
          if (r == null) r = Rows[0];
          
          ASIENT_ = FuncionesComunes.NNInt32(r[Cadenas.ColAsient()]);
          
          REGLON_ = FuncionesComunes.NNInt16(r[Cadenas.ColReglon()]);
          
          NROSER_ = FuncionesComunes.NNInt32(r[Cadenas.ColNroSer()]);
          
          CANTID_ = FuncionesComunes.NNDecimal(r[Cadenas.ColCantid()]);
          
        }
        catch (System.Exception)
        {

        }
      }
     
      public MOVSERIALESCONTABLES(Entorno ENr) : base(ENr)
      {
        Nueva();
      }

      private void Nueva()
      {

         TableName = Cadenas.TablaMovSerialesContables();

            DataColumn c;
            
            c = Columns.Add(Cadenas.ColAsient(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapAsient();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColReglon(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapReglon();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColNroSer(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNroSer();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColCantid(), 
                             System.Type.GetType(Cadenas.TipoDecimal())
                           );
            c.Caption = Cadenas.CapCantid();
            
            
            DataColumn[] k = new DataColumn[3];
            k[0] = Columns[Cadenas.ColAsient()];
            k[1] = Columns[Cadenas.ColReglon()];
            k[2] = Columns[Cadenas.ColNroSer()];
            // Three-column key: rows (100, 1, 7) and (100, 2, 7) can coexist, but a second (100,
            // 1, 7) is rejected.
            PrimaryKey = k;

            
            // Both the asiento and reglon columns carry the same tag key, Cadenas.RelAsiento().
            // Each holds its own column name as the value, so a lookup by that key finds two
            // columns.
            Columns[Cadenas.ColAsient()].ExtendedProperties.Add(
                               Cadenas.RelAsiento(),Cadenas.ColAsient());
            Columns[Cadenas.ColReglon()].ExtendedProperties.Add(
                               Cadenas.RelAsiento(),Cadenas.ColReglon());
            // The serial column is tagged with Cadenas.ColNumInt() as its target, as in
            // MOVSERIALESART.
            Columns[Cadenas.ColNroSer()].ExtendedProperties.Add(
                               Cadenas.RelNroSer(),Cadenas.ColNumInt());
            
            
            
      }

   }
}
