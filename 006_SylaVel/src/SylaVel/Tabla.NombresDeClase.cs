// Names of columns, tables, types and captions that the table classes read.
using System;
using System.Collections.Generic;

namespace SylaVel
{
    public abstract partial class Tabla
    {
        /// <summary>
        /// Each of these properties is evaluated again on every read. It returns the entry stored
        /// under its own name for the runtime class of the instance. So C1 on a VAR_TIPO object
        /// yields "NUMERO_", while on a USUXGRU or VAR_TEMP object it yields "C1". Reading a
        /// property whose name is absent from that class's entry throws; for example, CA works only
        /// on VEHICULOS.
        /// </summary>
        protected string C1 => NombreDeClase("C1");
        /// <summary>
        /// In most entries, a name with an extra trailing C returns the caption for the column of
        /// the same stem. For VAR_TIPO, C1 gives "NUMERO_" and C1C gives "Numero". Only VAR_TIPO
        /// and VEHICULOS define C1C.
        /// </summary>
        protected string C1C => NombreDeClase("C1C");
        protected string CA => NombreDeClase("CA");
        protected string CAC => NombreDeClase("CAC");
        protected string CART => NombreDeClase("CART");
        protected string CARTC => NombreDeClase("CARTC");
        /// <summary>
        /// CC is listed only under VEHXTRA, where it maps to the text "CC" itself; on any other
        /// table class this property throws.
        /// </summary>
        protected string CC => NombreDeClase("CC");
        protected string CCL => NombreDeClase("CCL");
        protected string CCLC => NombreDeClase("CCLC");
        protected string CCT => NombreDeClase("CCT");
        protected string CCTC => NombreDeClase("CCTC");
        protected string CD => NombreDeClase("CD");
        protected string CDC => NombreDeClase("CDC");
        protected string CDF => NombreDeClase("CDF");
        protected string CDFC => NombreDeClase("CDFC");
        protected string CDL => NombreDeClase("CDL");
        protected string CDLC => NombreDeClase("CDLC");
        protected string CGA => NombreDeClase("CGA");
        protected string CGAC => NombreDeClase("CGAC");
        protected string CGD => NombreDeClase("CGD");
        protected string CGDC => NombreDeClase("CGDC");
        protected string CID => NombreDeClase("CID");
        protected string CIDC => NombreDeClase("CIDC");
        protected string CITR => NombreDeClase("CITR");
        protected string CITRC => NombreDeClase("CITRC");
        /// <summary>
        /// CKL appears under USUXGRU and VALORES_ADICIONALES, both mapping to "CKL". CKLC exists
        /// only in VALORES_ADICIONALES and maps to "CKLC" rather than to a capitalized caption, so
        /// the C-suffix pattern does not hold for it.
        /// </summary>
        protected string CKL => NombreDeClase("CKL");
        protected string CKLC => NombreDeClase("CKLC");
        protected string CMD => NombreDeClase("CMD");
        protected string CMDC => NombreDeClase("CMDC");
        /// <summary>
        /// CMOO and CNM carry the same column value, "NUMINT_", but in different entries. CMOO is
        /// defined only for VENCIMIENTOS_X_VTA and CNM only for VALORES_ADICIONALES, so neither
        /// class can read the other's property.
        /// </summary>
        protected string CMOO => NombreDeClase("CMOO");
        protected string CMOOC => NombreDeClase("CMOOC");
        protected string CMR => NombreDeClase("CMR");
        protected string CMRC => NombreDeClase("CMRC");
        protected string CMV => NombreDeClase("CMV");
        protected string CMVC => NombreDeClase("CMVC");
        /// <summary>
        /// CN returns "NOMBRE_" for VAR_TIPO but "CN" for VEHXTRA; the other five entries lack it.
        /// </summary>
        protected string CN => NombreDeClase("CN");
        protected string CNC => NombreDeClase("CNC");
        protected string CNH => NombreDeClase("CNH");
        protected string CNHC => NombreDeClase("CNHC");
        protected string CNHV => NombreDeClase("CNHV");
        protected string CNM => NombreDeClase("CNM");
        protected string CNMC => NombreDeClase("CNMC");
        protected string CNR => NombreDeClase("CNR");
        protected string CNRC => NombreDeClase("CNRC");
        protected string CNRK => NombreDeClase("CNRK");
        protected string CP => NombreDeClase("CP");
        protected string CPA => NombreDeClase("CPA");
        protected string CPAC => NombreDeClase("CPAC");
        /// <summary>
        /// The same short name can stand for unrelated values. CPC is the column "PATCHA_" for
        /// VEHICULOS but the caption "Priori" for VALORES_ADICIONALES and VENCIMIENTOS_X_VTA. Code
        /// shared across table classes must not assume a fixed meaning for it.
        /// </summary>
        protected string CPC => NombreDeClase("CPC");
        protected string CPCC => NombreDeClase("CPCC");
        protected string CPE => NombreDeClase("CPE");
        protected string CPEC => NombreDeClase("CPEC");
        protected string CPR => NombreDeClase("CPR");
        protected string CPRC => NombreDeClase("CPRC");
        protected string CPZ => NombreDeClase("CPZ");
        protected string CPZC => NombreDeClase("CPZC");
        protected string CR => NombreDeClase("CR");
        protected string CRC => NombreDeClase("CRC");
        protected string CROL => NombreDeClase("CROL");
        /// <summary>
        /// CS is present in every entry except USUXGRU and VEHXTRA, so reading it on those two
        /// throws.
        /// </summary>
        protected string CS => NombreDeClase("CS");
        protected string CSG => NombreDeClase("CSG");
        protected string CSGC => NombreDeClase("CSGC");
        protected string CSR => NombreDeClase("CSR");
        protected string CSRC => NombreDeClase("CSRC");
        /// <summary>
        /// In each of the seven entries, CT holds the same string as that entry's key, so CT equals
        /// GetType().Name for every listed class.
        /// </summary>
        protected string CT => NombreDeClase("CT");
        protected string CTCS => NombreDeClase("CTCS");
        protected string CTP => NombreDeClase("CTP");
        protected string CTPC => NombreDeClase("CTPC");
        protected string CTPR => NombreDeClase("CTPR");
        protected string CTPRC => NombreDeClase("CTPRC");
        /// <summary>
        /// CV1 through CV10 exist only under VAR_TEMP, mapping to "V1_" through "V10_", and have no
        /// caption counterparts. CV10 sits after CV1 because the members are sorted as text.
        /// </summary>
        protected string CV1 => NombreDeClase("CV1");
        protected string CV10 => NombreDeClase("CV10");
        protected string CV2 => NombreDeClase("CV2");
        protected string CV3 => NombreDeClase("CV3");
        protected string CV4 => NombreDeClase("CV4");
        protected string CV5 => NombreDeClase("CV5");
        protected string CV6 => NombreDeClase("CV6");
        protected string CV7 => NombreDeClase("CV7");
        protected string CV8 => NombreDeClase("CV8");
        protected string CV9 => NombreDeClase("CV9");
        protected string CVCAN => NombreDeClase("CVCAN");
        protected string CVCANC => NombreDeClase("CVCANC");
        protected string CVD => NombreDeClase("CVD");
        protected string CVDC => NombreDeClase("CVDC");
        protected string CVKIL => NombreDeClase("CVKIL");
        protected string CVKILC => NombreDeClase("CVKILC");
        protected string CVL => NombreDeClase("CVL");
        protected string CVLC => NombreDeClase("CVLC");
        protected string CVP => NombreDeClase("CVP");
        protected string CVPC => NombreDeClase("CVPC");
        /// <summary>
        /// CZN and CZNC are defined only for VALORES_ADICIONALES, as "ZONA_" and "Zona".
        /// </summary>
        protected string CZN => NombreDeClase("CZN");
        protected string CZNC => NombreDeClase("CZNC");

