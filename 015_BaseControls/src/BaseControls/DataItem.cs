/*
 * Describes one field of a data-entry form: its metadata (name, label, data type, control kind,
 * length, nullability, layout spans, group, tab) plus the Wisej control and label bound to it.
 * GetValue, SetValue and the ValorPK property read or write the value by switching on TipoControl
 * and casting Control to the matching control class. Every write stores a baseline in
 * valorAnterior_, and HaCambiado compares that baseline with the control's current text or key.
 * The typed Val* accessors turn Valor or ValorPK into primitives through FuncionesComunes helpers.
 * Control must be assigned before values reach a screen; until then, writes only record the
 * baseline and reads return null.
 */
using BaseControls;
using Comunes;
using System;
using System.Data;
using System.Linq;
using Wisej.Web;

namespace BaseControls
{
    #region Data Item Class

    public partial class DataItem
    {
        private string nombre_;
        /// <summary>
        /// Nombre de la columna en la coleccion de valores.
        /// </summary>
        public string Nombre
        {
            get { return nombre_; }
            set { nombre_ = value; }
        }

        private string etiqueta_;
        /// <summary>
        /// Texto que aparece a la izquierda del control
        /// </summary>
        public string Etiqueta
        {
            get { return etiqueta_; }
            set { etiqueta_ = value; }
        }

        /// <summary>
        /// Data type of the value. The second constructor picks a default from the control kind
        /// when none is passed; the first constructor leaves it null unless a type is given.
        /// </summary>
        private Type tipoDato_;
        public Type TipoDato
        {
            get { return tipoDato_; }
            set { tipoDato_ = value; }
        }


        private TiposDeControl tipoControl_;
        /// <summary>
        /// Tipo de control que se usara para dibujar el control en la ventana.
        /// </summary>
        public TiposDeControl TipoControl
        {
            get { return tipoControl_; }
            set { tipoControl_ = value; }
        }

        private int largoMaximo_;
        /// <summary>
        /// Largo maximo del valor que se ingresara en el control.
        /// </summary>
        public int LargoMaximo
        {
            get { return largoMaximo_; }
            set { largoMaximo_ = value; }
        }

        private bool aceptaNulos_;
        /// <summary>
        /// Indica si el control acepta los valores nulos.
        /// </summary>
        public bool AceptaNulos
        {
            get { return aceptaNulos_; }
            set { aceptaNulos_ = value; }
        }

        private int ancho_;
        /// <summary>
        /// Ancho de usado para el control, la etiqueta quita el ancho para que entre en el control.
        /// </summary>
        public int Ancho
        {
            get { return ancho_; }
            set { ancho_ = value; }
        }

        private bool oculto_;

        public bool Oculto
        {
            get { return oculto_; }
            set { oculto_ = value; }
        }

        private bool soloLectura_;
        /// <summary>
        /// Indica si el campo poede ser modificado
        /// </summary>
        public bool SoloLectura
        {
            get { return soloLectura_; }
            set { soloLectura_ = value; }
        }

        private string formato_;
        public string Formato
        {
            get { return formato_; }
            set { formato_ = value; }
        }

        private PropertyCollection parametros_;
        /// <summary>
        /// Parámetros que necesitan los controles
        /// </summary>
        public PropertyCollection Parametros
        {
            get { return parametros_; }
            set { parametros_ = value; }
        }

        /// <summary>
        /// The bound control, which is null until assigned. GetValue, SetValue and ValorPK cast it
        /// by TipoControl, so its class must match that kind or the cast throws.
        /// </summary>
        private Wisej.Web.Control control_;

        public Wisej.Web.Control Control
        {
            get { return control_; }
            set { control_ = value; }
        }

        /// <summary>
        /// Label shown beside the control. CambiarEtiqueta replaces it with the label it finds on
        /// the form, and Control_CambiarVisibilidad shows or hides it.
        /// </summary>
        private Label label_;

        public Label Label
        {
            get { return label_; }
            set { label_ = value; }
        }

