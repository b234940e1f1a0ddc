/// <summary>
/// Shared enumerations for control kinds, presentation styles, panel orientation, grid modes,
/// button sets, report kinds and panel states. Many members are aliases equal to an e-prefixed
/// member. Parsing an alias name yields the canonical value, but a switch may list each value only
/// once, and turning such a value back into text may give any of its names. Only EstadosPanel sits
/// inside a namespace.
/// </summary>
public enum TiposDeControl
{
	eTextBox = 10,
	eTextBoxMemo = 15,
	eTextBoxClave = 100,
	eTextBoxMail = 240,
	/// <summary>
	/// Values do not follow declaration order: eNumerico is 20 while eTextBoxClave above it is 100,
	/// so compare by value, not by position.
	/// </summary>
	eNumerico = 20,
	eCUIT = 30,
	eFecha = 40,
	eHora = 45,
	eBuscador = 50,
	eCheckBox = 60,
	eBoton = 70,
	eAnos = 80,
	eMeses = 90,
	eComboBox = 110,
	eRadioButton = 120,
	eEspacioBlanco = 130,
	eColorCombo = 140,
	eNumeroCompro = 150,
	eGrilla = 160,
	eCategoriasMeLi = 170,
	eNroCuenta = 180,
	eLabel = 190,
	eLink = 200,
	eLineaEnBlanco = 210,
	eSubTitulo = 220,
	eImagen = 230,
	eUploadFilesControl = 250,
	// The portal's panels name the same kinds with their own words.
	Texto = eTextBox, TEXTO = eTextBox, Texto___ = eTextBox, TextBox = eTextBox, txt = eTextBox, TC_Texto = eTextBox, tdc_TextBox = eTextBox, TextBoxModelExt = eTextBox,
	TC_Memo_Basico = eTextBoxMemo,
	Password = eTextBoxClave,
	/// <summary>
	/// All eight names on this line equal eNumerico, 20.
	/// </summary>
	Numerico = eNumerico, Numerico_ = eNumerico, Numerico5 = eNumerico, NUMERO = eNumerico, TextoEntero = eNumerico, TC_Decimales = eNumerico, NumericTextBoxExt = eNumerico, tdc_NumericUpDown = eNumerico,
	TC_CUIT = eCUIT,
	Fecha = eFecha, Fecha___ = eFecha, FechaNormal = eFecha, DTDESDE_HASTA = eFecha, TC_DateBox = eFecha,
	Buscador_ = eBuscador, Rubro = eBuscador, AyudaCombo = eBuscador, tdc_TextBoxFinder = eBuscador,
	CheckBox = eCheckBox, Check____ = eCheckBox, TC_Check = eCheckBox, CheckBoxModelExt = eCheckBox, tdc_CheckBox = eCheckBox,
	Boton = eBoton, BOTON = eBoton, boton = eBoton, BotonAceptar = eBoton, TC_Boton = eBoton, ButtomModelExt = eBoton, tdc_Button = eBoton,
	Combo = eComboBox, COMBO = eComboBox, Combo__ = eComboBox, cuadro_combinado = eComboBox, ComboBoxModelExt = eComboBox, ComboBoxLibre = eComboBox, TC_Combo_Basico = eComboBox, TC_Moneda = eComboBox,
	Espacio = eEspacioBlanco, Espacio__ = eEspacioBlanco, TC_Separador = eEspacioBlanco, MARCADOR = eEspacioBlanco,
	Label = eLabel,
	PictureBoxModel = eImagen,
	UploadControl = eUploadFilesControl
}

public enum TiposDePresentacion
{
	eNormal = 0,  //Normal
	eBold = 10,
	eBoldRight = 11,
	eBoldLeft = 12,
	eBold2 = 13,
	eBold2Right = 14,
	eBold2Left = 15,
	eResaltado = 20,
	/// <summary>
	/// All four are 0, the same as eNormal, which is also the enum's default value.
	/// </summary>
	None = eNormal, Codigo = eNormal, Mediano = eNormal, Importe = eNormal
}
public enum TiposDePanel
{
	eHorizontal = 10,  //Horizontal
	eVertical = 20
}

public enum TiposDeGrillas
{
	eConsulta = 10, //Modo Consulta
	eEditable = 20, //Editable
	eEditableCompleta = 30, //Editable con opcion de Alta Bajar y Eliminar
	DG_SoloVisualizar = eConsulta, ELEGIR_YA = eConsulta, Simple____ = eConsulta, GrillaExtendida2 = eConsulta,
	DataFlowPanel = eEditable, GrillaExtendida1 = eEditable
}
public enum TiposDeBotoneras
{
	/// <summary>
	/// eManual is 1, outside the step-of-ten pattern of the other members.
	/// </summary>
	eManual = 1,
	eABMSimple = 10, //A,M,B
	eABMFull = 20, //A,M,L^,L.,B
	eAceptarCancelar = 30, //Aceptar,Cancelar
	eAceptarCancelarSalir = 40, //Aceptar, Cancelar, Salir
	eSalir = 50 //Salir
}

public enum TiposDeReportes
{
	eClasico = 10,
	eDatosYNumeros = 20,
	eMasterDetail = 30,
	eChartBarras = 40,
	eChartTorta = 50
}

namespace BaseControls
{
///Estados del Panel: Consulta, Editable, Agregando
public enum EstadosPanel
{
	eConsulta = 10,
	eEditable = 20,
	eAgregando = 30,
	/// <summary>
	/// Four aliases of eConsulta, 10. Filtro below shares 20 with eEditable.
	/// </summary>
	Consulta = eConsulta, CONSULTA = eConsulta, Inicial = eConsulta, PART = eConsulta,
	Editando = eEditable, Filtro = eEditable,
	Nuevo = eAgregando
}
}
