/*
 * Keeps an ordered, observable list of DataItem field descriptions and builds them from several
 * sources: explicit Add calls, ADO.NET DataColumn definitions (ColumnToDataItem, with
 * TypeToControl choosing the control kind), and a fixed catalogue of grouped behaviour options.
 * Items are looked up by Nombre through the string indexer, which GetItemFromControl reuses with a
 * Wisej control's Name; both write the sought name into the shared findControl field. In the other
 * direction, GetRow and GetTable turn the current items into a one-row DataTable whose columns are
 * typed by TipoDato and filled from ValorPK. ImportMaxFromColumns acts only on items already in
 * the list, copying column length limits onto matching text items. Comportamientos builds one
 * shared DataItems on first read and hands back that same instance afterwards.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

/// <summary>
/// Because this derives from ObservableCollection, every Add and Insert below raises
/// CollectionChanged, so bound views see items in the order these methods place them.
/// </summary>
public class DataItems : ObservableCollection<DataItem>
{
    /// <summary>
    /// Holds the name passed to the most recent lookup; the indexer and GetItemFromControl both
    /// overwrite it, so its value reflects only the last call made on this instance.
    /// </summary>
    string findControl;
    public DataItems()
    {
        
    }
    /// <summary>
    /// Builds one DataItem from the full parameter set and places it in the list. With the default
    /// empty nControlReferencia it is appended. Otherwise it is inserted right after the item whose
    /// Nombre equals that reference. The new item is returned either way, so callers can keep
    /// setting properties on it, as the Comportamientos list does with Grupo.
    /// </summary>
    public DataItem Add(string aNombre, string aEtiqueta,
        TiposDeControl aTipoControl = TiposDeControl.eTextBox, int aLargoMaximo = 0, bool aAceptaNulos = true,
        System.Data.PropertyCollection sParametros = null, System.Type aTipoDato = null, object aValor = null, string sGrupo = null, bool bSoloLectura = false, short nColSpan = 0, short nRowSpan = 0, string nControlReferencia = "", bool nValida = true, string nFormato = "", System.Drawing.Image bImage = null)
    {
        // Formato, Valida and Imagen are not constructor arguments, so they are set by the
        // initializer after the other twelve values have been passed to DataItem.
        DataItem dato = new DataItem(aNombre, aEtiqueta, aTipoControl, aLargoMaximo, aAceptaNulos, sParametros, aTipoDato, aValor, sGrupo, bSoloLectura, nColSpan, nRowSpan) { Formato = nFormato, Valida = nValida, Imagen = bImage };
        
        // Only the exact empty string selects appending; a null reference is not equal to "" and
        // so goes through the search branch below.
        if (nControlReferencia == "")
             {
             Add(dato);
             }
            else
             {
              // Count is read again on each pass, so after an Insert the loop goes on to visit the
              // just-inserted item at i + 1 and then continues past it. If no item matches the
              // reference name, nothing is added to the list.
              for (int i = 0; i < Count; i++)
               {
               // The comparison is an ordinary case-sensitive string equality. An insert happens
               // after every item whose Nombre matches, so two items sharing the reference name
               // would each get the new instance placed after them.
               if (this[i].Nombre == nControlReferencia) { Insert( i + 1, dato); }
               }
             }
        // The item is returned even when the reference name was not found and it never entered the
        // list.
        return dato;
    }

    /// <summary>
    /// The same with the row ending in place of the column span.
    /// </summary>
    public DataItem Add(string aNombre, string aEtiqueta, TiposDeControl aTipoControl, int aLargoMaximo, bool aAceptaNulos,
        System.Data.PropertyCollection sParametros, System.Type aTipoDato, object aValor, string sGrupo, bool bSoloLectura, BaseControls.EnterFlowBreak salto, short nRowSpan = 0)
    {
        // The EnterFlowBreak value is cast to short and passed in the column-span position of the
        // main overload. Formato, Valida, Imagen and the reference name keep their defaults, so
        // the item is always appended at the end.
        return Add(aNombre, aEtiqueta, aTipoControl, aLargoMaximo, aAceptaNulos, sParametros, aTipoDato, aValor, sGrupo, bSoloLectura, (short)salto, nRowSpan);
    }

    /// <summary>
    /// Width-based form for column-style items: it uses DataItem's five-argument constructor and
    /// always appends, with no reference-name placement.
    /// </summary>
    public DataItem Add(string aNombre, string aEtiqueta, int aAncho, string aFormato = "", System.Type aTipoDato = null)
    {
        DataItem dato = new DataItem(aNombre, aEtiqueta, aAncho, aFormato, aTipoDato);
        Add(dato);
        return dato;
    }

    /// <summary>
    /// Maps an event sender back to its DataItem by the control's Name, which must equal the item's
    /// Nombre exactly. A null sender gives null without touching findControl.
    /// </summary>
    public DataItem GetItemFromControl(object sender)
    {
        if (sender != null)
        {
            Wisej.Web.Control control;
            // A direct cast, so a sender that is not a Wisej.Web.Control throws
            // InvalidCastException rather than returning null.
            control = (Wisej.Web.Control) sender;
            findControl = control.Name;
            // Goes through the string indexer, which stores the name again and returns null when
            // no item has that Nombre.
            return this[findControl];
        }
        else
        {
            return null;
        }    
    }

   private bool EsEste(DataItem d)
    {
        return (d.Nombre.ToUpper().Trim() == findControl.ToUpper().Trim());
    }


    /// <summary>
    /// Read-only lookup by name. It returns the first item in list order with that exact Nombre, or
    /// null when none matches, because DataItem is a reference type.
    /// </summary>
    public DataItem this[string aNombre]
    {
        get
        {
            findControl = aNombre;
            // The match is case-sensitive and untrimmed, so "Fecha" and "FECHA " are different
            // keys here.
            return this.FirstOrDefault(x => x.Nombre == findControl);
        }
    }

    /// <summary>
    /// Builds a fresh DataTable with one column per item except blank-space items, then fills a
    /// single row from each item's ValorPK. For example, items A (Int32, ValorPK 5), a blank space
    /// and B (String, ValorPK null) give a row with two columns, A = 5 and B = DBNull.
    /// </summary>
    public System.Data.DataRow GetRow()
    {
        System.Data.DataTable dt = new System.Data.DataTable();
        foreach (DataItem d in this)
        {
            // Blank-space items are layout only, so they get no column here; the second loop skips
            // them too, which keeps the column list and the value writes in step.
            if (d.TipoControl != TiposDeControl.eEspacioBlanco)
            {
                // Each item's Nombre becomes a column name, so two items with the same name make
                // Columns.Add throw DuplicateNameException.
                dt.Columns.Add(d.Nombre, d.TipoDato);
            }
        }

        // NewRow only creates a row with the table's schema; it is not added to dt.Rows. The
        // caller gets a detached row whose Table property still points to the new table.
        System.Data.DataRow row = dt.NewRow();
        foreach (DataItem d in this)
        {
            if (d.TipoControl != TiposDeControl.eEspacioBlanco)
            {
                // A DataRow cannot hold a CLR null, so a missing value is stored as DBNull.Value.
                if (d.ValorPK == null)
                {
                  row[d.Nombre] = System.DBNull.Value;
                } else
                {
                  row[d.Nombre] = d.ValorPK;
                }
            }
        }
        return row;
    }

    /// <summary>
    /// Unlike GetRow, this includes blank-space items as columns. A null ValorPK is written as
    /// DBNull.Value. The result always holds exactly one row, already added to the table.
    /// </summary>
    public System.Data.DataTable GetTable(string name = "")
    {

        // With the default empty name the table is created without a TableName.
        System.Data.DataTable dt = new System.Data.DataTable(name);

        foreach (DataItem d in this)
        {
            // Every item becomes a column, blank-space ones included, so the same duplicate-name
            // rule as in GetRow applies.
            dt.Columns.Add(d.Nombre, d.TipoDato);
        }

        System.Data.DataRow row = dt.NewRow();
        foreach (DataItem d in this)
        {
            // Same null handling as the if/else in GetRow, written with the null-coalescing
            // operator.
            row[d.Nombre] = d.ValorPK ?? System.DBNull.Value;
        }
        // The row is added here, so the returned table has RowState Added for that row rather than
        // being detached.
        dt.Rows.Add(row);
        return dt;
    }

    /// <summary>
    /// Appends one item per column in column order, passing EsFiltro true so that every imported
    /// item accepts nulls whatever the column's AllowDBNull says.
    /// </summary>
    public void ImportFromColumnsFilter(System.Data.DataColumnCollection cols)
    {
        foreach(System.Data.DataColumn c in cols)
        {
            Add(ColumnToDataItem(c, true));
        }
    }

    /// <summary>
    /// Appends one item per column in column order, keeping each column's AllowDBNull; existing
    /// items are not checked, so importing the same columns twice gives duplicate names.
    /// </summary>
    public void ImportFromColumns(System.Data.DataColumnCollection cols)
    {
        foreach (System.Data.DataColumn c in cols)
        {
            Add(ColumnToDataItem(c));
        }
    }
    /// <summary>
    /// Same as the collection overload but for a caller-built list, so callers can import a chosen
    /// subset of columns in their own order.
    /// </summary>
    public void ImportFromColumns(List<System.Data.DataColumn> cols)
    {
        foreach (System.Data.DataColumn c in cols)
        {
            Add(ColumnToDataItem(c));
        }
    }

    /// <summary>
    /// Run this after the items exist. For each plain or memo text item whose Nombre is a column in
    /// cols, it copies that column's MaxLength into LargoMaximo. Items of other control kinds and
    /// names absent from cols are left unchanged.
    /// </summary>
    public void ImportMaxFromColumns(System.Data.DataColumnCollection cols)
    {
        foreach (DataItem d in this)
        {
            // The single | evaluates both comparisons, which is harmless here; Contains guards the
            // cols[d.Nombre] indexer below against a missing name.
            if ((d.TipoControl == TiposDeControl.eTextBox | d.TipoControl == TiposDeControl.eTextBoxMemo) && cols.Contains(d.Nombre))
            {
                // DataColumn.MaxLength is -1 when the column has no length limit, so an unlimited
                // column sets LargoMaximo to -1.
                d.LargoMaximo = cols[d.Nombre].MaxLength;
            }
        }
    }

    /// <summary>
    /// Derives one DataItem from a DataColumn in fixed steps: the type picks a control, then name
    /// and caption rules override it, then the memo rule, then length and null flags, then extended
    /// properties, and last the filter flag. Later steps win over earlier ones.
    /// </summary>
    public DataItem ColumnToDataItem(System.Data.DataColumn c, bool EsFiltro = false)
    {
        // Nombre comes from ColumnName and the label from Caption, which for DataColumn defaults
        // to the column name when no caption was set.
        DataItem nuevo = new DataItem(c.ColumnName, c.Caption)
        {
            TipoDato = c.DataType,
            TipoControl = TypeToControl(c.DataType)
        };

        // A column named CUIT or CUIL, in any case and with surrounding spaces ignored, gets the
        // eCUIT control regardless of its data type.
        if (c.ColumnName.ToUpper().Trim() == "CUIT" | c.ColumnName.Trim().ToUpper() == "CUIL")
        {
            nuevo.TipoControl = TiposDeControl.eCUIT;
        }

        // & binds tighter than |, so this reads name == "ANO" | (caption == "Año" & still
        // numeric). An Int32 column captioned "Año" becomes eAnos, a String column with that
        // caption stays eTextBox, and a column named "ano" becomes eAnos whatever its type.
        if (c.ColumnName.ToUpper().Trim() == "ANO" | c.Caption == "Año" & nuevo.TipoControl == TiposDeControl.eNumerico)
        {
            nuevo.TipoControl = TiposDeControl.eAnos;
        }

        // Same shape as the year rule: the name "MES" always wins, while the caption "Mes" applies
        // only when the control is still eNumerico.
        if (c.ColumnName.ToUpper().Trim() == "MES" | c.Caption == "Mes" & nuevo.TipoControl == TiposDeControl.eNumerico)
        {
            nuevo.TipoControl = TiposDeControl.eMeses;
        }

        // Runs after the year, month and CUIT rules, so it overrides them. A String column
        // "OBS_MEMO" of length 100 becomes eTextBoxMemo, and so does any column with MaxLength
        // 600, since 600 > 512.
        if (c.ColumnName.ToUpper().Trim().Contains("MEMO") || c.MaxLength > 512)
        {
            nuevo.TipoControl = TiposDeControl.eTextBoxMemo;
        }

        // The raw column length is copied, so columns without a limit carry -1.
        nuevo.LargoMaximo = c.MaxLength;
        // Overwritten further down when EsFiltro is true.
        nuevo.AceptaNulos = c.AllowDBNull;
        // ExtendedProperties is a PropertyCollection, a Hashtable, so keys come out in no defined
        // order. That order decides whether ANCHO or FORMAT are read before a foreign-key key
        // stops the loop.
        foreach (object s in c.ExtendedProperties.Keys)
        {
            // A key such as "FK->CLIENTES" marks the column as a foreign key. The text after the
            // four-character prefix names the table, and the key's value names the field.
            if (Comunes.FuncionesComunes.NNString(s).StartsWith("FK->"))
            {
                nuevo.TipoControl = TiposDeControl.eBuscador;
                // For key "FK->CLIENTES" with value "ID", Substring(4) gives TABLAFORANEA =
                // "CLIENTES" and CAMPOFORANEO = "ID". These replace any Parametros the item
                // already had.
                nuevo.Parametros = new System.Data.PropertyCollection() { { "TABLAFORANEA", Comunes.FuncionesComunes.NNString(s).Substring(4) }, { "CAMPOFORANEO", c.ExtendedProperties[Comunes.FuncionesComunes.NNString(s)].ToString() } };
                // Stops reading properties, so an ANCHO or FORMAT key that the Hashtable
                // enumerates after the FK key is not applied.
                break;
            }
            else if (Comunes.FuncionesComunes.NNString(s) == "ANCHO")
            {
                // The width is read again through the "ANCHO" key rather than through s, so the
                // key must be spelled exactly like this, upper case included.
                nuevo.Ancho = Comunes.FuncionesComunes.NNInt32(c.ExtendedProperties["ANCHO"]);
            }
            else if(Comunes.FuncionesComunes.NNString(s) == "FORMAT")
            {
                // Format strings are taken from the "FORMAT" key in the same way.
                nuevo.Formato = Comunes.FuncionesComunes.NNString(c.ExtendedProperties["FORMAT"]);
            }
        }
        // Filter items must allow an empty entry, so this overrides the column's AllowDBNull as
        // the very last step.
        if(EsFiltro)
        {
            nuevo.AceptaNulos = true;
        }
        return nuevo;
    }

    /// <summary>
    /// Maps a CLR type to the default control kind. The eight integer, floating and decimal types
    /// give eNumerico, DateTime gives eFecha, Boolean gives eCheckBox, and every other type gives
    /// eTextBox.
    /// </summary>
    public TiposDeControl TypeToControl(Type t)
    {
        // Type.ToString yields the namespace-qualified name, such as "System.Int32", which is what
        // the case labels compare against.
        switch (t.ToString())
        {
            case "System.Array":
                return TiposDeControl.eTextBox;
            case "System.Int64":
                return TiposDeControl.eNumerico;
            case "System.Byte":
                return TiposDeControl.eTextBox;
            case "System.String":
                return TiposDeControl.eTextBox;
            case "System.DateTime":
                return TiposDeControl.eFecha;
            case "System.Double":
                return TiposDeControl.eNumerico;
            case "System.Single":
                return TiposDeControl.eNumerico;
            case "System.Int32":
                return TiposDeControl.eNumerico;
            case "System.Decimal":
                return TiposDeControl.eNumerico;
            case "System.Int16":
                return TiposDeControl.eNumerico;
            case "System.Boolean":
                return TiposDeControl.eCheckBox;
            // Types without their own case, for example System.Guid or System.Byte[], end up here
            // as plain text boxes.
            default:
                return TiposDeControl.eTextBox;
        }
    }
    /// <summary>
    /// Backing cache for Comportamientos; it stays null until the property is first read.
    /// </summary>
    static DataItems ITEMS_COMPOR_;
	
	/// <summary>
	/// Catalogue of configurable behaviour options, each a DataItem with a code name, a Spanish
	/// label, a control kind, a data type and a Grupo naming its section.
	/// </summary>
	public static DataItems Comportamientos
	{
		get
		{
		    // The list is built only while the cache is null, so every later read returns the same
		    // instance and the same item objects; values set on them by one caller are seen by all
		    // others.
		    if(ITEMS_COMPOR_ == null)
		    {
		        ITEMS_COMPOR_ = new DataItems();
		        // A second local name for the cached instance; all Add calls below fill
		        // ITEMS_COMPOR_ directly.
		        DataItems DATOS_COMPORT_ = ITEMS_COMPOR_;
		        // General

		        DATOS_COMPORT_.Add("CERRAR", "Cerrar el comprobante después de grabar.", TiposDeControl.eCheckBox, 0, false,  null,  System.Type.GetType("System.Boolean"),  null, null) .Grupo = "Generales";
		        // Each option uses the main Add overload with its nine leading arguments, so items
		        // are appended in the order written. Grupo is then set on the returned item,
		        // replacing the null passed as sGrupo. Check-box options pass false for
		        // aAceptaNulos; the other kinds here pass true.
		        DATOS_COMPORT_.Add("FCOLOR", "Color del comprobante", TiposDeControl.eColorCombo, 0, true, null, System.Type.GetType("System.Integer"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("HACECONTRACOM", "Hacer Contracomprobante. Lo abre.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("CCSILENCIO", "Hace el contracompro de manera Silenciosa.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("LIMLINEAS", "Limitar el nro. de líneas a:", TiposDeControl.eNumerico, 0, true, null, System.Type.GetType("System.Int32"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("BLOQUEARFFUT", "Bloquear fecha mayor a la del día.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("BLOQUEARFPAS", "Bloquear fecha menor a la del día.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("PRIMEROART", "Primero cargar artículo y despues cantidad.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("BAJARLINEA", "Bajar al siguiente despues de cargar cantidad.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("UNI_MED", "Muestra Unidad de Medida del Artículo.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("DESCRIENMEMO", "Muestra un botón para descripción memo.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("NOMUESTRAO", "No pasar observación por regla.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("OBSEOBLIGA", "Observación obligatoria.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        // eBuscador options are added with null Parametros, unlike items from
		        // ColumnToDataItem, which carry TABLAFORANEA and CAMPOFORANEO.
		        DATOS_COMPORT_.Add("MUECOLUNIPRE", "Muestra Columna en:", TiposDeControl.eBuscador, 0, true, null, System.Type.GetType("System.Integer"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("CTAMADRE", "Activar Cta.Madre de Numer1. de la cta.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("TALXDEF", "Talonario por defecto:", TiposDeControl.eNumerico, 0, true, null, System.Type.GetType("System.Integer"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("VALIDACTAAFIP", "Validar Cta. en AFIP antes de facturar.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("CAJASHABILI", "Cajas Habilitadas (separadas por comas).", TiposDeControl.eTextBox, 0, true, null, System.Type.GetType("System.String"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("MOSTRARORDEN", "Mostrar campo ORDEN en grilla de articulos.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("IMPORTEXCEL", "Acepta importacion desde EXCEL (Cantidad, Codigo, Descrip., Precio y con cabecera)", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("HACEREPO", "Ejecuta Reporte al finalizar", TiposDeControl.eBuscador, 0, true, null, System.Type.GetType("System.String"), null, null).Grupo = "Generales";
		        DATOS_COMPORT_.Add("OTROS", "Otros Comportamientos:", TiposDeControl.eTextBox, 0, true, null, System.Type.GetType("System.String"), null, null).Grupo = "Generales";
		        //Ventas
		        DATOS_COMPORT_.Add("PTOVTA", "Pto. de Vta. rápido p/Cons.Final.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        
		        // Within a group, options appear in the list in the order of these calls, and that
		        // is the order consumers that iterate the collection will see.
		        DATOS_COMPORT_.Add("CANTID1", "Cantidad 1 por defecto en pto de vta rapido.", TiposDeControl.eCheckBox, 0, false,null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        
		        DATOS_COMPORT_.Add("PVTAHOTKEY", "HotKey Punto de Venta para grabar.", TiposDeControl.eTextBox, 0, true, null,  System.Type.GetType("System.String"), null, null) .Grupo = "Ventas";
		        
		        DATOS_COMPORT_.Add("CTACTEXDEF", "Cta.Cte. por defecto: Es para que vuelva a C.Final cuando elije otra.", TiposDeControl.eTextBox, 0, true, null,  System.Type.GetType("System.String"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("ABRECAJON", "Abre Cajón de dinero.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null,  null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("PREGUCOBRO", "Pregunta si cobra vta. con:", TiposDeControl.eTextBox, 0, true, null,  System.Type.GetType("System.String"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("BLOQCAEPEND", "Bloquear si hay CAE pendiente.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("VENDEDOR", "Muestra los vendedores para elegir.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("VENDEXDEF", "Muestra Vendedor por defecto de la Cta.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("SINSALDO", "Oculta el saldo de la cuenta corriente.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";

		        // Numeric options use eNumerico with an Int32 data type, matching what
		        // TypeToControl gives for Int32 columns.
		        DATOS_COMPORT_.Add("DIASVENCE", "Días de plazo hasta el vencimiento:", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Int32"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("BLOQUEARFECVEN", "Bloquear la edición de la fecha de vencimiento.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";

		        DATOS_COMPORT_.Add("SUMAFECVEN", "Sumar a Fec.de Vencimiento el Campo:", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Int32"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("AVIFECVEN", "Aviso de Facturas vencidas.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("IVAFUTURO", "Permite Imputar IVA a futuro.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("PERIBRNOCAT", "Percepción de IVA para no Categorizados.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("PERIBRTUC", "Calcula Percepción de II.BB. ", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("PERORINCR", "Toma la percepcion original al hacer a partir de otro.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("PERMUNTUC", "Calcula Percepción Municipal.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        DATOS_COMPORT_.Add("VERRENTA", "Permite ver la rentabilidad en ventas.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Ventas";
		        
		        //Articulos

		        DATOS_COMPORT_.Add("SOLAPAHIJOS", "Muestra composición de artículos.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
		        // The Articulos options are all check boxes and differ only in name and label.
		        DATOS_COMPORT_.Add("MODIHIJOS", "Poder modificar datos de los artículos hijos.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
		        DATOS_COMPORT_.Add("SIGNOHIJOS", "Los artículos hijos graban stock * (-1).", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
                DATOS_COMPORT_.Add("PASAPADRES", "Al rehacer tomar solo artículos padres.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null,  null).Grupo = "Articulos";
		        DATOS_COMPORT_.Add("PASAHIJOS", "Al rehacer tomar solo artículos hijos.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
		        DATOS_COMPORT_.Add("CARGAHIJOS", "Pasar hijos por reglas si aplico un padre.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
		        DATOS_COMPORT_.Add("NOVALHIJOS", "Al rehacer no valuar los hijos.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
		        DATOS_COMPORT_.Add("NOIMPHIJOS", "No imprime hijos.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
                DATOS_COMPORT_.Add("NOIMPPADRE", "No imprime padre.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Articulos";
		        DATOS_COMPORT_.Add("NODUPLIART", "No permitir duplicar articulos.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
		        DATOS_COMPORT_.Add("RESUMIRART", "Permitir resumir y ocultar articulos.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Articulos";
		        
		        //Precios
		        DATOS_COMPORT_.Add("LISTA", "Muestra listas de precios para elegir.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("FORZARLISTAS", "Forzar elección de lista de precios.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        // Option codes are the Nombre values that the string indexer looks up exactly, so
		        // they must keep this exact spelling and case.
		        DATOS_COMPORT_.Add("LISXCLI", "Lista de precio por cliente del campo:", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Int32"), null, null) .Grupo = "Precios";
		        
		        DATOS_COMPORT_.Add("BLOQUEARPREUNI", "Bloquear la edición del precio unitario.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("BLOQSUBEPRE", "Solo puede subir el precio unitario.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("LIMIMONTO", "Limita el monto hasta:", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Int32"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("MONEDAXDEF", "Moneda x Defecto:", TiposDeControl.eBuscador, 0, true, null,  System.Type.GetType("System.Int32"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("BLOQUEARMONEDA", "Bloquear el cambio de moneda.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("CPODTOXDEF", "Toma Dto. x Defecto del Campo 1 o 2:", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Int32"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("MONTOCERO", "Acepta el ingreso con monto cero.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("FORPAGXDEF", "Forma de pago por defecto: 1,2", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Integer"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("PREFINAL", "Muestra columna con precio final + IVA.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("BLOQLINCERO", "Bloquear si hay algun precio en cero.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("MAXIMA_BONI", "Valida maxima bonificación de la lista", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("LISTAXLINEA", "Activar listas de precio por línea.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("RECALPRE", "Recalcular precios al traer por reglas.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("REPREOTRO", "Recalcular precios al hacer a partir de otro.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("DTOGRAL", "Permite ingresar Descuentos Generales.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null,  null) .Grupo = "Precios";
		        DATOS_COMPORT_.Add("RENTAMINI", "Controla rentabilidad global minima de %", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Int32"), null, null) .Grupo = "Precios";

		        //Depositos
		        DATOS_COMPORT_.Add("VERDEPOSI", "Muestra depósitos para cambiar.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Depósitos";
		        // The group name "Depósitos" keeps its accent, so code that compares Grupo must
		        // use the same spelling.
		        DATOS_COMPORT_.Add("DEPOXDEF", "Fijar el depósito:", TiposDeControl.eBuscador, 0, true, null, System.Type.GetType("System.Int32"), null, null).Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("SINCTRLSTK", "No controla faltante de stk.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("CTRLDEPOS", "Depósitos para controlar stk:", TiposDeControl.eTextBox, 0, true, null, System.Type.GetType("System.String"), null, null) .Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("DEPONOCON_CON", "Paso deposito de No Contable a Contable por reglas.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";
				
				DATOS_COMPORT_.Add("BOTONSTKDEP", "Mostrar botón para ver stock por depósito.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("NROSERIE", "Acepta el ingreso de Nº Series.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("NRODESPACHO", "Acepta el ingreso de Nº Desp.Importación.", TiposDeControl.eCheckBox, 0, false, null,System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("DESPAMODUL", "Ingresa Nº de Despacho desde Modulo.", TiposDeControl.eCheckBox, 0, false, null,System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("MESESGTAS", "Acepta el ingreso de Meses de Garantías.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("CANXPRE", "Acepta cantidad x unidad de presentación.", TiposDeControl.eCheckBox, 0, false, null,System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("BOTONBULTOS", "Acepta carga de precio por bulto/caja.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("MUEEQUIART", "Muestra Equivalencia de Articulos. En boton ver stock.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null). Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("MUESTKREGLA", "Muestra Stock en las reglas.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";
		        DATOS_COMPORT_.Add("VALSTKREGLA", "Valida Stock en las reglas.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Depósitos";

		        // Compras
		        DATOS_COMPORT_.Add("CENCOS", "Muestra los centros de costos para elegir.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Compras";
		        DATOS_COMPORT_.Add("CCGRAL", "Muestra un centro de costo general.", TiposDeControl.eCheckBox, 0, false, null,System.Type.GetType("System.Boolean"), null, null) .Grupo = "Compras";
		        DATOS_COMPORT_.Add("FILCENTRO", "Filtra los centros por cuenta.", TiposDeControl.eCheckBox, 0, false, null,System.Type.GetType("System.Boolean"), null, null) .Grupo = "Compras";
		        DATOS_COMPORT_.Add("CCDELAUTO", "C.Costo del AutoAsiento x defecto para Articulos.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Compras";
		        DATOS_COMPORT_.Add("PIDECAI", "Pide el Número de CAI y fecha de vencimiento.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Compras";
		        DATOS_COMPORT_.Add("MUEACTCOS", "Muestra Check de Actualización de Costos.", TiposDeControl.eCheckBox, 0, false, null,System.Type.GetType("System.Boolean"), null, null) .Grupo = "Compras";
		        DATOS_COMPORT_.Add("VERASIEN", "Ver el asiento al finalizar la grabación.", TiposDeControl.eCheckBox, 0, false, null,System.Type.GetType("System.Boolean"), null, null) .Grupo = "Compras";
		        
		        // Cobros/Pagos

		        DATOS_COMPORT_.Add("RECARGO", "Habilita el ingreso de recargos y genera automaticamente:", TiposDeControl.eBuscador, 0, true, null, System.Type.GetType("System.String"), null, null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("COBROMAYOR", "Acepta Cobros Mayores a la deuda.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("DESCUENTO", "Habilita el ingreso de descuentos y genera automaticamente:", TiposDeControl.eBuscador, 0, true, null, System.Type.GetType("System.String"), null, null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("LISTACOBPAG", "Lista separada por comas de comprobantes a Cob./Pag.:", TiposDeControl.eTextBox, 0, true, null,  System.Type.GetType("System.String"), null, null) .Grupo = "Cobros/Pagos";
		        // LIMPAGEFE is the only option in this list typed as Decimal, so its ValorPK would
		        // become a Decimal column in GetRow or GetTable.
		        DATOS_COMPORT_.Add("LIMPAGEFE", "Monto límite de pago en efectivo:", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Decimal"), null, null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("MONEDADIFCAM", "Moneda para Dif. Cambio:", TiposDeControl.eBuscador, 0, true, null,  System.Type.GetType("System.Integer"), null, null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("DTOSIVA", "Acepta la carga de dtos por comisiones con IVA en cobranzas por liquidaciones.", TiposDeControl.eCheckBox, 0, false, null,System.Type.GetType("System.Boolean"), null,  null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("CAJAXDEFECTO", "Caja x Defecto para Root", TiposDeControl.eBuscador, 0, true, null,  System.Type.GetType("System.Integer"), null, null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("MUECOMISI", "Editar comisión x Cobranza.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("MUEDIAFAC", "Mostar Dias Emision de Factura", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "Cobros/Pagos";
		        DATOS_COMPORT_.Add("GRABAVEN", "Graba el vendedor de la cuenta para liquidar por cobranza.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "Cobros/Pagos";
		        
		        // No Contables
		        DATOS_COMPORT_.Add("FECHA_E", "Muestra fec.entrega en comp. no contable.", TiposDeControl.eCheckBox, 0, false,null,  System.Type.GetType("System.Boolean"),null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("TRANSPORTE", "Muestra transporte en comp. no contable.", TiposDeControl.eCheckBox, 0, false,null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("TRANSCAMPO", "Tomar transporte del campo:", TiposDeControl.eNumerico, 0, true, null,  System.Type.GetType("System.Int32"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("SINPRECIOS", "Ocultar precios.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("MUESTADOS", "Muestra los siguientes Estados (separados por coma):", TiposDeControl.eTextBox, 0, true, null,  System.Type.GetType("System.String"), null, null) .Grupo = "No Contables";
		        // Options of different control kinds can share a group; Grupo alone decides the
		        // section an option belongs to.
		        DATOS_COMPORT_.Add("IMPRIESTADO", "Imprimir directamente si el estado es:", TiposDeControl.eNumerico, 0, true, null, System.Type.GetType("System.Integer"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("MUECREDIS", "Muestra crédito disponible de la cta.cte. en nocontables.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("ESTPERMI", "Estado Permitido por regla:", TiposDeControl.eBuscador, 0, true, null, System.Type.GetType("System.Integer"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("OBS_R_NOCO", "Pasa observación por reglas en No Contables", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("CONPRIORI", "Muestra Columna Prioridad en grilla.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("SOLOPREPAR", "Toma por regla solo lo preparado.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("ACEPTAREMCAR", "Acepta Remito Cárnico.", TiposDeControl.eCheckBox, 0, false, null,  System.Type.GetType("System.Boolean"), null, null) .Grupo = "No Contables";
		        DATOS_COMPORT_.Add("MUESTRAPESO", "Muestra Peso.", TiposDeControl.eCheckBox, 0, false, null, System.Type.GetType("System.Boolean"), null, null).Grupo = "No Contables";
            }
            // Returns the cached instance whether it was built on this call or earlier.
            return ITEMS_COMPOR_;

		}
	}

}