        /// <summary>
        /// Baseline for change detection. SetValue and the ValorPK setter write it, HaCambiado
        /// compares against it, and ValAnterior reads it as Int64.
        /// </summary>
        private object valorAnterior_;

        private string grupo_;

        public string Grupo
        {
            get { return grupo_; }
            set { grupo_ = value; }
        }

        private bool marcado_;

        
        public bool Marcado
        {
            // A field that rejects nulls always reports true. For example, with AceptaNulos false
            // and marcado_ false, Marcado is still true.
            get { return marcado_ || !AceptaNulos; }
            set { marcado_ = value; }
        }

        private bool agregarCheckBoxHeader_;
        public bool AgregarCheckBoxHeader
        {
            // Same rule as Marcado: with AceptaNulos false, this is true whatever was stored.
            get { return agregarCheckBoxHeader_ || !AceptaNulos; }
            set { agregarCheckBoxHeader_ = value; }
        }

        private bool usarPk_;

        public bool UsarPk
        {
            get { return usarPk_; }
            set { usarPk_ = value; }
        }

        private bool dejarEspacioEnOculto_;
        /// <summary>
        /// Utilizar este campo solo para controles ocultos y que necesiten cierta separación para leer mejor.
        /// </summary>
        public bool DejarEspacioEnOculto
        {
            get { return dejarEspacioEnOculto_; }
            set { dejarEspacioEnOculto_ = value; }
        }

        private bool subTotal_;

        public bool SubTotal
        {
            get { return subTotal_; }
            set { subTotal_ = value; }
        }


        /// <summary>
        /// Starts at 0 unless the second constructor is given another value. RowSpan follows the
        /// same rule.
        /// </summary>
        private short colSpan_;
        ///<summary>
        ///Consulta a todos los que ocupara cualquier contenedor
        /// </summary>
        public short ColSpan
        {
            get { return colSpan_; }
            set { colSpan_ = value; }
        }

        private short rowSpan_;

        public short RowSpan
        {
            get { return rowSpan_; }
            set { rowSpan_ = value; }
        }
        

        private TiposDePresentacion presentacion_;

        public TiposDePresentacion Presentacion
        {
            get { return presentacion_; }
            set { presentacion_ = value; }
        }


        private bool habilitado_;

        public bool Habilitado
        {
            get { return habilitado_; }
            set { habilitado_ = value; }
        }


        private System.Drawing.Image imagen_;

        public System.Drawing.Image Imagen
        {
            get { return imagen_; }
            set { imagen_ = value; }
        }
        

        private bool valida_;

        public bool Valida
        {
            get { return valida_; }
            set { valida_ = value; }
        }


        /// <summary>
        /// When set, an edited grid cell must hold a value that already exists on the server.
        /// </summary>
        public bool ValidaEnServidor { get; set; }

        private string tab_;

        public string Tab
        {
            get { return tab_; }
            set { tab_ = value; }
        }

        #endregion

        #region Constructors
        public DataItem()
        {
        }
        
        /// <summary>
        /// Short constructor for a plain text box with a width and an optional Formato. Valida,
        /// SoloLectura and Habilitado keep their default of false, and TipoDato stays null unless
        /// it is passed in.
        /// </summary>
        public DataItem(string aNombre, string aEtiqueta, int aAncho, string aFormato = "", Type aTipoDato = null)
        {
            Nombre = aNombre;
            Etiqueta = aEtiqueta;
            TipoDato = aTipoDato;
            TipoControl = TiposDeControl.eTextBox;
            LargoMaximo = 0;
            AceptaNulos = true;
            Ancho = aAncho;
            Formato = aFormato;
            UsarPk = false;
            DejarEspacioEnOculto = false;
            subTotal_ = false;
        }

