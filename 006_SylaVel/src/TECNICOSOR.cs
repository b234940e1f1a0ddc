/*
 * Stores one TECNICOSOR record of NUMERO_, NOMBRE_, CLAVE_ and CANSER_, and moves it between these
 * properties and a one-row DataTable. The columns and the NUMERO_ key are created by Nueva at
 * construction.
 */
using System;
using System.Data;
using Comunes;

public class TECNICOSOR : SylaVel.Tabla
{
    public short NUMERO_
    {
        get;
        set;
    } = default(short);

    public string NOMBRE_
    {
        get;
        set;
    } = default(string);

    public string CLAVE_
    {
        get;
        set;
    } = default(string);

    public short CANSER_
    {
        get;
        set;
    } = default(short);

    /// <summary>
    /// Replaces all rows with one built from the properties. NOMBRE_ and CLAVE_ pass through Left
    /// with 40 and 10, the MaxLength values their columns get in Nueva.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        
        DataRow _drDatos = this.NewRow();
        _drDatos["NUMERO_"] = this.NUMERO_;
        _drDatos["NOMBRE_"] = Comunes.FuncionesComunes.Left(this.NOMBRE_,40);
        _drDatos["CLAVE_"] = Comunes.FuncionesComunes.Left(this.CLAVE_,10);
        _drDatos["CANSER_"] = this.CANSER_;
        Rows.Add(_drDatos);
    }
    /// <summary>
    /// Falls back to Rows[0] when given null. Any exception, including one from an empty table, is
    /// swallowed, and properties after the failing line keep their old values.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.NUMERO_ = FuncionesComunes.NNInt16(r["NUMERO_"]);
            this.NOMBRE_ = FuncionesComunes.NNString(r["NOMBRE_"]);
            this.CLAVE_ = FuncionesComunes.NNString(r["CLAVE_"]);
            this.CANSER_ = FuncionesComunes.NNInt16(r["CANSER_"]);
        }
        catch (Exception)
        {}
    }
    public TECNICOSOR(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        this.TableName = "TECNICOSOR";
        var _with5 = this.Columns;
        System.Data.DataColumn _col;
        _col = _with5.Add("NUMERO_", System.Type.GetType("System.Int16"));
        _col.Caption = "Numero";
        _col.AllowDBNull = false;
        _col = _with5.Add("NOMBRE_", System.Type.GetType("System.String"));
        _col.Caption = "Nombre";
        _col.MaxLength = 40;
        this.NOMBRE_ = "";
        _col = _with5.Add("CLAVE_", System.Type.GetType("System.String"));
        _col.Caption = "Clave";
        _col.MaxLength = 10;
        this.CLAVE_ = "";
        // Only NUMERO_ is declared non-null, so NOMBRE_, CLAVE_ and CANSER_ accept DBNull in rows
        // loaded from elsewhere; those values reach the NN helpers in SetProperty.
        _col = _with5.Add("CANSER_", System.Type.GetType("System.Int16"));
        _col.Caption = "CANSER_";
        DataColumn[] _pk5 = new DataColumn[1];
        _pk5[0] = this.Columns["NUMERO_"];
        this.PrimaryKey = _pk5;
    }
}
