// Stand-in for the FastReport data dictionary: the tables and views registered with a report, totals and parameters.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace FastReport.Data
{
    public enum TotalType { Sum, Min, Max, Avg, Count, CountDistinct }

    /// <summary>Anything of the dictionary: it has a name, an alias and may be enabled.</summary>
    public class DataComponentBase : Base
    {
        private string alias;

        public string Alias { get => string.IsNullOrEmpty(alias) ? Name : alias; set => alias = value; }
        public string ReferenceName { get; set; } = string.Empty;
        public bool Enabled { get; set; }
        public object Reference { get; set; }
    }

    public class Column : DataComponentBase
    {
        public ColumnCollection Columns { get; } = new ColumnCollection();
        public Type DataType { get; set; } = typeof(string);
        public ColumnFormat Format { get; set; }
        public bool Calculated { get; set; }
        public string Expression { get; set; } = string.Empty;
    }

    public enum ColumnFormat { Auto, General, Number, Currency, Date, Time, Percent, Boolean }
    public enum ColumnBindableControl { Text, RichText, Picture, CheckBox, Custom }

    public class ColumnCollection : List<Column>
    {
        public Column FindByName(string name) => Find(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
        public Column FindByAlias(string alias) => Find(c => string.Equals(c.Alias, alias, StringComparison.OrdinalIgnoreCase));
    }

    /// <summary>A table of rows: a registered DataTable or DataView.</summary>
    public class DataSourceBase : Column
    {
        internal object CurrentRowObject;

        /// <summary>The rows, in order: DataRowView items of a view, DataRow items of a table.</summary>
        internal virtual IEnumerable<object> Rows => Enumerable.Empty<object>();

        internal virtual object GetValue(object row, string column) => null;

        public int RowCount => Rows.Count();
        public object CurrentRow => CurrentRowObject;
        public int CurrentRowNo { get; internal set; }

        public void Init()
        {
            CurrentRowNo = 0;
            CurrentRowObject = Rows.FirstOrDefault();
        }

        public object this[string column] => CurrentRowObject == null ? null : GetValue(CurrentRowObject, column);
        public object this[Column column] => this[column.Name];
    }

    public class TableDataSource : DataSourceBase
    {
        private DataTable table;

        public DataTable Table
        {
            get => table;
            set
            {
                table = value;
                Columns.Clear();
                if (table == null) return;
                foreach (DataColumn c in table.Columns) Columns.Add(new Column { Name = c.ColumnName, DataType = c.DataType, Enabled = true });
            }
        }

        public string TableName { get; set; } = string.Empty;
        public string SelectCommand { get; set; } = string.Empty;

        internal override IEnumerable<object> Rows =>
            table == null ? Enumerable.Empty<object>() : table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted);

        internal override object GetValue(object row, string column)
        {
            var r = (DataRow)row;
            return r.Table.Columns.Contains(column) ? r[column] : null;
        }
    }

    public class ViewDataSource : DataSourceBase
    {
        private DataView view;

        public DataView View
        {
            get => view;
            set
            {
                view = value;
                Columns.Clear();
                if (view?.Table == null) return;
                foreach (DataColumn c in view.Table.Columns) Columns.Add(new Column { Name = c.ColumnName, DataType = c.DataType, Enabled = true });
            }
        }

        internal override IEnumerable<object> Rows => view == null ? Enumerable.Empty<object>() : view.Cast<DataRowView>();

        internal override object GetValue(object row, string column)
        {
            var r = (DataRowView)row;
            return r.DataView.Table.Columns.Contains(column) ? r[column] : null;
        }
    }

    public class DataSourceCollection : List<DataSourceBase>
    {
        public DataSourceBase FindByName(string name) => Find(d => string.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase));
        public DataSourceBase FindByAlias(string alias) => Find(d => string.Equals(d.Alias, alias, StringComparison.OrdinalIgnoreCase));
    }

    public class Relation : DataComponentBase
    {
        public string[] ParentColumns { get; set; } = new string[0];
        public string[] ChildColumns { get; set; } = new string[0];
    }

    public class RelationCollection : List<Relation>
    {
    }

    /// <summary>A sum, count, minimum, maximum or average of an expression over a band's rows.</summary>
    public class Total : DataComponentBase
    {
        public string Expression { get; set; } = string.Empty;
        public TotalType TotalType { get; set; }
        public DataBand Evaluator { get; set; }
        public BandBase PrintOn { get; set; }
        public object Value { get; internal set; }
    }

    public class TotalCollection : List<Total>
    {
        public Total FindByName(string name) => Find(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    public class Parameter : DataComponentBase
    {
        public Parameter()
        {
        }

        public Parameter(string name)
        {
            Name = name;
        }

        public object Value { get; set; }
        public Type DataType { get; set; } = typeof(string);
        public string Expression { get; set; } = string.Empty;
        public string Description { get; set; } = string.Empty;
        public ParameterCollection Parameters { get; } = new ParameterCollection();
    }

    public class ParameterCollection : List<Parameter>
    {
        public Parameter FindByName(string name) => Find(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    /// <summary>The report's data: registered sources, relations, totals and parameters.</summary>
    public class Dictionary : Base
    {
        public DataSourceCollection DataSources { get; } = new DataSourceCollection();
        public RelationCollection Relations { get; } = new RelationCollection();
        public TotalCollection Totals { get; } = new TotalCollection();
        public ParameterCollection Parameters { get; } = new ParameterCollection();

        public override void AddChild(Base child)
        {
            switch (child)
            {
                case Total t: if (!Totals.Contains(t)) Totals.Add(t); break;
                case Parameter p: if (!Parameters.Contains(p)) Parameters.Add(p); break;
                case Relation r: if (!Relations.Contains(r)) Relations.Add(r); break;
                case DataSourceBase d: if (!DataSources.Contains(d)) DataSources.Add(d); break;
            }
        }

        public override void RemoveChild(Base child)
        {
            switch (child)
            {
                case Total t: Totals.Remove(t); break;
                case Parameter p: Parameters.Remove(p); break;
                case Relation r: Relations.Remove(r); break;
                case DataSourceBase d: DataSources.Remove(d); break;
            }
        }

        /// <summary>The data source, total or parameter of that alias or name.</summary>
        public DataComponentBase FindByAlias(string alias)
        {
            return (DataComponentBase)DataSources.FindByAlias(alias) ?? Totals.FindByName(alias) ?? (DataComponentBase)Parameters.FindByName(alias);
        }

        public Base FindByName(string name)
        {
            return (Base)DataSources.FindByName(name) ?? Totals.FindByName(name) ?? (Base)Parameters.FindByName(name);
        }

        public void Clear()
        {
            DataSources.Clear();
            Relations.Clear();
            Totals.Clear();
            Parameters.Clear();
        }

        /// <summary>Registers the table under the name, replacing what stood under it.</summary>
        internal DataSourceBase Register(DataTable table, string name)
        {
            var existing = DataSources.FindByName(name) ?? DataSources.FindByAlias(name);
            if (existing is ViewDataSource ev && table != null)
            {
                ev.View = table.DefaultView;
                return ev;
            }
            var ds = existing as TableDataSource ?? new TableDataSource { Name = name };
            ds.Table = table;
            ds.TableName = table?.TableName ?? name;
            if (!DataSources.Contains(ds)) DataSources.Add(ds);
            ds.Parent = this;
            return ds;
        }

        internal DataSourceBase Register(DataView view, string name)
        {
            var existing = DataSources.FindByName(name) ?? DataSources.FindByAlias(name);
            if (existing is TableDataSource et && view != null)
            {
                et.Table = view.ToTable(name);
                return et;
            }
            var ds = existing as ViewDataSource ?? new ViewDataSource { Name = name };
            ds.View = view;
            if (!DataSources.Contains(ds)) DataSources.Add(ds);
            ds.Parent = this;
            return ds;
        }
    }
}