        public DataItem(string aNombre, string aEtiqueta, TiposDeControl aTipoControl = TiposDeControl.eTextBox, int aLargoMaximo = 0, bool aAceptaNulos = true, PropertyCollection sParametros = null, Type aTipoDato = null, object aValor = null, string sGrupo = null, bool bSoloLectura = false, short nColSpan = 0, short nRowSpan = 0)
        {
            // Derives a data type from the control kind when none is given. For example, eFecha or
            // eHora gives DateTime and eCheckBox gives Int16. Kinds not listed, such as eComboBox,
            // leave TipoDato null.
            if (aTipoDato == null)
            {
                switch (aTipoControl)
                {
                    case TiposDeControl.eTextBox:
                    case TiposDeControl.eTextBoxMemo:
                    case TiposDeControl.eCUIT:
                    case TiposDeControl.eTextBoxClave:
                    case TiposDeControl.eNroCuenta:
                        aTipoDato = Type.GetType("System.String");
                        break;
                    case TiposDeControl.eNumerico:
                    case TiposDeControl.eBuscador:
                        aTipoDato = Type.GetType("System.Int32");
                        break;
                    case TiposDeControl.eFecha:
                    case TiposDeControl.eHora:
                        aTipoDato = Type.GetType("System.DateTime");
                        break;
                    case TiposDeControl.eCheckBox:
                        aTipoDato = Type.GetType("System.Int16");
                        break;
                }
            }
            Nombre = aNombre;
            Etiqueta = aEtiqueta;
            TipoDato = aTipoDato;
            TipoControl = aTipoControl;
            LargoMaximo = aLargoMaximo;
            AceptaNulos = aAceptaNulos;
            // No control is attached yet, so SetValue only records aValor as the baseline.
            // HaCambiado measures against it once a control is assigned.
            Valor = aValor;
            Parametros = sParametros;
            Grupo = sGrupo;
            UsarPk = false;
            DejarEspacioEnOculto = false;
            subTotal_ = false;
            SoloLectura = bSoloLectura;
            ColSpan = nColSpan;
            RowSpan = nRowSpan;
            // Only this constructor sets Valida to true; the short constructor leaves it false.
            Valida = true;
        }
        #endregion

        #region Get & Set
        /// <summary>
        /// Reads the value by control kind. With pk false it returns display text. With pk true it
        /// returns the finder's selected key, or the combo's SelectedValue. Returns null when no
        /// control is assigned.
        /// </summary>
        public object GetValue(bool pk = false)
        {
            if (control_ == null)
            {
                return null;
            }
            switch (TipoControl)
            {
                case TiposDeControl.eBuscador:
                    if (pk)
                        return ((TextBoxFinder)control_).BH.PKSeleccionada;
                    return ((TextBoxFinder)control_).Text;
                case TiposDeControl.eComboBox:
                    if (pk)
                    {
                        // A combo with nothing selected falls back to its typed text, so the key
                        // may come back as a string.
                        if (((ComboBox)control_).SelectedValue == null)
                        {
                            return ((ComboBox)control_).Text;
                        }
                        return ((ComboBox)control_).SelectedValue;
                    }
                    return ((ComboBox)control_).Text;
                case TiposDeControl.eTextBox:
                case TiposDeControl.eTextBoxClave:
                    return ((TextBoxModel)control_).Text;
                case TiposDeControl.eNumerico:
                    return ((TextBoxNumber)control_).Valor;
                // Other kinds, such as eFecha, eCheckBox or eNumerico's siblings, return null
                // here. So Valor and the Val* accessors built on it get null for those kinds.
                default:
                    return null;
            }
        }

