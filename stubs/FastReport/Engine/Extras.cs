// Stand-in for the FastReport barcode, chart and table objects: they keep what the code sets on them.
using System;
using System.Collections.Generic;
using System.Drawing;
using FastReport.Data;

namespace FastReport.Barcode
{
    public class BarcodeBase
    {
    }

    public class BarcodeQR : BarcodeBase
    {
    }

    public class Barcode128 : BarcodeBase
    {
    }

    public class BarcodeEAN13 : BarcodeBase
    {
    }

    /// <summary>A barcode; the text stand-in prints its text.</summary>
    public class BarcodeObject : ReportComponentBase
    {
        public string Text { get; set; } = string.Empty;
        public BarcodeBase Barcode { get; set; } = new Barcode128();
        public bool ShowText { get; set; } = true;
        public bool AllowExpressions { get; set; } = true;
        public string DataColumn { get; set; } = string.Empty;
        public string Expression { get; set; } = string.Empty;
        public bool AutoSize { get; set; } = true;
        public float Zoom { get; set; } = 1f;
        public int Angle { get; set; }
    }
}

namespace FastReport.DataVisualization.Charting
{
    public enum SeriesChartType { Point, FastPoint, Bubble, Line, Spline, StepLine, FastLine, Bar, StackedBar, StackedBar100, Column, StackedColumn, StackedColumn100, Area, SplineArea, StackedArea, StackedArea100, Pie, Doughnut }
    public enum Docking { Top, Right, Bottom, Left }

    public class LabelStyle
    {
        public Font Font { get; set; }
        public int Angle { get; set; }
        public string Format { get; set; } = string.Empty;
        public bool Enabled { get; set; } = true;
    }

    public class Axis
    {
        public string Title { get; set; } = string.Empty;
        public Font TitleFont { get; set; }
        public double Interval { get; set; }
        public LabelStyle LabelStyle { get; set; } = new LabelStyle();
    }

    public class ChartArea3DStyle
    {
        public bool Enable3D { get; set; }
    }

    public class ChartArea
    {
        public ChartArea()
        {
            Axes = new[] { AxisX, AxisY, AxisX2, AxisY2 };
        }

        public ChartArea(string name) : this()
        {
            Name = name;
        }

        public string Name { get; set; } = string.Empty;
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
        public Axis AxisX2 { get; } = new Axis();
        public Axis AxisY2 { get; } = new Axis();
        public Axis[] Axes { get; }
        public ChartArea3DStyle Area3DStyle { get; } = new ChartArea3DStyle();
    }

    public class Legend
    {
        public Legend()
        {
        }

        public Legend(string name)
        {
            Name = name;
        }

        public string Name { get; set; } = string.Empty;
        public string Title { get; set; } = string.Empty;
        public Docking Docking { get; set; } = Docking.Right;
        public Font Font { get; set; }
        public bool Enabled { get; set; } = true;
    }

    public class Series
    {
        public string Name { get; set; } = string.Empty;
        public string ChartArea { get; set; } = string.Empty;
        public string Legend { get; set; } = string.Empty;
        public SeriesChartType ChartType { get; set; }
        public Font Font { get; set; }
        public int LabelAngle { get; set; }
    }

    public class Title
    {
        public string Text { get; set; } = string.Empty;
        public Font Font { get; set; }
    }

    /// <summary>The chart's areas, legends, series and titles.</summary>
    public class Chart
    {
        public List<ChartArea> ChartAreas { get; } = new List<ChartArea>();
        public List<Legend> Legends { get; } = new List<Legend>();
        public List<Series> Series { get; } = new List<Series>();
        public List<Title> Titles { get; } = new List<Title>();
    }
}

namespace FastReport.MSChart
{
    using FastReport.DataVisualization.Charting;

    /// <summary>One series of a chart object: where its X and Y values come from.</summary>
    public class MSChartSeries : Base
    {
        public Series SeriesSettings { get; } = new Series();
        public string XValue { get; set; } = string.Empty;
        public string YValue1 { get; set; } = string.Empty;
        public string Color { get; set; } = string.Empty;
        public string Label { get; set; } = string.Empty;
        public string Filter { get; set; } = string.Empty;
    }

    /// <summary>A chart; the text stand-in does not draw it.</summary>
    public class MSChartObject : ReportComponentBase
    {
        public Chart Chart { get; } = new Chart();
        public DataSourceBase DataSource { get; set; }
        public List<MSChartSeries> Series { get; } = new List<MSChartSeries>();
        public string Filter { get; set; } = string.Empty;

        public MSChartSeries AddSeries(SeriesChartType chartType)
        {
            var s = new MSChartSeries();
            s.SeriesSettings.ChartType = chartType;
            Series.Add(s);
            Chart.Series.Add(s.SeriesSettings);
            s.Parent = this;
            return s;
        }
    }
}

namespace FastReport.Table
{
    public class TableCell : TextObject
    {
        public int ColSpan { get; set; } = 1;
        public int RowSpan { get; set; } = 1;
    }

    public class TableRow : ComponentBase
    {
        public List<TableCell> Cells { get; } = new List<TableCell>();
        public bool AutoSize { get; set; }
    }

    public class TableColumn : ComponentBase
    {
        public bool AutoSize { get; set; }
    }

    /// <summary>A table of cells: each row prints as a line.</summary>
    public class TableObject : ReportComponentBase
    {
        public List<TableRow> Rows { get; } = new List<TableRow>();
        public List<TableColumn> Columns { get; } = new List<TableColumn>();
        /// <summary>
        /// ColumnCount and RowCount are plain numbers here, not tied to Columns or Rows, whereas
        /// setting them on FastReport's table adds or removes columns and rows.
        /// </summary>
        public int ColumnCount { get; set; }
        public int RowCount { get; set; }
    }
}
