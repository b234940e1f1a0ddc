// The columns of a table class by name (Tabla.Fields), as the desktop forms read them: Fields.NUMERO_.Name, Fields.Nombre.Name.
using System.Dynamic;

namespace SylaVel
{
    public abstract partial class Tabla
    {
        /// <summary>
        /// The table's columns as members: Fields.NUMERO_ is the column NUMERO_, and a member
        /// written as a word (Fields.Nombre) is the column of that word in capitals with the
        /// trailing underscore (NOMBRE_). Read late-bound from the forms.
        /// </summary>
        public object Fields { get { return new CamposTabla(this); } }

        /// <summary>One column of a table class: its name and its caption.</summary>
        public sealed class Campo
        {
            public Campo(string name, string description) { Name = name; Description = description; }
            public string Name { get; }
            public string Description { get; }
            public override string ToString() { return Name; }
        }

        private sealed class CamposTabla : DynamicObject
        {
            private readonly Tabla tabla;
            public CamposTabla(Tabla t) { tabla = t; }

            public override bool TryGetMember(GetMemberBinder binder, out object result)
            {
                string nombre = binder.Name;
                if (!tabla.Columns.Contains(nombre))
                {
                    string enMayusculas = nombre.ToUpperInvariant().TrimEnd('_') + "_";
                    if (tabla.Columns.Contains(enMayusculas)) nombre = enMayusculas;
                }
                var columna = tabla.Columns.Contains(nombre) ? tabla.Columns[nombre] : null;
                result = columna == null ? new Campo(nombre, nombre) : new Campo(columna.ColumnName, columna.Caption);
                return true;
            }
        }
    }
}