        /// <summary>
        /// The incoming value is recorded as the previous value, or the formatted text when a text
        /// box has a Formato, so HaCambiado compares later edits against it. For control types other than eBuscador,
        /// eTextBox and eTextBoxClave, only the previous value is recorded and the control is left
        /// untouched.
        /// </summary>
        public void SetValue(object value)
        {
            //Todos los datos se convierten en string para realizar la comparacion, sino no compara bien.
            valorAnterior_ = value;
            // With no control, only the baseline is recorded.
            if (control_ != null)
                switch (TipoControl)
                {
                    case TiposDeControl.eBuscador:
                        TextBoxFinder txPopUp = (TextBoxFinder)control_;
                        // If the finder helper accepts the text, the box shows the helper's
                        // Seleccionado text; otherwise it shows the raw value as a string.
                        if (txPopUp.BH != null && txPopUp.BH.ValidaTexto(FuncionesComunes.NNString(value)))
                        {
                            txPopUp.Text = txPopUp.BH.Seleccionado;
                        }
                        else
                        {
                            txPopUp.Text = FuncionesComunes.NNString(value);
                        }
                        break;
                    case TiposDeControl.eTextBox:
                    case TiposDeControl.eTextBoxClave:
                        if (!string.IsNullOrEmpty(Formato))
                        {
                            ((TextBoxModel)control_).TextAlign = HorizontalAlignment.Right;
                            switch (Formato.ToUpper())
                            {
                                case "CURRENCY":
                                    ((TextBoxModel)control_).Text = string.Format("{0:C}", value);
                                    break;
                                case "NUMERO":
                                    ((TextBoxModel)control_).Text = string.Format("{0:n2}", value);
                                    break;
                                case "PORCEN":
                                    ((TextBoxModel)control_).Text = string.Format("{0:n2}", value) + " %";
                                    break;
                                default:
                                    // Any other Formato is used as a composite format string, so
                                    // it needs a placeholder such as "{0:0.000}" to show the
                                    // value.
                                    if(!string.IsNullOrEmpty(Formato.ToUpper()))
                                    {
                                        ((TextBoxModel)control_).Text = string.Format(Formato, value);
                                    }
                                    break;
                            }
                            // Replaces the baseline with the formatted text. ValString reads this
                            // same text back, so HaCambiado stays false until the user edits the
                            // box.
                            valorAnterior_ = ((TextBoxModel)control_).Text;
                        }
                        else
                        {
                            ((TextBoxModel)control_).Text = FuncionesComunes.NNString(value);
                        }
                        break;
                }
        }

        /// <summary>
        /// The field's value: GetValue reads it and SetValue writes it.
        /// </summary>
        public object Valor
        {
            // Always reads with pk false, so finders and combos yield their display text here.
            get { return GetValue(); }
            set { SetValue(value); }
        }

        /// <summary>
        /// Key-oriented value. Finders give the selected key and combos give SelectedValue or their
        /// text. Every other kind gives the control's raw Text, unlike GetValue, which returns null
        /// for unlisted kinds.
        /// </summary>
        public object ValorPK
        {
            get
            {
                if (control_ == null)
                {
                    return null;
                }
                switch (TipoControl)
                {
                    case TiposDeControl.eBuscador:
                        return ((TextBoxFinder)control_).BH.PKSeleccionada;
                    case TiposDeControl.eComboBox:
                        if (((ComboBox)control_).SelectedValue == null)
                        {
                            return ((ComboBox)control_).Text;
                        }
                        return ((ComboBox)control_).SelectedValue;
                    default:
                        return control_.Text;
                }
            }
            set
            {
                //Todos los datos se convierten en string para realizar la comparacion, sino no compara bien.
                valorAnterior_ = value;
                if (control_ != null)
                    switch (TipoControl)
                    {
                        case TiposDeControl.eBuscador:
                            TextBoxFinder txPopUp = (TextBoxFinder)control_;
                            if (txPopUp.BH.ValidaTexto(FuncionesComunes.NNString(value)))
                                txPopUp.Text = txPopUp.BH.Seleccionado;
                            else
                                txPopUp.Text = FuncionesComunes.NNString(value);
                            break;
                        case TiposDeControl.eComboBox:
                            ((ComboBoxModel)control_).SelectedValue = value;
                            break;
                        default:
                            // For text-like controls, the value is written as a string via
                            // NNString.
                            control_.Text = FuncionesComunes.NNString(value);
                            break;
                    }
            }
        }

        
        /// <summary>
        /// Compares the baseline and the current key as strings. For example, after SetValue("abc")
        /// on an unformatted text box, both sides are "abc"; typing "abd" makes this true.
        /// </summary>
        public bool HaCambiado
        {
            get { return FuncionesComunes.NNString(valorAnterior_) != ValString; }
        }

