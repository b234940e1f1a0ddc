/*
 * Holds one record as a single-row DataTable built on Tabla. The constructor runs Nueva, which
 * sets the table name, fourteen typed columns, their captions, the null rules, the key and some
 * extended properties. SetTable then copies the fourteen properties into one fresh row, and
 * SetProperty copies a row's values back into the properties. All three methods reach the columns
 * through the same key expressions, so a column added or renamed in one of them must be matched in
 * the other two.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class MOVCAJAS : Tabla
{
    public Int32 NROMOV_ { get; set; }
    public Int16 NROCAJ_ { get; set; }
    public Int16 USUARI_ { get; set; }
    public DateTime FECAPE_ { get; set; }
    public DateTime FECCIE_ { get; set; }
    public TimeSpan HORAPE_ { get; set; }
    public TimeSpan HORCIE_ { get; set; }
    public Decimal CMONE1_ { get; set; }
    public Decimal CMONE2_ { get; set; }
    public Decimal COTRAS_ { get; set; }
    public Int16 ARQUEO_ { get; set; }
    public Decimal CMONE1X2_ { get; set; }
    public Decimal CMONE2X2_ { get; set; }
    public Decimal COTRASX2_ { get; set; }

    public override void SetTable()
    {
        // Clearing first means the table holds exactly one row afterwards, so repeated calls never
        // give the single-column primary key a duplicate.
        this.Rows.Clear();
        DataRow dataRow = this.NewRow();
        dataRow[a.ai.뀣끰()] = NROMOV_;
		dataRow[a.ai.끯끌()] = NROCAJ_;
		dataRow[a.ai.끮끢()] = USUARI_;
		dataRow[a.ai.끯꿸()] = FECAPE_;
		dataRow[a.ai.끅끅()] = FECCIE_;
		dataRow[a.ai.끯뀲()] = HORAPE_;
		dataRow[a.ai.끯뀒()] = HORCIE_;
		dataRow[a.ai.끯꿼()] = CMONE1_;
		dataRow[a.ai.끯뀪()] = CMONE2_;
		dataRow[a.ai.끯끅()] = COTRAS_;
		dataRow[a.ai.끯끠()] = ARQUEO_;
		dataRow[a.ai.끯끯()] = CMONE1X2_;
		dataRow[a.ai.끯뀆()] = CMONE2X2_;
		dataRow[a.ai.끯끊()] = COTRASX2_;
		this.Rows.Add(dataRow);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument falls back to the first row, normally the one SetTable wrote. If the
            // table is empty, the index throws and the catch below leaves every property
            // unchanged.
            if (r == null)
                r = this.Rows[0];
			// Assignments run in order, so an exception at any column leaves the earlier
			// properties updated and the later ones at their previous values, and the caller gets
			// no signal.
			NROMOV_ = FuncionesComunes.NNInt32(r[a.ai.뀣끰()]);
NROCAJ_ = FuncionesComunes.NNInt16(r[a.ai.끯끌()]);
USUARI_ = FuncionesComunes.NNInt16(r[a.ai.끮끢()]);
FECAPE_ = FuncionesComunes.NNDateTime(r[a.ai.끯꿸()]);
FECCIE_ = FuncionesComunes.NNDateTime(r[a.ai.끅끅()]);
HORAPE_ = FuncionesComunes.NNTimeSpan(r[a.ai.끯뀲()]);
HORCIE_ = FuncionesComunes.NNTimeSpan(r[a.ai.끯뀒()]);
CMONE1_ = FuncionesComunes.NNDecimal(r[a.ai.끯꿼()]);
CMONE2_ = FuncionesComunes.NNDecimal(r[a.ai.끯뀪()]);
COTRAS_ = FuncionesComunes.NNDecimal(r[a.ai.끯끅()]);
ARQUEO_ = FuncionesComunes.NNInt16(r[a.ai.끯끠()]);
CMONE1X2_ = FuncionesComunes.NNDecimal(r[a.ai.끯끯()]);
CMONE2X2_ = FuncionesComunes.NNDecimal(r[a.ai.끯뀆()]);
COTRASX2_ = FuncionesComunes.NNDecimal(r[a.ai.끯끊()]);
        }
        catch (Exception) { }
    }

    public MOVCAJAS(Entorno ENr)
        : base( ENr)
    {
        // The schema must exist before SetTable or SetProperty index columns by key, so it is
        // built here once. Nueva is private and is called only from this constructor, because
        // adding the same column name twice would throw.
        this.Nueva();
    }

    private void Nueva()
    {
		this.TableName = a.ai.끯끛();
// Only the first four columns are made non-nullable. The columns from FECCIE_ onward keep the
// DataColumn default and accept DBNull.
DataColumn column = Columns.Add( a.ai.뀣끰(), Type.GetType(a.ai.끮끥()));
column.Caption = a.ai.뀣끬();
column.AllowDBNull = false;
// The key column gets an extended property before the other columns exist. ExtendedProperties
// holds metadata only and does not change how the DataTable checks rows.
Columns[a.ai.뀣끰()].ExtendedProperties.Add( a.ai.뀂뀰(), a.ai.끯뀝());
column = Columns.Add( a.ai.끯끌(), Type.GetType(a.ai.뀧끕()));
column.Caption = a.ai.끯뀿();
column.AllowDBNull = false;
column = Columns.Add( a.ai.끮끢(), Type.GetType(a.ai.뀧끕()));
column.Caption = a.ai.뀌뀁();
column.AllowDBNull = false;
column = Columns.Add( a.ai.끯꿸(), Type.GetType(a.ai.뀾끴()));
column.Caption = a.ai.끯뀦();
column.AllowDBNull = false;
column = Columns.Add( a.ai.끅끅(), Type.GetType(a.ai.뀾끴()));
column.Caption = a.ai.끅끊();
column = Columns.Add( a.ai.끯뀲(), Type.GetType(a.ai.뀂끤()));
column.Caption = a.ai.끯뀯();
column = Columns.Add( a.ai.끯뀒(), Type.GetType(a.ai.뀂끤()));
column.Caption = a.ai.끯끋();
column = Columns.Add( a.ai.끯꿼(), Type.GetType(a.ai.뀻끬()));
column.Caption = a.ai.끯뀘();
column = Columns.Add( a.ai.끯뀪(), Type.GetType(a.ai.뀻끬()));
column.Caption = a.ai.끯끃();
column = Columns.Add( a.ai.끯끅(), Type.GetType(a.ai.뀻끬()));
column.Caption = a.ai.끯끐();
column = Columns.Add( a.ai.끯끠(), Type.GetType(a.ai.뀧끕()));
column.Caption = a.ai.끯뀥();
column = Columns.Add( a.ai.끯끯(), Type.GetType(a.ai.뀻끬()));
column.Caption = a.ai.끯끉();
column = Columns.Add( a.ai.끯뀆(), Type.GetType(a.ai.뀻끬()));
column.Caption = a.ai.끯뀚();
column = Columns.Add( a.ai.끯끊(), Type.GetType(a.ai.뀻끬()));
column.Caption = a.ai.끯뀏();
// Setting PrimaryKey also adds a unique constraint on this column, so a second row with the same
// NROMOV_ value would be rejected by Rows.Add.
DataColumn[] dataColumns = new DataColumn[1]{ Columns[a.ai.뀣끰()]};
this.PrimaryKey = dataColumns;

		// Both columns get the same extended-property value under different keys. Nothing in this
		// class reads these entries back.
		Columns[a.ai.끯끌()].ExtendedProperties.Add( a.ai.끌뀾(), a.ai.뀀());
		Columns[a.ai.끮끢()].ExtendedProperties.Add( a.ai.뀌뀈(), a.ai.뀀());
    }
}
