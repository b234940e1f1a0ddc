// Names of columns, tables, types and captions that the table classes read.
using System;

public partial class FAE_MEDIAS
{
    /// <summary>
    /// Constants ending in _C hold column names that end in an underscore, and those ending in
    /// _Caps hold the matching caption. Here each caption drops the trailing underscore and
    /// lowercases all but the first letter, as "NUMERO_" becomes "Numero". FAE_MEDIAS and the next
    /// four classes are declared outside any namespace, so these parts merge only with parts in the
    /// global namespace, not with a SylaVel type of the same name.
    /// </summary>
    private const string NUMERO_C = "NUMERO_";
    private const string DC_C = "DC_";
    private const string KGDECO_C = "KGDECO_";
    private const string DESTIN_C = "DESTIN_";
    private const string PREKG_C = "PREKG_";
    private const string SUBTOT_C = "SUBTOT_";
    private const string FLETE_C = "FLETE_";
    private const string COSCUA_C = "COSCUA_";
    private const string TOTAL_C = "TOTAL_";
    private const string FAENA_C = "FAENA_";
    /// <summary>
    /// NOMBRE_TABLA repeats the class name. Being a private const, its value is built into each use
    /// site inside this class and is visible to every part of FAE_MEDIAS but to no other class.
    /// </summary>
    private const string NOMBRE_TABLA = "FAE_MEDIAS";
    private const string NUMERO_Caps = "Numero";
    private const string FAENA_Caps = "Faena";
    /// <summary>
    /// Order of declaration does not matter for constants: TROPA_Caps comes before TROPA_C, and
    /// both are usable anywhere in the class.
    /// </summary>
    private const string TROPA_Caps = "Tropa";
    private const string CORREL_Caps = "Correl";
    private const string GARRON_Caps = "Garron";
    private const string KILOS_Caps = "Kilos";
    private const string TIPIFI_Caps = "Tipifi";
    private const string CLASE_Caps = "Clase";
    private const string GORDUR_Caps = "Gordur";
    private const string DC_Caps = "Dc";
    private const string KGDECO_Caps = "Kgdeco";
    private const string DESTIN_Caps = "Destin";
    private const string PREKG_Caps = "Prekg";
    private const string SUBTOT_Caps = "Subtot";
    private const string FLETE_Caps = "Flete";
    private const string COSCUA_Caps = "Coscua";
    private const string TOTAL_Caps = "Total";
    /// <summary>
    /// name2018 and name2019 hold text equal to their own identifiers and have no _C or _Caps
    /// partner.
    /// </summary>
    private const string name2018 = "name2018";
    private const string name2019 = "name2019";
    private const string TROPA_C = "TROPA_";
    private const string CORREL_C = "CORREL_";
    private const string GARRON_C = "GARRON_";
    /// <summary>
    /// The TIPO_ constants hold fully qualified .NET type names as text.
    /// Type.GetType("System.Int32"), for example, returns the Type for int, so each string can be
    /// turned into a Type. Each class keeps its own private copy.
    /// </summary>
    private const string TIPO_INT32 = "System.Int32";
    private const string TIPO_DECIMAL = "System.Decimal";
    private const string TIPO_STRING = "System.String";
    private const string TIPO_INT16 = "System.Int16";
    private const string KILOS_C = "KILOS_";
    private const string TIPIFI_C = "TIPIFI_";
    private const string CLASE_C = "CLASE_";
    private const string GORDUR_C = "GORDUR_";
}

