/*
 * Maps one record of the table named by Cadenas.TablaMovSerialesNoCon() between three properties
 * and a single row. Two non-null integer columns form the key, and a decimal quantity may be null.
 * SetTable swaps the table contents for one row built from the properties. SetProperty copies a
 * row, or the first row when given null, back into them.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;

namespace SylaVel
{
   public class MOVSERIALESNOCON : Tabla
   {
     public int NOCONT_ { get; set; } 
     public int NROSER_ { get; set; } 
     public decimal CANTID_ { get; set; } 

      public override void SetTable()
      {
          Rows.Clear();
          DataRow r;
          r = NewRow();
          r[Cadenas.ColNoCont()] = NOCONT_;
          r[Cadenas.ColNroSer()] = NROSER_;
          r[Cadenas.ColCantid()] = CANTID_;
          Rows.Add(r);
      }

      public override void SetProperty(System.Data.DataRow r)
      {
        try
        {
          // With no row passed and an empty table, Rows[0] throws, and the empty catch leaves all
          // three properties unchanged.
          if (r == null) r = Rows[0];
          
          NOCONT_ = FuncionesComunes.NNInt32(r[Cadenas.ColNoCont()]);
          
          NROSER_ = FuncionesComunes.NNInt32(r[Cadenas.ColNroSer()]);
          
          CANTID_ = FuncionesComunes.NNDecimal(r[Cadenas.ColCantid()]);
          
        }
        catch (System.Exception)
        {

        }
      }
     
      public MOVSERIALESNOCON(Entorno ENr) : base(ENr)
      {
        Nueva();
      }

      private void Nueva()
      {

         TableName = Cadenas.TablaMovSerialesNoCon();

            DataColumn c;
            
            c = Columns.Add(Cadenas.ColNoCont(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNoCont();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColNroSer(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNroSer();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColCantid(), 
                             System.Type.GetType(Cadenas.TipoDecimal())
                           );
            // Unlike the two key columns, the quantity column does not set AllowDBNull to false.
            c.Caption = Cadenas.CapCantid();
            
            
            DataColumn[] k = new DataColumn[2];
            k[0] = Columns[Cadenas.ColNoCont()];
            k[1] = Columns[Cadenas.ColNroSer()];
            // Composite key on both integer columns: a NOCONT_ may hold many serials, but each
            // pair appears once.
            PrimaryKey = k;

            
            // Both tags use Cadenas.ColNumInt() as their target value.
            Columns[Cadenas.ColNoCont()].ExtendedProperties.Add(
                               Cadenas.RelNoCont(),Cadenas.ColNumInt());
            Columns[Cadenas.ColNroSer()].ExtendedProperties.Add(
                               Cadenas.RelNroSer(),Cadenas.ColNumInt());
            
            
            
      }

   }
}
