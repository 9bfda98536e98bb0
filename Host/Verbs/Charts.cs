using System;
using System.Data;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using PELMEVEL.Reporting.Charts;

namespace Host
{
    static partial class Program
    {
        /// <summary>chart TYPE DATA.csv OUT.png [WIDTH HEIGHT]: 006's chart engine renders DATA (a header row, then rows of a
        /// legend and numbers; each row a series) as a chart of TYPE (BarChart2D, PieChart3D, XYLineChart2D, ...) to a PNG.</summary>
        static int Verb_chart(string[] args)
        {
            var type = (ChartType)Enum.Parse(typeof(ChartType), args[0], true);
            var chart = (Chart)Activator.CreateInstance(typeof(Chart).Assembly.GetType("PELMEVEL.Reporting.Charts." + type), "");
            chart.ChartDimensions.Width = args.Length > 4 ? float.Parse(args[3]) : 640;
            chart.ChartDimensions.Height = args.Length > 4 ? float.Parse(args[4]) : 480;
            chart.ChartMainTitle.Text = Path.GetFileNameWithoutExtension(args[1]);
            chart.ChartDataSource.UseEachRowAsSet = true;
            chart.ChartDataSource.UseFirstColumnAsIslandLegend = true;
            chart.ChartDataSource.Source = ChartCsv(args[1]);
            chart.RenderChart(ImageFormat.Png, args[2]);
            Console.WriteLine(type + ": " + args[2] + " " + new FileInfo(args[2]).Length + " bytes");
            return 0;
        }

        /// <summary>A CSV file as a DataTable: the first column text, the others numbers.</summary>
        public static DataTable ChartCsv(string path)
        {
            var lines = File.ReadAllLines(path).Where(l => l.Trim().Length > 0).ToArray();
            var table = new DataTable(Path.GetFileNameWithoutExtension(path));
            var head = lines[0].Split(',');
            for (int i = 0; i < head.Length; i++) table.Columns.Add(head[i].Trim(), i == 0 ? typeof(string) : typeof(double));
            foreach (var line in lines.Skip(1))
                table.Rows.Add(line.Split(',').Select((v, i) => i == 0 ? (object)v.Trim() : double.Parse(v, System.Globalization.CultureInfo.InvariantCulture)).ToArray());
            return table;
        }
    }
}
