/*
 * Maps one record of the table named by Cadenas.TablaMovVentas() between two properties and one
 * row. SetTable rebuilds the table as that single row. SetProperty reads a row, or the first row
 * when given null, back into both properties.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;

namespace SylaVel
{
   public class MOVVENTAS : Tabla
   {
     public int ASIENT_ { get; set; } 
     public Int16 VENDED_ { get; set; } 

      public override void SetTable()
      {
          Rows.Clear();
          DataRow r;
          r = NewRow();
          r[Cadenas.ColAsient()] = ASIENT_;
          r[Cadenas.ColVended()] = VENDED_;
          Rows.Add(r);
      }

      public override void SetProperty(System.Data.DataRow r)
      {
        try
        {
          // When the table is empty, Rows[0] throws, and the empty catch leaves both properties as
          // they were.
          if (r == null) r = Rows[0];
          
          ASIENT_ = FuncionesComunes.NNInt32(r[Cadenas.ColAsient()]);
          
          VENDED_ = FuncionesComunes.NNInt16(r[Cadenas.ColVended()]);
          
        }
        catch (System.Exception)
        {

        }
      }
     
      public MOVVENTAS(Entorno ENr) : base(ENr)
      {
        Nueva();
      }

      private void Nueva()
      {

         TableName = Cadenas.TablaMovVentas();

            DataColumn c;
            
            c = Columns.Add(Cadenas.ColAsient(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapAsient();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColVended(), 
                             System.Type.GetType(Cadenas.TipoInt16())
                           );
            c.Caption = Cadenas.CapVended();
            c.AllowDBNull = false;
            
            
            DataColumn[] k = new DataColumn[2];
            k[0] = Columns[Cadenas.ColAsient()];
            k[1] = Columns[Cadenas.ColVended()];
            // Composite key: asiento 10 may pair with vendedor 1 and vendedor 2 in separate rows,
            // but the same pair only once.
            PrimaryKey = k;

            
            // The two tags point at different target columns, ColNumero for the vendedor and
            // ColAsient for the asiento.
            Columns[Cadenas.ColVended()].ExtendedProperties.Add(
                               Cadenas.RelVended(),Cadenas.ColNumero());
            Columns[Cadenas.ColAsient()].ExtendedProperties.Add(
                               Cadenas.RelAsientoVentas(),Cadenas.ColAsient());
            
            
            
      }

   }
}
