/*
 * Menu tree models: MenuItem nests through its Hijos list and may point to a Nodo, while Nodo and
 * Rama are flat records whose links (CodRam, Padre) are plain strings that nothing here resolves.
 */
using Comunes.Models.Menu;
using System.Collections.Generic;

namespace Comunes.Models.Menu
{
    public class MenuItem
    {
        public string Codigo { get; set; }
        public string Texto { get; set; }
        /// <summary>
        /// EsNodo exists both here and on Nodo; nothing here keeps the two values equal.
        /// </summary>
        public bool EsNodo { get; set; }
        public Nodo Nodo { get; set; }
        public string Href { get; set; }
        /// <summary>
        /// Not initialized, so a new item's Hijos is null rather than empty; a recursive walk has
        /// to stop on either.
        /// </summary>
        public List<MenuItem> Hijos { get; set; }
    }
    public class Nodo
    {
        public string Codigo { get; set; }
        public string Descri { get; set; }
        public string CodRam { get; set; }
        public string Label { get; set; }
        public bool EsNodo { get; set; }
        public string Formul { get; set; }
        public string Parame { get; set; }
        public string Image1 { get; set; }
        public string Image2 { get; set; }
        public bool Oculta { get; set; }
        public int Permis { get; set; }
        public string TipCom { get; set; }  
        public int Presup { get; set; }
        public string Signo { get; set; }
        public string Edicio { get; set; }
        public string Config { get; set; }
    }
    public class Rama
    {
        public string Codigo { get; set; }
        public string Label { get; set; }
        public string Padre { get; set; }
        public string Image1 { get; set; }
        public string Image2 { get; set; }
        public bool Oculta { get; set; }
    }
}
