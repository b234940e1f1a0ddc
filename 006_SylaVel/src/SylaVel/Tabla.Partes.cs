// Names of columns, tables, types and captions that the table classes read: written plainly from the table classes.
using System;

public partial class FAE_MEDIAS
{
    private const string name1 = "NUMERO_";
    private const string name10 = "DC_";
    private const string name11 = "KGDECO_";
    private const string name12 = "DESTIN_";
    private const string name13 = "PREKG_";
    private const string name14 = "SUBTOT_";
    private const string name15 = "FLETE_";
    private const string name16 = "COSCUA_";
    private const string name17 = "TOTAL_";
    private const string name2 = "FAENA_";
    private const string name2000 = "FAE_MEDIAS";
    private const string name2001 = "Numero";
    private const string name2002 = "Faena";
    private const string name2003 = "Tropa";
    private const string name2004 = "Correl";
    private const string name2005 = "Garron";
    private const string name2006 = "Kilos";
    private const string name2007 = "Tipifi";
    private const string name2008 = "Clase";
    private const string name2009 = "Gordur";
    private const string name2010 = "Dc";
    private const string name2011 = "Kgdeco";
    private const string name2012 = "Destin";
    private const string name2013 = "Prekg";
    private const string name2014 = "Subtot";
    private const string name2015 = "Flete";
    private const string name2016 = "Coscua";
    private const string name2017 = "Total";
    private const string name2018 = "name2018";
    private const string name2019 = "name2019";
    private const string name3 = "TROPA_";
    private const string name4 = "CORREL_";
    private const string name5 = "GARRON_";
    private const string name50000 = "System.Int32";
    private const string name50001 = "System.Decimal";
    private const string name50002 = "System.String";
    private const string name50003 = "System.Int16";
    private const string name6 = "KILOS_";
    private const string name7 = "TIPIFI_";
    private const string name8 = "CLASE_";
    private const string name9 = "GORDUR_";
}

public partial class FAE_PARAM
{
    private const string name1 = "NUMERO_";
    private const string name10 = "TARCUA_";
    private const string name11 = "BASCUA_";
    private const string name12 = "TCUSD_";
    private const string name13 = "OBSERV_";
    private const string name14 = "USUCAR_";
    private const string name15 = "FECCAR_";
    private const string name2 = "VIGDES_";
    private const string name2001 = "Numero";
    private const string name2020 = "FAE_PARAM";
    private const string name2021 = "Vigdes";
    private const string name2022 = "Modcom";
    private const string name2023 = "Partip";
    private const string name2024 = "Parpie";
    private const string name2025 = "Flebas";
    private const string name2026 = "Flekm";
    private const string name2027 = "Kms";
    private const string name2028 = "Parmo";
    private const string name2029 = "Tarcua";
    private const string name2030 = "Bascua";
    private const string name2031 = "Tcusd";
    private const string name2032 = "Observ";
    private const string name2033 = "Usucar";
    private const string name2034 = "Feccar";
    private const string name2035 = "name2035";
    private const string name3 = "MODCOM_";
    private const string name4 = "PARTIP_";
    private const string name5 = "PARPIE_";
    private const string name50000 = "System.Int32";
    private const string name50001 = "System.Decimal";
    private const string name50002 = "System.String";
    private const string name50003 = "System.Int16";
    private const string name50004 = "System.DateTime";
    private const string name6 = "FLEBAS_";
    private const string name7 = "FLEKM_";
    private const string name8 = "KMS_";
    private const string name9 = "PARMO_";
}

public partial class FAE_PEDIDOS
{
    private const string name1 = "NUMERO_";
    private const string name10 = "MEDTOT_";
    private const string name11 = "PROMAN_";
    private const string name12 = "USUCAR_";
    private const string name13 = "FECCAR_";
    private const string name14 = "USUMOD_";
    private const string name15 = "FECMOD_";
    private const string name16 = "ESVIRT_";
    private const string name2 = "PLANFA_";
    private const string name2001 = "Numero";
    private const string name2033 = "Usucar";
    private const string name2034 = "Feccar";
    private const string name2035 = "name2035";
    private const string name2036 = "FAE_PEDIDOS";
    private const string name2037 = "Planfa";
    private const string name2038 = "Deposi";
    private const string name2039 = "Medent";
    private const string name2040 = "Cuarte";
    private const string name2041 = "Costil";
    private const string name2042 = "Pulpas";
    private const string name2043 = "Carech";
    private const string name2044 = "Caresh";
    private const string name2045 = "Medtot";
    private const string name2046 = "Proman";
    private const string name2047 = "Usumod";
    private const string name2048 = "Fecmod";
    private const string name2049 = "Esvirt";
    private const string name2050 = "name2050";
    private const string name2051 = "name2051";
    private const string name3 = "DEPOSI_";
    private const string name4 = "MEDENT_";
    private const string name5 = "CUARTE_";
    private const string name50000 = "System.Int32";
    private const string name50002 = "System.String";
    private const string name50003 = "System.Int16";
    private const string name50004 = "System.DateTime";
    private const string name6 = "COSTIL_";
    private const string name7 = "PULPAS_";
    private const string name8 = "CARECH_";
    private const string name9 = "CARESH_";
}

public partial class FAE_PED_STOCK
{
    private const string name1 = "NUMERO_";
    private const string name2 = "SEMANA_";
    private const string name2001 = "Numero";
    private const string name2033 = "Usucar";
    private const string name2034 = "Feccar";
    private const string name2035 = "name2035";
    private const string name2038 = "Deposi";
    private const string name2050 = "name2050";
    private const string name2053 = "FAE_PED_STOCK";
    private const string name2054 = "Semana";
    private const string name2055 = "Articu";
    private const string name2056 = "Cantid";
    private const string name2057 = "Diaent";
    private const string name2059 = "name2059";
    private const string name2060 = "name2060";
    private const string name2062 = "name2062";
    private const string name3 = "DEPOSI_";
    private const string name4 = "ARTICU_";
    private const string name5 = "CANTID_";
    private const string name50000 = "System.Int32";
    private const string name50002 = "System.String";
    private const string name50003 = "System.Int16";
    private const string name50004 = "System.DateTime";
    private const string name6 = "DIAENT_";
    private const string name7 = "USUCAR_";
    private const string name8 = "FECCAR_";
}

public partial class REGLASCOMPRO
{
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
