/*
 * Maps a seven-property record to a one-row DataTable built on Tabla. The constructor calls Nueva
 * to set the table name, seven non-nullable typed columns, their captions, a three-column key and
 * some extended properties. SetTable clears the table and writes the properties as one new row.
 * SetProperty reads the given row, or the first row when passed null, back into the properties.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class MOVCHEQUESPRO : Tabla
{
    public Int16 CHEQUE_ { get; set; }
    public Int32 NUMERO_ { get; set; }
    public Int32 ASIENT_ { get; set; }
    public Int16 REGLON_ { get; set; }
    public DateTime FECHA_ { get; set; }
    public Int16 ESTADO_ { get; set; }
    public Int32 CAJA_ { get; set; }

    public override void SetTable()
    {
        // Clearing before the add keeps the table at one row, so the three-column key cannot be
        // violated by repeated calls.
        this.Rows.Clear();
        DataRow dataRow = this.NewRow();
        dataRow[a.ai.뀤끯()] = CHEQUE_;
		dataRow[a.ai.뀀()] = NUMERO_;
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
            if (r == null)
                r = this.Rows[0];
			// Any exception, such as the one from an empty table when r is null, stops the copy at
			// that column and is swallowed, leaving the remaining properties as they were.
			CHEQUE_ = FuncionesComunes.NNInt16(r[a.ai.뀤끯()]);
NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
ASIENT_ = FuncionesComunes.NNInt32(r[a.ai.뀣뀶()]);
REGLON_ = FuncionesComunes.NNInt16(r[a.ai.뀣끧()]);
FECHA_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끦()]);
ESTADO_ = FuncionesComunes.NNInt16(r[a.ai.뀭뀑()]);
CAJA_ = FuncionesComunes.NNInt32(r[a.ai.끆끖()]);
        }
        catch (Exception) { }
    }

    public MOVCHEQUESPRO(Entorno ENr)
        : base( ENr)
    {
        this.Nueva();
    }

    private void Nueva()
    {
		this.TableName = a.ai.끯끖();
DataColumn column = Columns.Add( a.ai.뀤끯(), Type.GetType(a.ai.뀧끕()));
column.Caption = a.ai.뀤끊();
column.AllowDBNull = false;
column = Columns.Add( a.ai.뀀(), Type.GetType(a.ai.끮끥()));
column.Caption = a.ai.뀧끗();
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
// Uniqueness spans CHEQUE_, NUMERO_ and ASIENT_ together: for example rows (1, 500, 20) and (2,
// 500, 20) are both allowed, but repeating (1, 500, 20) breaks the key.
DataColumn[] dataColumns = new DataColumn[3]{ Columns[a.ai.뀤끯()],Columns[a.ai.뀀()],Columns[a.ai.뀣뀶()]};
this.PrimaryKey = dataColumns;

        // ASIENT_ and ESTADO_ carry the NUMERO_ column's key as their value, and REGLON_, CHEQUE_
        // and NUMERO_ carry their own key, so these values must be kept in step if a column key
        // changes.
        Columns[a.ai.뀣뀶()].ExtendedProperties.Add( a.ai.뀲끩(), a.ai.뀀());
		Columns[a.ai.뀣끧()].ExtendedProperties.Add( a.ai.뀲끩(), a.ai.뀣끧());
		Columns[a.ai.뀤끯()].ExtendedProperties.Add( a.ai.끯뀩(), a.ai.뀤끯());
		Columns[a.ai.뀀()].ExtendedProperties.Add( a.ai.끯뀩(), a.ai.뀀());
		Columns[a.ai.뀭뀑()].ExtendedProperties.Add( a.ai.끯꿽(), a.ai.뀀());
    }
}