public partial class FAE_PARAM
{
    /// <summary>
    /// FAE_PARAM follows the same column-and-caption pairing as FAE_MEDIAS. Its NUMERO_C and
    /// NOMBRE_TABLA are separate constants from those in FAE_MEDIAS, despite the equal names.
    /// </summary>
    private const string NUMERO_C = "NUMERO_";
    private const string TARCUA_C = "TARCUA_";
    private const string BASCUA_C = "BASCUA_";
    private const string TCUSD_C = "TCUSD_";
    private const string OBSERV_C = "OBSERV_";
    private const string USUCAR_C = "USUCAR_";
    private const string FECCAR_C = "FECCAR_";
    private const string VIGDES_C = "VIGDES_";
    private const string NUMERO_Caps = "Numero";
    private const string NOMBRE_TABLA = "FAE_PARAM";
    private const string VIGDES_Caps = "Vigdes";
    private const string MODCOM_Caps = "Modcom";
    private const string PARTIP_Caps = "Partip";
    private const string PARPIE_Caps = "Parpie";
    private const string FLEBAS_Caps = "Flebas";
    private const string FLEKM_Caps = "Flekm";
    private const string KMS_Caps = "Kms";
    private const string PARMO_Caps = "Parmo";
    private const string TARCUA_Caps = "Tarcua";
    private const string BASCUA_Caps = "Bascua";
    private const string TCUSD_Caps = "Tcusd";
    private const string OBSERV_Caps = "Observ";
    private const string USUCAR_Caps = "Usucar";
    private const string FECCAR_Caps = "Feccar";
    private const string name2035 = "name2035";
    private const string MODCOM_C = "MODCOM_";
    private const string PARTIP_C = "PARTIP_";
    private const string PARPIE_C = "PARPIE_";
    private const string TIPO_INT32 = "System.Int32";
    private const string TIPO_DECIMAL = "System.Decimal";
    private const string TIPO_STRING = "System.String";
    private const string TIPO_INT16 = "System.Int16";
    /// <summary>
    /// Unlike FAE_MEDIAS, this class also declares TIPO_DATETIME, giving it five type-name
    /// constants instead of four.
    /// </summary>
    private const string TIPO_DATETIME = "System.DateTime";
    private const string FLEBAS_C = "FLEBAS_";
    private const string FLEKM_C = "FLEKM_";
    private const string KMS_C = "KMS_";
    private const string PARMO_C = "PARMO_";
}

public partial class FAE_PEDIDOS
{
    /// <summary>
    /// FAE_PEDIDOS declares four type names, INT32, STRING, INT16 and DATETIME, and no
    /// TIPO_DECIMAL.
    /// </summary>
    private const string NUMERO_C = "NUMERO_";
    private const string MEDTOT_C = "MEDTOT_";
    private const string PROMAN_C = "PROMAN_";
    private const string USUCAR_C = "USUCAR_";
    private const string FECCAR_C = "FECCAR_";
    private const string USUMOD_C = "USUMOD_";
    private const string FECMOD_C = "FECMOD_";
    private const string ESVIRT_C = "ESVIRT_";
    private const string PLANFA_C = "PLANFA_";
    private const string NUMERO_Caps = "Numero";
    private const string USUCAR_Caps = "Usucar";
    private const string FECCAR_Caps = "Feccar";
    /// <summary>
    /// name2035 appears with the same text in FAE_PARAM, FAE_PEDIDOS and FAE_PED_STOCK, and
    /// name2050 in FAE_PEDIDOS and FAE_PED_STOCK. Each is a separate private constant, so changing
    /// one leaves the others as they are.
    /// </summary>
    private const string name2035 = "name2035";
    private const string NOMBRE_TABLA = "FAE_PEDIDOS";
    private const string PLANFA_Caps = "Planfa";
    private const string DEPOSI_Caps = "Deposi";
    private const string MEDENT_Caps = "Medent";
    private const string CUARTE_Caps = "Cuarte";
    private const string COSTIL_Caps = "Costil";
    private const string PULPAS_Caps = "Pulpas";
    private const string CARECH_Caps = "Carech";
    private const string CARESH_Caps = "Caresh";
    private const string MEDTOT_Caps = "Medtot";
    private const string PROMAN_Caps = "Proman";
    private const string USUMOD_Caps = "Usumod";
    private const string FECMOD_Caps = "Fecmod";
    private const string ESVIRT_Caps = "Esvirt";
    private const string name2050 = "name2050";
    private const string name2051 = "name2051";
    private const string DEPOSI_C = "DEPOSI_";
    private const string MEDENT_C = "MEDENT_";
    private const string CUARTE_C = "CUARTE_";
    private const string TIPO_INT32 = "System.Int32";
    private const string TIPO_STRING = "System.String";
    private const string TIPO_INT16 = "System.Int16";
    private const string TIPO_DATETIME = "System.DateTime";
    private const string COSTIL_C = "COSTIL_";
    private const string PULPAS_C = "PULPAS_";
    private const string CARECH_C = "CARECH_";
    private const string CARESH_C = "CARESH_";
}

