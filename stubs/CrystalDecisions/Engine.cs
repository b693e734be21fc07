// Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine), which cannot be had
// here. A report keeps a copy of the tables its code computed (SetDataSource); CrystalReportViewer shows
// them and PrintToPrinter prints them as plain text lines. The .rpt layouts are not shipped, so a
// report's definition has no sections.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        private readonly ReportDefinition definicion = new ReportDefinition();
        private readonly PrintOptions opciones = new PrintOptions();
        private DataSet datos = new DataSet();

        public ReportDefinition ReportDefinition { get { return definicion; } }

        public PrintOptions PrintOptions { get { return opciones; } }

        /// <summary>Keeps a copy: the program's report code clears and refills one DataSet per call.</summary>
        public void SetDataSource(DataSet dataSet)
        {
            if (dataSet == null) throw new ArgumentNullException("dataSet");
            datos = dataSet.Copy();
        }

        internal DataSet Datos { get { return datos; } }

        /// <summary>Closes the report: the rows it was given are let go.</summary>
        public void Close()
        {
            datos = new DataSet();
        }

        internal virtual string Titulo { get { return GetType().Name; } }

        /// <summary>Prints the report's rows on PrintOptions.PrinterName (the default printer when empty).
        /// Page numbers start at 1; a start page of 0 prints every page.</summary>
        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            var instaladas = PrinterSettings.InstalledPrinters.Cast<string>().ToList();
            if (instaladas.Count == 0)
                throw new InvalidOperationException("No hay ninguna impresora instalada: el informe " + Titulo + " no se imprimió.");
            var documento = new PrintDocument();
            documento.DocumentName = Titulo;
            if (!string.IsNullOrEmpty(opciones.PrinterName))
            {
                string impresora = instaladas.FirstOrDefault(n => string.Equals(n, opciones.PrinterName, StringComparison.OrdinalIgnoreCase));
                if (impresora == null)
                    throw new InvalidOperationException("La impresora \"" + opciones.PrinterName + "\" no está instalada: el informe " + Titulo + " no se imprimió.");
                documento.PrinterSettings.PrinterName = impresora;
            }
            documento.PrinterSettings.Copies = (short)Math.Max(1, nCopies);
            documento.PrinterSettings.Collate = collated;

            List<string> lineas = null;
            int siguiente = 0, pagina = 1;
            using (var letra = new Font(FontFamily.GenericMonospace, 8f))
            {
                documento.PrintPage += (s, e) =>
                {
                    // Mono's printing surface takes the page's hundredths of an inch for points: scaled back,
                    // the lines keep within the margins, and the report's columns within the line's width.
                    if (Type.GetType("Mono.Runtime") != null) e.Graphics.ScaleTransform(0.72f, 0.72f);
                    if (lineas == null) lineas = Lineas((int)(e.MarginBounds.Width * 100 / e.Graphics.MeasureString(new string('0', 100), letra).Width));
                    int porPagina = Math.Max(1, (int)(e.MarginBounds.Height / letra.GetHeight(e.Graphics)));
                    for (; pagina < startPageN; pagina++) siguiente += porPagina;
                    float y = e.MarginBounds.Top;
                    for (int n = 0; n < porPagina && siguiente < lineas.Count; n++, siguiente++)
                    {
                        e.Graphics.DrawString(lineas[siguiente], letra, Brushes.Black, e.MarginBounds.Left, y);
                        y += letra.GetHeight(e.Graphics);
                    }
                    pagina++;
                    e.HasMorePages = siguiente < lineas.Count && (endPageN <= 0 || pagina <= endPageN);
                };
                documento.Print();
            }
        }

        /// <summary>The report as text: each table with its name, the columns that hold data and its rows. Columns
        /// beyond a line's width (in characters) go on below in a band of their own, so none falls off the paper.</summary>
        internal List<string> Lineas(int ancho)
        {
            var lineas = new List<string> { Titulo, "" };
            foreach (DataTable tabla in datos.Tables)
            {
                List<DataColumn> columnas = ColumnasConDatos(tabla);
                var anchos = columnas.Select(c => Math.Min(30, tabla.Rows.Cast<DataRow>()
                    .Select(f => Texto(f[c]).Length).DefaultIfEmpty(0).Max())).ToList();
                lineas.Add(tabla.TableName);
                for (int i = 0; i < columnas.Count; i++) anchos[i] = Math.Max(anchos[i], Math.Min(30, columnas[i].ColumnName.Length));
                for (int desde = 0, hasta; desde < columnas.Count; desde = hasta)
                {
                    int usado = anchos[desde];
                    for (hasta = desde + 1; hasta < columnas.Count && usado + 2 + anchos[hasta] <= ancho; hasta++) usado += 2 + anchos[hasta];
                    List<DataColumn> banda = columnas.GetRange(desde, hasta - desde);
                    List<int> anchosBanda = anchos.GetRange(desde, hasta - desde);
                    lineas.Add(Fila(banda.Select(c => c.ColumnName), anchosBanda));
                    foreach (DataRow fila in tabla.Rows) lineas.Add(Fila(banda.Select(c => Texto(fila[c])), anchosBanda));
                    lineas.Add("");
                }
            }
            return lineas;
        }

        private static string Fila(IEnumerable<string> valores, List<int> anchos)
        {
            var texto = new StringBuilder();
            int i = 0;
            foreach (string v in valores)
            {
                string celda = v.Length > anchos[i] ? v.Substring(0, anchos[i]) : v.PadRight(anchos[i]);
                texto.Append(i == 0 ? "" : "  ").Append(celda);
                i++;
            }
            return texto.ToString().TrimEnd();
        }

        /// <summary>A value as shown: numbers grouped with up to two decimals, dates without a zero time.</summary>
        internal static string Texto(object valor)
        {
            if (valor == null || valor is DBNull) return "";
            if (valor is decimal || valor is double || valor is float) return Convert.ToDecimal(valor).ToString("#,##0.##");
            if (valor is DateTime) return ((DateTime)valor).TimeOfDay == TimeSpan.Zero ? ((DateTime)valor).ToShortDateString() : valor.ToString();
            if (valor is byte[]) return "(imagen)";
            return valor.ToString().Trim();
        }

        /// <summary>The report templates carry many spare columns (Campo1…, Numero1…); only those with a value show.</summary>
        internal static List<DataColumn> ColumnasConDatos(DataTable tabla)
        {
            return tabla.Columns.Cast<DataColumn>()
                .Where(c => tabla.Rows.Cast<DataRow>().Any(f => Texto(f[c]) != ""))
                .ToList();
        }
    }

    public class ReportClass : ReportDocument
    {
        /// <summary>The .rpt layout the report class was generated from.</summary>
        public virtual string ResourceName { get; set; }

        internal override string Titulo
        {
            get { return string.IsNullOrEmpty(ResourceName) ? base.Titulo : Path.GetFileNameWithoutExtension(ResourceName); }
        }
    }

    public class ReportDefinition
    {
        private readonly SectionCollection secciones = new SectionCollection();

        public SectionCollection Sections { get { return secciones; } }
    }

    public class SectionCollection
    {
        private readonly List<Section> secciones = new List<Section>();

        public Section this[int index] { get { return secciones[index]; } }
    }

    public class Section
    {
    }

    public class PrintOptions
    {
        public string PrinterName { get; set; }
    }
}
