using Comunes.Extensiones;
using Comunes.MisExtensiones;
using Comunes.Models.Menu;
using Comunes.Seguridad;
using Microsoft.Extensions.Options;
using Microsoft.FluentUI.AspNetCore.Components;
using Microsoft.FluentUI.AspNetCore.Components.Icons;
using static Microsoft.FluentUI.AspNetCore.Components.Icons.Regular.Size24;
using System;
using System.Linq;
using System.Security.Claims;
using System.Security.Principal;
using static System.Net.WebRequestMethods;

namespace SabioWeb.Shared.Services
{
    public class IconService
    {
        /// <summary>
        /// Picks a Fluent icon for a menu entry. Entries that are not nodes get a folder icon, and
        /// nodes without a Formul value get the bug icon.
        /// </summary>
        public Icon GetIcon(MenuItem menuItem)
        {
            if (!menuItem.EsNodo)
            {
                return new AppFolder();
            }

            if (menuItem.Nodo == null || string.IsNullOrEmpty(menuItem.Nodo.Formul))
            {
                return new Bug();
            }

            Icon? icon1 = null;
            // ToUpper makes the match case-insensitive, so "home" and "Home" both give Home. A
            // value with no matching case falls back to AppGeneric below.
            switch (menuItem.Nodo.Formul.ToUpper())
            {
                case "HOME":
                    icon1 = new Home();
                    break;

                case "CATALOGO":
                case "PRODUCTOS":
                    icon1 = new BoxMultipleSearch();
                    break;
                case "CARRITO":
                    icon1 = new Cart();
                    break;
                case "CTACTE":
                    icon1 = new MoneyCalculator();
                    break;
                case "PEDIDOS":
                    icon1 = new DocumentBulletList();
                    break;
                case "FRMABMOBJ":
                    icon1 = new AppGeneric();
                    // Both checks run in order, so a Codigo containing both VENDED and PARAME ends
                    // with Settings.
                    if (menuItem.Codigo.Contains("VENDED")) { icon1 = new PeopleCall(); };
                    if (menuItem.Codigo.Contains("PARAME")) { icon1 = new Settings(); };
                    break;
            }

            if (icon1 == null)
            {
                icon1 = new AppGeneric();
            }

            return icon1;
        }

        /// <summary>
        /// Returns an icon name string. The key is tried first, then the name, the frm and the key
        /// prefix, and the first match wins. The default is "doc". tipcom, presup and signo do not
        /// change the result.
        /// </summary>
        public string NombreIcon(string key, string nombre = "", string frm = "", int tipcom = 0, int presup = 0, string signo = "")
        {
            var nombreIcon = "_nada_";
            switch (key)
            {
                case "btnEditConn": nombreIcon = "editconnex"; break;
                case "btnBorraConn": nombreIcon = "borrarconex"; break;
                case "btnNuevaConn": nombreIcon = "nuevaconex"; break;
                case "btnImportConn": nombreIcon = "copiar"; break;
                case "btnNuevaBase": nombreIcon = "sql"; break;
                case "btnLogin": nombreIcon = "user"; break;
                case "TRANSAC": nombreIcon = "subebaja"; break;
                case "NOVEDAD": nombreIcon = "plata"; break;
                case "CAE": nombreIcon = "doc"; break;
                case "EXPORT": nombreIcon = "info"; break;
                case "IMPORT": nombreIcon = "guardar"; break;
                case "BACKUP": nombreIcon = "database"; break;
                case "MAIL": nombreIcon = "email"; break;
            }
            // "_nada_" marks that no key matched. It is never returned, because the end of the
            // method maps it to "doc".
            if (nombreIcon != "_nada_") return nombreIcon; //si encuentro me salgo

            //busco x el nombre del FRM
            string N = nombre.ToUpper().Trim();
            string F = frm.ToUpper().Trim();


            // The order of the checks decides ties. For example "VENTAS NO CONTABLES" matches
            // VENTA first and gets "ventas". "NO CONTABLES" has to stay above "CONTABLES", or it
            // would become "ventamas".
            string C = N;
            if (N.Contains("TARJE")) nombreIcon = "tarjeta";

            else if (N.Contains("USUARIO")) nombreIcon = "user";
            else if (N.Contains("CONSULTA"))
            {
                nombreIcon = "info";
                // The form name only refines the icon for names that contain CONSULTA. Any other
                // form keeps "info".
                if (F == "FRMCONSULTACOM") nombreIcon = "libro";
                if (F == "FRMCONSULTALISTAPRECIOS") nombreIcon = "hand";
            }
            else if (key.StartsWith("SEC_")) { nombreIcon = "database"; }

            else if (C.Contains("VENTA")) { nombreIcon = "ventas"; }                      // venta
            else if (C.Contains("CLIENTE") || C.Contains("PROVEEDOR")) { nombreIcon = "gente"; } //cliente proveduu

            else if (C.Contains("PRECIO")) { nombreIcon = "precios"; }                    // listas de precio
            else if (C.Contains("NO CONTABLES")) { nombreIcon = "nocon_venta"; }          // no contabl ventas
            else if (C.Contains("CONTABLES")) { nombreIcon = "ventamas"; }                // contabl ventas
            else if (C.Contains("COMPROB")) { nombreIcon = "movx1_"; }                    // comprobantes
            else if (C.Contains("PRESUP")) { nombreIcon = "movx2_"; }                     // presupuest
            else if (C.Contains("COBR")) { nombreIcon = "pesos"; }                        // cobros
            else if (C.Contains("PAGO")) {  nombreIcon = "plata"; }                       //Pagos
            else if (C.Contains("INFO")) {  nombreIcon = "info"; }                        //informes
            else if (C.Contains("ARCHIV")) {nombreIcon = "archivo"; }                    //archivos
            else if (C.Contains("LIQ")) {   nombreIcon = "calendar"; }                   // consolidaciones
            else if (C.Contains("MOV"))  {  nombreIcon = "anota"; }                       //mov caja
            else if (C.Contains("COMPRAS")) { nombreIcon = "compra"; }                    //compras

            else if (C.Contains("ASIENT")) {nombreIcon = "asiento"; }                     // asientos contables 
            else if (C.Contains("TESOR") || C.Contains("FINAN")) { nombreIcon = "correr"; }                // tesoreria
            else if (C.Contains("CONTAB")) { nombreIcon = "balance"; }                 // contabilidad
            else if (C.Contains("TAREA")) { nombreIcon = "tools"; }                    //tareas
            else if (C.Contains("TABLA")) { nombreIcon = "tools"; }                    // tablas basicas
            else if (C.Contains("SISTEM") || C.Contains("CONFI")) { nombreIcon = "settings"; }             // sistema configuracion
            // Nothing matched the key or the name, so the generic "doc" icon is used.
            if (nombreIcon == "_nada_")
            {
                return "doc";
            }
            return nombreIcon;
        }


    }
}
