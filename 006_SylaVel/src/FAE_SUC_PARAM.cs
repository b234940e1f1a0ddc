/*
 * Holds one parameter record, keyed by NUMERO, as a single-row DataTable built on the Tabla base.
 * The constructor defines the columns. SetTable copies the public properties into one fresh row,
 * and SetProperty copies a row back into the properties. Callers set the properties, call
 * SetTable, and can then read that same row back with SetProperty(null), because SetTable leaves
 * exactly one row in the table. String columns have MaxLength limits that match the Left calls in
 * SetTable, and the TIPDES, TIPCOB and three flag columns reject DBNull.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;

/// <summary>
/// Parametros por producto por Deposito. Lo mas importante es Tipo 1-Canal/2-Faena y Tipo Cobro 1-Km/2-Kg// que se indica en el ABM
/// </summary>
public class FAE_SUC_PARAM : Tabla
{
    public int NUMERO_ { get; set; }
    public Int16 DEPOSI_ { get; set; }
    public string CODSUC_ { get; set; }
    public string MARCA_ { get; set; }
    public string ZONA_ { get; set; }
    public string TIPDES_ { get; set; }
    public string TIPCOB_ { get; set; }
    public decimal PREKM_ { get; set; }
    public decimal PREKG_ { get; set; }
    public decimal DISTAN_ { get; set; }
    public string TRACAR_ { get; set; }
    public string ESVIRT_ { get; set; }
    public string ACTIVO_ { get; set; }

    /// <summary>
    /// Clears the table first, so it never holds more than this one row and a later
    /// SetProperty(null) reads these values. Each string goes through Left with the same length as
    /// the column's MaxLength in Nueva; DataColumn rejects longer strings with an exception, so
    /// change both numbers together.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = NewRow();
        r[NUMERO.Nombre] = NUMERO_;
        r[DEPOSI.Nombre] = DEPOSI_;
        r[CODSUC.Nombre] = FuncionesComunes.Left(CODSUC_, 6);
        r[MARCA.Nombre] = FuncionesComunes.Left(MARCA_, 30);
        r[ZONA.Nombre] = FuncionesComunes.Left(ZONA_, 30);
        r[TIPDES.Nombre] = FuncionesComunes.Left(TIPDES_, 1);
        r[TIPCOB.Nombre] = FuncionesComunes.Left(TIPCOB_, 1);
        r[PREKM.Nombre] = PREKM_;
        r[PREKG.Nombre] = PREKG_;
        r[DISTAN.Nombre] = DISTAN_;
        r[TRACAR.Nombre] = FuncionesComunes.Left(TRACAR_, 1);
        r[ESVIRT.Nombre] = FuncionesComunes.Left(ESVIRT_, 1);
        r[ACTIVO.Nombre] = FuncionesComunes.Left(ACTIVO_, 1);

        Rows.Add(r);
    }
    /// <summary>
    /// Copies either the given row or, when r is null, Rows[0] into the properties. With r null and
    /// an empty table, the Rows[0] access throws and the catch leaves every property unchanged. A
    /// throw partway through leaves the earlier properties updated and the later ones with their
    /// old values.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];//si es NULL tomar la fila cargada en SetTable

            NUMERO_ = FuncionesComunes.NNInt32(r[NUMERO.Nombre]);
            DEPOSI_ = FuncionesComunes.NNInt16(r[DEPOSI.Nombre]);
            CODSUC_ = FuncionesComunes.NNString(r[CODSUC.Nombre]);
            MARCA_ = FuncionesComunes.NNString(r[MARCA.Nombre]);
            ZONA_ = FuncionesComunes.NNString(r[ZONA.Nombre]);
            TIPDES_ = FuncionesComunes.NNString(r[TIPDES.Nombre]);
            TIPCOB_ = FuncionesComunes.NNString(r[TIPCOB.Nombre]);
            PREKM_ = FuncionesComunes.NNDecimal(r[PREKM.Nombre]);
            PREKG_ = FuncionesComunes.NNDecimal(r[PREKG.Nombre]);
            DISTAN_ = FuncionesComunes.NNDecimal(r[DISTAN.Nombre]);
            TRACAR_ = FuncionesComunes.NNString(r[TRACAR.Nombre]);
            ESVIRT_ = FuncionesComunes.NNString(r[ESVIRT.Nombre]);
            ACTIVO_ = FuncionesComunes.NNString(r[ACTIVO.Nombre]);
        }
        catch (Exception) { }
    }

    /// <summary>
    /// The schema is built once, here. Nueva must not run again on the same instance, because
    /// adding a column or an extended property whose name already exists throws.
    /// </summary>
    public FAE_SUC_PARAM(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    /// <summary>
    /// Defines the columns and the key. String properties start as "" here, so a SetTable called
    /// before any assignment writes empty strings rather than nulls.
    /// </summary>
    private void Nueva()
    {
        TableName = TableNames.TablaFAE_SUC_PARAM_01;

        // Each column takes its name, caption and CLR type from its descriptor; the type is
        // resolved from a type-name string by Type.GetType. AllowDBNull = false makes the table
        // reject a row whose value in this column is DBNull.
        DataColumn d = Columns.Add(NUMERO.Nombre, Type.GetType(NUMERO.Type)); d.Caption = NUMERO.Caption; d.AllowDBNull = false;
        d = Columns.Add(DEPOSI.Nombre, Type.GetType(DEPOSI.Type)); d.Caption = DEPOSI.Caption; d.AllowDBNull = false;
        d = Columns.Add(CODSUC.Nombre, Type.GetType(CODSUC.Type)); d.Caption = CODSUC.Caption; d.MaxLength = 6; CODSUC_ = "";//Codigo de Sucursal
        d = Columns.Add(MARCA.Nombre, Type.GetType(MARCA.Type)); d.Caption = MARCA.Caption; d.MaxLength = 30; MARCA_ = "";
        d = Columns.Add(ZONA.Nombre, Type.GetType(ZONA.Type)); d.Caption = ZONA.Caption; d.MaxLength = 30; ZONA_ = "";// (NEA, NOA, COSTA, CENTRO, CORDOBA,
        d = Columns.Add(TIPDES.Nombre, Type.GetType(TIPDES.Type)); d.Caption = TIPDES.Caption; d.MaxLength = 1; TIPDES_ = ""; d.AllowDBNull = false;//1-Canal/2-Faena
        d = Columns.Add(TIPCOB.Nombre, Type.GetType(TIPCOB.Type)); d.Caption = TIPCOB.Caption; d.MaxLength = 1; TIPCOB_ = ""; d.AllowDBNull = false;//1-Km/2-Kg
        d = Columns.Add(PREKM.Nombre, Type.GetType(PREKM.Type)); d.Caption = PREKM.Caption;
        d = Columns.Add(PREKG.Nombre, Type.GetType(PREKG.Type)); d.Caption = PREKG.Caption;
        d = Columns.Add(DISTAN.Nombre, Type.GetType(DISTAN.Type)); d.Caption = DISTAN.Caption;
        d = Columns.Add(TRACAR.Nombre, Type.GetType(TRACAR.Type)); d.Caption = TRACAR.Caption; d.MaxLength = 1; TRACAR_ = ""; d.AllowDBNull = false;//S, N
        d = Columns.Add(ESVIRT.Nombre, Type.GetType(ESVIRT.Type)); d.Caption = ESVIRT.Caption; d.MaxLength = 1; ESVIRT_ = ""; d.AllowDBNull = false;//S, N
        d = Columns.Add(ACTIVO.Nombre, Type.GetType(ACTIVO.Type)); d.Caption = ACTIVO.Caption; d.MaxLength = 1; ACTIVO_ = ""; d.AllowDBNull = false;//S, N

        // NUMERO alone is the primary key, so two rows with the same NUMERO cannot coexist when
        // the table is filled with many rows.
        DataColumn[] k = new DataColumn[1];
        k[0] = Columns[NUMERO.Nombre];
        PrimaryKey = k;
        // Tags the DEPOSI column with a pair whose key is DatosDepositos.MaestroClave and whose
        // value is the NUMERO column name. ExtendedProperties.Add throws on a repeated key, which
        // is another reason Nueva runs only from the constructor.
        Columns[DEPOSI.Nombre].ExtendedProperties.Add(DatosDepositos.MaestroClave, NUMERO.Nombre);
    }

}