public partial class FAE_PED_STOCK
{
    /// <summary>
    /// FAE_PED_STOCK shares the DEPOSI_, USUCAR_ and FECCAR_ pairs with FAE_PEDIDOS by value only;
    /// nothing links the two sets.
    /// </summary>
    private const string NUMERO_C = "NUMERO_";
    private const string SEMANA_C = "SEMANA_";
    private const string NUMERO_Caps = "Numero";
    private const string USUCAR_Caps = "Usucar";
    private const string FECCAR_Caps = "Feccar";
    private const string name2035 = "name2035";
    private const string DEPOSI_Caps = "Deposi";
    private const string name2050 = "name2050";
    private const string NOMBRE_TABLA = "FAE_PED_STOCK";
    private const string SEMANA_Caps = "Semana";
    private const string ARTICU_Caps = "Articu";
    private const string CANTID_Caps = "Cantid";
    private const string DIAENT_Caps = "Diaent";
    private const string name2059 = "name2059";
    private const string name2060 = "name2060";
    private const string name2062 = "name2062";
    private const string DEPOSI_C = "DEPOSI_";
    private const string ARTICU_C = "ARTICU_";
    private const string CANTID_C = "CANTID_";
    private const string TIPO_INT32 = "System.Int32";
    private const string TIPO_STRING = "System.String";
    private const string TIPO_INT16 = "System.Int16";
    private const string TIPO_DATETIME = "System.DateTime";
    private const string DIAENT_C = "DIAENT_";
    private const string USUCAR_C = "USUCAR_";
    private const string FECCAR_C = "FECCAR_";
}

public partial class REGLASCOMPRO
{
    /// <summary>
    /// REGLASCOMPRO uses a different naming scheme. Column names such as CTACTE carry no _C suffix,
    /// and captions have descriptive names, as CUENTA_CTE holds "Ctacte". DICCIONARIO holds the
    /// table name that the FAE classes keep in NOMBRE_TABLA.
    /// </summary>
    private const string CTACTE = "CTACTE_";
    private const string CUACOM = "CUACOM_";
    private const string CUALIDAD_COMPRO = "Cuacom";
    private const string CUENTA_CTE = "Ctacte";
    private const string DICCIONARIO = "REGLASCOMPRO";
    private const string NUESTRO_SISTEMA = "";
    private const string NUMERO = "NUMERO_";
    private const string NUMERO_DE_REGLA = "Numero";
    private const string RESCOM = "RESCOM_";
    private const string RESULTADO_COMPRO = "Rescom";
}

namespace SylaVel
{
public partial class TIENDA_ANUNCIOS
{
    /// <summary>
    /// TIENDA_ANUNCIOS and the classes after it are declared inside SylaVel, so they merge with
    /// parts in that namespace. Where a column name has an inner underscore, the caption turns it
    /// into a space: "ANUNCIO_IMAGEN_" becomes "Anuncio imagen".
    /// </summary>
    private const string ANUNCIO_IMAGEN_C = "ANUNCIO_IMAGEN_";
    private const string ANUNCIO_IMAGEN_Caps = "Anuncio imagen";
    private const string ANUNCIO_LINK_C = "ANUNCIO_LINK_";
    private const string ANUNCIO_LINK_Caps = "Anuncio link";
    private const string ANUNCIO_TEXTO_C = "ANUNCIO_TEXTO_";
    private const string ANUNCIO_TEXTO_Caps = "Anuncio texto";
    private const string CATEGORIA_C = "CATEGORIA_";
    private const string CATEGORIA_Caps = "Categoria";
    private const string DESCARTABLE_C = "DESCARTABLE_";
    private const string DESCARTABLE_Caps = "Descartable";
    private const string DESDE_C = "DESDE_";
    private const string DESDE_Caps = "Desde";
    private const string ESPOPUP_C = "ESPOPUP_";
    private const string ESPOPUP_Caps = "Espopup";
    private const string HASTA_C = "HASTA_";
    private const string HASTA_Caps = "Hasta";
    private const string NUEVA_VENTANA_C = "NUEVA_VENTANA_";
    private const string NUEVA_VENTANA_Caps = "Nueva ventana";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
    private const string SECCION_ORDEN_C = "SECCION_ORDEN_";
    private const string SECCION_ORDEN_Caps = "Seccion orden";
    private const string SECCION_TITULO_C = "SECCION_TITULO_";
    private const string SECCION_TITULO_Caps = "Seccion titulo";
}
}