        /// <summary>The names that each of these table classes reads from the base by the same short name.</summary>
        private static readonly Dictionary<string, Dictionary<string, string>> NombresDeClase = new Dictionary<string, Dictionary<string, string>>
        {
            ["USUXGRU"] = new Dictionary<string, string>
            {
                ["C1"] = "C1",
                ["CGD"] = "GRUPO_",
                ["CGDC"] = "Grupo",
                ["CID"] = "USUARI_",
                ["CIDC"] = "Usuari",
                ["CKL"] = "CKL",
                ["CROL"] = "CROL",
                ["CT"] = "USUXGRU",
            },
            ["VALORES_ADICIONALES"] = new Dictionary<string, string>
            {
                ["CART"] = "CODART_",
                ["CARTC"] = "Codart",
                ["CCL"] = "CLIENT_",
                ["CCLC"] = "Client",
                ["CCT"] = "CATEGO_",
                ["CCTC"] = "Catego",
                ["CGA"] = "GENART_",
                ["CGAC"] = "Genart",
                ["CITR"] = "INTEGR_",
                ["CITRC"] = "Integr",
                ["CKL"] = "CKL",
                ["CKLC"] = "CKLC",
                ["CMD"] = "MODELO_",
                ["CMDC"] = "Modelo",
                ["CNM"] = "NUMINT_",
                ["CNMC"] = "Numint",
                ["CP"] = "PRIORI_",
                ["CPC"] = "Priori",
                ["CPR"] = "LISPRE_",
                ["CPRC"] = "Lispre",
                ["CS"] = "",
                ["CSR"] = "SUBRUB_",
                ["CSRC"] = "Subrub",
                ["CT"] = "VALORES_ADICIONALES",
                ["CTPR"] = "TIPPRO_",
                ["CTPRC"] = "Tippro",
                ["CVCAN"] = "VALCAN_",
                ["CVCANC"] = "Valcan",
                ["CVD"] = "VENDED_",
                ["CVDC"] = "Vended",
                ["CVKIL"] = "VALKIL_",
                ["CVKILC"] = "Valkil",
                ["CVP"] = "PORCEN_",
                ["CVPC"] = "Porcen",
                ["CZN"] = "ZONA_",
                ["CZNC"] = "Zona",
            },
            ["VAR_TEMP"] = new Dictionary<string, string>
            {
                ["C1"] = "C1",
                ["CD"] = "DESCRI_",
                ["CDC"] = "Descri",
                ["CID"] = "ID_",
                ["CIDC"] = "Id",
                ["CS"] = "",
                ["CT"] = "VAR_TEMP",
                ["CTCS"] = "CTCS",
                ["CTP"] = "TIPO_",
                ["CTPC"] = "Tipo",
                ["CV1"] = "V1_",
                ["CV10"] = "V10_",
                ["CV2"] = "V2_",
                ["CV3"] = "V3_",
                ["CV4"] = "V4_",
                ["CV5"] = "V5_",
                ["CV6"] = "V6_",
                ["CV7"] = "V7_",
                ["CV8"] = "V8_",
                ["CV9"] = "V9_",
            },
            ["VAR_TIPO"] = new Dictionary<string, string>
            {
                ["C1"] = "NUMERO_",
                ["C1C"] = "Numero",
                ["CN"] = "NOMBRE_",
                ["CNC"] = "Nombre",
                ["CS"] = "",
                ["CT"] = "VAR_TIPO",
            },
            ["VEHICULOS"] = new Dictionary<string, string>
            {
                ["C1"] = "NUMERO_",
                ["C1C"] = "Numero",
                ["CA"] = "ANO_",
                ["CAC"] = "Ano",
                ["CD"] = "DESCRI_",
                ["CDC"] = "Descri",
                ["CDF"] = "REMDEF_",
                ["CDFC"] = "Remdef",
                ["CMV"] = "MOVIL_",
                ["CMVC"] = "Movil",
                ["CPA"] = "PATALO_",
                ["CPAC"] = "Patalo",
                ["CPC"] = "PATCHA_",
                ["CPCC"] = "Patcha",
                ["CPE"] = "PESTOT_",
                ["CPEC"] = "Pestot",
                ["CPZ"] = "POLIZA_",
                ["CPZC"] = "Poliza",
                ["CS"] = "",
                ["CSG"] = "SEGURO_",
                ["CSGC"] = "Seguro",
                ["CT"] = "VEHICULOS",
                ["CVL"] = "VOLTOT_",
                ["CVLC"] = "Voltot",
            },
            ["VEHXTRA"] = new Dictionary<string, string>
            {
                ["CC"] = "CC",
                ["CN"] = "CN",
                ["CNH"] = "NUMVEH_",
                ["CNHC"] = "Numveh",
                ["CNHV"] = "CNHV",
                ["CNR"] = "NUMTRA_",
                ["CNRC"] = "Numtra",
                ["CNRK"] = "CNRK",
                ["CT"] = "VEHXTRA",
            },
            ["VENCIMIENTOS_X_VTA"] = new Dictionary<string, string>
            {
                ["CART"] = "CODART_",
                ["CARTC"] = "Codart",
                ["CCL"] = "CLIENT_",
                ["CCLC"] = "Client",
                ["CCT"] = "CATEGO_",
                ["CCTC"] = "Catego",
                ["CDL"] = "DIAS_",
                ["CDLC"] = "Dias",
                ["CMOO"] = "NUMINT_",
                ["CMOOC"] = "Numint",
                ["CMR"] = "MARCA_",
                ["CMRC"] = "Marca",
                ["CP"] = "PRIORI_",
                ["CPC"] = "Priori",
                ["CR"] = "RUBRO_",
                ["CRC"] = "Rubro",
                ["CS"] = "",
                ["CSR"] = "SUBRUB_",
                ["CSRC"] = "Subrub",
                ["CT"] = "VENCIMIENTOS_X_VTA",
            },
        };

        /// <summary>
        /// Both lookups use the Dictionary indexer, which throws KeyNotFoundException when a key is
        /// missing instead of returning null. A new table subclass therefore needs an entry keyed
        /// by its exact class name. A property read by a class needs its key in that class's entry.
        /// </summary>
        private string NombreDeClase(string clave)
        {
            // GetType().Name is the simple name of the most derived type, without namespace. A
            // class derived from one of these under another name finds no entry, even though its
            // base is listed. The outer dictionary uses the default string comparer, so the match
            // is case-sensitive.
            return NombresDeClase[GetType().Name][clave];
        }
    }
}
