/*
 * Defines a six-column DataTable on Tabla and moves a single record between its properties and
 * that table. Nueva, run from the constructor, sets the table name, column types and captions,
 * makes every column non-nullable and keys the table on the NUMINT_ and ASIENT_ columns together.
 * SetTable rewrites the table as one row built from the properties, and SetProperty reads a row
 * back into them, swallowing any exception.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class MOVCHEQUES3 : Tabla
{
    public Int32 NUMINT_ { get; set; }
    public Int32 ASIENT_ { get; set; }
    public Int16 REGLON_ { get; set; }
    public DateTime FECHA_ { get; set; }
    public Int16 ESTADO_ { get; set; }
    public Int32 CAJA_ { get; set; }

    public override void SetTable()
    {
        // Because the rows are cleared first, the composite key never meets a duplicate here.
        this.Rows.Clear();
        DataRow dataRow = this.NewRow();
        dataRow[a.ai.뀻뀴()] = NUMINT_;
		dataRow[a.ai.뀣뀶()] = ASIENT_;
		dataRow[a.ai.뀣끧()] = REGLON_;
		dataRow[a.ai.뀌끦()] = FECHA_;
		dataRow[a.ai.뀭뀑()] = ESTADO_;
		dataRow[a.ai.끆끖()] = CAJA_;
		this.Rows.Add(dataRow);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // With a null argument the method reads the first row. On an empty table the index
            // throws, the exception is caught, and all properties keep their old values.
            if (r == null)
                r = this.Rows[0];
			NUMINT_ = FuncionesComunes.NNInt32(r[a.ai.뀻뀴()]);
ASIENT_ = FuncionesComunes.NNInt32(r[a.ai.뀣뀶()]);
REGLON_ = FuncionesComunes.NNInt16(r[a.ai.뀣끧()]);
FECHA_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끦()]);
ESTADO_ = FuncionesComunes.NNInt16(r[a.ai.뀭뀑()]);
CAJA_ = FuncionesComunes.NNInt32(r[a.ai.끆끖()]);
        }
        catch (Exception) { }
    }

    public MOVCHEQUES3(Entorno ENr)
        : base( ENr)
    {
        this.Nueva();
    }

    private void Nueva()
    {
		this.TableName = a.ai.끯끀();
DataColumn column = Columns.Add( a.ai.뀻뀴(), Type.GetType(a.ai.끮끥()));
column.Caption = a.ai.끣끣();
column.AllowDBNull = false;
column = Columns.Add( a.ai.뀣뀶(), Type.GetType(a.ai.끮끥()));
column.Caption = a.ai.뀾뀭();
column.AllowDBNull = false;
column = Columns.Add( a.ai.뀣끧(), Type.GetType(a.ai.뀧끕()));
column.Caption = a.ai.꿸뀊();
column.AllowDBNull = false;
column = Columns.Add( a.ai.뀌끦(), Type.GetType(a.ai.뀾끴()));
column.Caption = a.ai.뀌뀡();
column.AllowDBNull = false;
column = Columns.Add( a.ai.뀭뀑(), Type.GetType(a.ai.뀧끕()));
column.Caption = a.ai.끮뀹();
column.AllowDBNull = false;
column = Columns.Add( a.ai.끆끖(), Type.GetType(a.ai.끮끥()));
column.Caption = a.ai.끆끍();
column.AllowDBNull = false;
// The key is composite, so two rows may share NUMINT_ or ASIENT_ but not both: for example (1, 10)
// and (1, 11) can coexist, while a second (1, 10) fails.
DataColumn[] dataColumns = new DataColumn[2]{ Columns[a.ai.뀻뀴()],Columns[a.ai.뀣뀶()]};
this.PrimaryKey = dataColumns;

        // The same extended-property key is placed on the ASIENT_ and REGLON_ columns with
        // different values. Each column has its own collection, so these do not collide, but
        // repeating a key on one column would throw.
        Columns[a.ai.뀣뀶()].ExtendedProperties.Add( a.ai.뀲끩(), a.ai.뀀());
		Columns[a.ai.뀣끧()].ExtendedProperties.Add( a.ai.뀲끩(), a.ai.뀣끧());
		Columns[a.ai.뀭뀑()].ExtendedProperties.Add( a.ai.끯꿽(), a.ai.뀀());
		Columns[a.ai.뀻뀴()].ExtendedProperties.Add( a.ai.끯끱(), a.ai.뀻뀴());
    }
}
