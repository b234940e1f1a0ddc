/*
 * Picks icons for menu entries. GetIcon returns a FluentUI Icon object for a MenuItem, chosen by
 * whether it is a node and by its form name. NombreIcon returns an icon name string: first from a
 * fixed key table, then by matching keywords in an upper-cased display name, ending with "doc"
 * when nothing matches.
 */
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
        public Icon GetIcon(MenuItem menuItem)
        {
            // Items that are not nodes always get the folder icon, whatever their Nodo holds.
            if (!menuItem.EsNodo)
            {
                return new AppFolder();
            }

            // A node with no Nodo, or with an empty Formul, gets the bug icon.
            if (menuItem.Nodo == null || string.IsNullOrEmpty(menuItem.Nodo.Formul))
            {
                return new Bug();
            }

            Icon? icono = null;
            // ToUpper makes the match case-insensitive, so "Home" and "HOME" both give the Home
            // icon.
            switch (menuItem.Nodo.Formul.ToUpper())
            {
                case "HOME":
                    icono = new Home();
                    break;

                case "CATALOGO":
                case "PRODUCTOS":
                    icono = new BoxMultipleSearch();
                    break;
                case "CARRITO":
                    icono = new Cart();
                    break;
                case "CTACTE":
                    icono = new MoneyCalculator();
                    break;
                case "PEDIDOS":
                    icono = new DocumentBulletList();
                    break;
                case "FRMABMOBJ":
                    icono = new AppGeneric();
                    // Both checks run in order, so a Codigo containing both "VENDED" and "PARAME"
                    // ends up with Settings.
                    if (menuItem.Codigo.Contains("VENDED")) { icono = new PeopleCall(); };
                    if (menuItem.Codigo.Contains("PARAME")) { icono = new Settings(); };
                    break;
            }

            // Form names absent from the switch fall through to the generic app icon, so the
            // result is never null.
            if (icono == null)
            {
                icono = new AppGeneric();
            }

            return icono;
        }

        public string NombreIcon(string key, string nombre = "", string frm = "", int tipcom = 0, int presup = 0, string signo = "")
        {
            // "_nada_" is a sentinel meaning no match yet; the later steps test for it.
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
            // Exact key matches take priority over every name-based rule below.
            if (nombreIcon != "_nada_") return nombreIcon; //si encuentro me salgo

            //busco x el nombre del FRM
            string nombreMayus = nombre.ToUpper().Trim();
            string frmMayus = frm.ToUpper().Trim();


            // The chain is first-match-wins, so order matters. A name with both "TARJE" and
            // "VENTA" gets "tarjeta".
            if (nombreMayus.Contains("TARJE")) nombreIcon = "tarjeta";

            else if (nombreMayus.Contains("USUARIO")) nombreIcon = "user";
            else if (nombreMayus.Contains("CONSULTA"))
            {
                nombreIcon = "info";
                if (frmMayus == "FRMCONSULTACOM") nombreIcon = "libro";
                if (frmMayus == "FRMCONSULTALISTAPRECIOS") nombreIcon = "hand";
            }
            else if (key.StartsWith("SEC_")) { nombreIcon = "database"; }

            else if (nombreMayus.Contains("VENTA")) { nombreIcon = "ventas"; }                      // venta
            else if (nombreMayus.Contains("CLIENTE") || nombreMayus.Contains("PROVEEDOR")) { nombreIcon = "gente"; } //cliente proveduu

            else if (nombreMayus.Contains("PRECIO")) { nombreIcon = "precios"; }                    // listas de precio
            else if (nombreMayus.Contains("NO CONTABLES")) { nombreIcon = "nocon_venta"; }          // no contabl ventas
            else if (nombreMayus.Contains("CONTABLES")) { nombreIcon = "ventamas"; }                // contabl ventas
            else if (nombreMayus.Contains("COMPROB")) { nombreIcon = "movx1_"; }                    // comprobantes
            else if (nombreMayus.Contains("PRESUP")) { nombreIcon = "movx2_"; }                     // presupuest
            else if (nombreMayus.Contains("COBR")) { nombreIcon = "pesos"; }                        // cobros
            else if (nombreMayus.Contains("PAGO")) {  nombreIcon = "plata"; }                       //Pagos
            else if (nombreMayus.Contains("INFO")) {  nombreIcon = "info"; }                        //informes
            else if (nombreMayus.Contains("ARCHIV")) {nombreIcon = "archivo"; }                    //archivos
            else if (nombreMayus.Contains("LIQ")) {   nombreIcon = "calendar"; }                   // consolidaciones
            else if (nombreMayus.Contains("MOV"))  {  nombreIcon = "anota"; }                       //mov caja
            else if (nombreMayus.Contains("COMPRAS")) { nombreIcon = "compra"; }                    //compras

            else if (nombreMayus.Contains("ASIENT")) {nombreIcon = "asiento"; }                     // asientos contables 
            else if (nombreMayus.Contains("TESOR") || nombreMayus.Contains("FINAN")) { nombreIcon = "correr"; }                // tesoreria
            else if (nombreMayus.Contains("CONTAB")) { nombreIcon = "balance"; }                 // contabilidad
            else if (nombreMayus.Contains("TAREA")) { nombreIcon = "tools"; }                    //tareas
            else if (nombreMayus.Contains("TABLA")) { nombreIcon = "tools"; }                    // tablas basicas
            else if (nombreMayus.Contains("SISTEM") || nombreMayus.Contains("CONFI")) { nombreIcon = "settings"; }             // sistema configuracion
            // Names with no matching keyword, like an empty name with an unknown key, default to
            // "doc".
            if (nombreIcon == "_nada_")
            {
                return "doc";
            }
            return nombreIcon;
        }


    }
}
