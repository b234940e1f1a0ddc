/*
 * Holds one link row pairing the column named by Cadenas.ColMovArt() with the one named by
 * Cadenas.ColNroSer(), both non-null. SetTable writes the two properties as the table's only row.
 * SetProperty reads them back, from row 0 when given null.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;

namespace SylaVel
{
   public class MOVSERIALESART : Tabla
   {
     public int MOVART_ { get; set; } 
     public int NROSER_ { get; set; } 

      public override void SetTable()
      {
          Rows.Clear();
          DataRow r;
          r = NewRow();
          r[Cadenas.ColMovArt()] = MOVART_;
          r[Cadenas.ColNroSer()] = NROSER_;
          Rows.Add(r);
      }

      public override void SetProperty(System.Data.DataRow r)
      {
        try
        {
          // On an empty table, Rows[0] throws, and the empty catch leaves both properties
          // unchanged.
          if (r == null) r = Rows[0];
          
          MOVART_ = FuncionesComunes.NNInt32(r[Cadenas.ColMovArt()]);
          
          NROSER_ = FuncionesComunes.NNInt32(r[Cadenas.ColNroSer()]);
          
        }
        catch (System.Exception)
        {

        }
      }
     
      public MOVSERIALESART(Entorno ENr) : base(ENr)
      {
        Nueva();
      }

      private void Nueva()
      {

         TableName = Cadenas.TablaMovSerialesArt();

            DataColumn c;
            
            c = Columns.Add(Cadenas.ColMovArt(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapMovArt();
            c.AllowDBNull = false;
            
            c = Columns.Add(Cadenas.ColNroSer(), 
                             System.Type.GetType(Cadenas.TipoInt32())
                           );
            c.Caption = Cadenas.CapNroSer();
            c.AllowDBNull = false;
            
            
            DataColumn[] k = new DataColumn[2];
            k[0] = Columns[Cadenas.ColMovArt()];
            k[1] = Columns[Cadenas.ColNroSer()];
            // The key spans both columns. MOVART_ 5 may appear with NROSER_ 1 and with NROSER_ 2,
            // but the pair (5, 1) only once.
            PrimaryKey = k;

            
            Columns[Cadenas.ColMovArt()].ExtendedProperties.Add(
                               Cadenas.RelMovArt(),Cadenas.ColNumero());
            // The two tags name different target columns: ColNumero for the first column and
            // ColNumInt for this one.
            Columns[Cadenas.ColNroSer()].ExtendedProperties.Add(
                               Cadenas.RelNroSer(),Cadenas.ColNumInt());
            
            
            
      }

   }
}