        /// <summary>
        /// Built from ValorPK, so for combos and finders the comparison uses the selected key, not
        /// the display text.
        /// </summary>
        public string ValString
        {
            get { return FuncionesComunes.NNString(ValorPK); }
        }

        public DateTime ValDateTime
        {
            get { return FuncionesComunes.NNDateTime(Valor); }
        }

        public TimeSpan ValTimeSpan
        {
            get
            {
                // Keeps only hours, minutes and seconds. For example, 14:30:15.250 on any date
                // gives 14:30:15.
                DateTime hora = FuncionesComunes.NNDateTime(Valor);
                return new TimeSpan(hora.Hour, hora.Minute, hora.Second);
            }
        }

        public Single ValSingle
        {
            get { return FuncionesComunes.NNSingle(Valor); }
        }

        public Double ValDouble
        {
            get { return FuncionesComunes.NNDouble(Valor); }
        }

        public decimal ValDecimal
        {
            get { return FuncionesComunes.NNDecimal(Valor); }
        }

        public byte[] ValByte
        {
            get { return FuncionesComunes.NNByte(Valor); }
        }

        /// <summary>
        /// The integer accessors read ValorPK, so a finder or combo yields its key as a number. The
        /// floating-point, date and boolean accessors read Valor instead.
        /// </summary>
        public int ValInt32
        {
            get { return FuncionesComunes.NNInt32(ValorPK); }
        }

        public Int16 ValInt16
        {
            get { return FuncionesComunes.NNInt16(ValorPK); }
        }

        public Int64 ValInt64
        {
            get { return FuncionesComunes.NNInt64(ValorPK); }
        }
        
        public bool ValBoolean
        {
            get { return FuncionesComunes.NNBoolean(Valor); }
        }

        /// <summary>
        /// Converts the baseline to Int64 through NNInt64.
        /// </summary>
        public long ValAnterior
        {
            get { return FuncionesComunes.NNInt64(valorAnterior_); }
        }

        #endregion

        #region Metodos
        /// <summary>
        /// Updates the caption. A checkbox shows it in its own Text. Other controls search their
        /// parent recursively for a label named "lbl" plus the control's name, then adopt and
        /// update that label. Any exception, such as a null Control or a missing parent, is caught
        /// after Etiqueta has already been set.
        /// </summary>
        public void CambiarEtiqueta(string Text)
        {
            try
            {
                this.Etiqueta = Text;
                if (this.TipoControl == TiposDeControl.eCheckBox)
                {
                    this.Control.Text = this.Etiqueta;
                }
                else if( this.Control.Parent.Controls.Find("lbl" + this.Control.Name, true).Count() != 0)
                {
                    this.label_ = this.Control.Parent.Controls.Find("lbl" + this.Control.Name, true).ElementAt(0) as Wisej.Web.Label;
                    this.label_.Text = this.Etiqueta;
                }
            }
            catch (Exception) { }
        }

        public event EventHandler CambiarVisibilidad;

        /// <summary>
        /// Call this after Control is assigned so the label follows the control's visibility. Each
        /// call attaches another handler.
        /// </summary>
        public void AddVisibleChangedEventHandler()
        {
            if (Control != null)
            {
                Control.VisibleChanged += new EventHandler(Control_CambiarVisibilidad);
            }
        }
        /// <summary>
        /// Copies the control's Visible state onto the label when a label is known.
        /// </summary>
        private void Control_CambiarVisibilidad(object sender, EventArgs e)
        {
            if (label_ != null)
            {
                if (Control.Visible)
                    label_.Visible = true;
                else
                    label_.Visible = false;
            }
        }
        #endregion
    }
}