namespace SylaVel
{
public partial class TIPMON
{
    /// <summary>
    /// The NOMBRE_ and NUMERO_ pairs, with captions Nombre and Numero, are repeated word for word
    /// in TIPOASIENTOS, TIPOCOM, TIPOCUEBANCO, TIPOIMAGENES, TIPOIMPRESION, TIPOMAQUINAS and
    /// TIPOMENSAJES. Each copy is private to its class.
    /// </summary>
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOASIENTOS
{
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOCHEQUERAS
{
    /// <summary>
    /// Like the other SylaVel classes here, TIPOCHEQUERAS lists its pairs in alphabetical order of
    /// column name, each column constant before its caption.
    /// </summary>
    private const string HBOTTO_C = "HBOTTO_";
    private const string HBOTTO_Caps = "Hbotto";
    private const string HLEFT_C = "HLEFT_";
    private const string HLEFT_Caps = "Hleft";
    private const string HRIGHT_C = "HRIGHT_";
    private const string HRIGHT_Caps = "Hright";
    private const string HTOP_C = "HTOP_";
    private const string HTOP_Caps = "Htop";
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
    private const string ORIENT_C = "ORIENT_";
    private const string ORIENT_Caps = "Orient";
    private const string TIPHOJ_C = "TIPHOJ_";
    private const string TIPHOJ_Caps = "Tiphoj";
    private const string XMLLAY_C = "XMLLAY_";
    private const string XMLLAY_Caps = "Xmllay";
}
}

namespace SylaVel
{
public partial class TIPOCOM
{
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOCUEBANCO
{
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOCUENTA
{
    /// <summary>
    /// TIPOCUENTA adds CUENTA_ and ESDEUD_ pairs ahead of the common NOMBRE_ and NUMERO_ pairs.
    /// </summary>
    private const string CUENTA_C = "CUENTA_";
    private const string CUENTA_Caps = "Cuenta";
    private const string ESDEUD_C = "ESDEUD_";
    private const string ESDEUD_Caps = "Esdeud";
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOIMAGENES
{
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOIMPRESION
{
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOMAQUINAS
{
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOMENSAJES
{
    private const string NOMBRE_C = "NOMBRE_";
    private const string NOMBRE_Caps = "Nombre";
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
}
}

namespace SylaVel
{
public partial class TIPOMONEDAS
{
    /// <summary>
    /// TIPOMONEDAS keeps NUMERO_ but has no NOMBRE_ pair, carrying NUMMON_, TIPO_ and VALOR_
    /// instead. Its TIPO_C is a column name, unlike the TIPO_INT32-style type-name constants in the
    /// FAE classes.
    /// </summary>
    private const string NUMERO_C = "NUMERO_";
    private const string NUMERO_Caps = "Numero";
    private const string NUMMON_C = "NUMMON_";
    private const string NUMMON_Caps = "Nummon";
    private const string TIPO_C = "TIPO_";
    private const string TIPO_Caps = "Tipo";
    private const string VALOR_C = "VALOR_";
    private const string VALOR_Caps = "Valor";
}
}
