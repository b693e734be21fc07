// Stand-in for Excel's COM interop (Microsoft.Office.Interop.Excel), which cannot be had here. There is no
// COM under Mono: CreateObject("Excel.Application") finds ApplicationClass by its ProgId among the
// assemblies beside the program. Workbooks live in memory as ClosedXML workbooks; SaveAs writes the
// cells to an .xlsx file (".xlsx" is added to a name without extension, as Excel does), and Visible
// shows the open workbooks' cells in a window.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public class Application
    {
        private readonly Workbooks libros;
        private Form ventana;

        public Application()
        {
            libros = new Workbooks(this);
        }

        public Workbooks Workbooks { get { return libros; } }

        /// <summary>The cells of the active sheet of the workbook added or opened last.</summary>
        public Range Cells
        {
            get
            {
                if (libros.Activo == null) throw new InvalidOperationException("Excel no tiene ningún libro abierto.");
                return libros.Activo.ActiveSheet.Cells;
            }
        }

        public bool Visible
        {
            get { return ventana != null && ventana.Visible; }
            set
            {
                if (!value) { if (ventana != null) ventana.Hide(); return; }
                if (ventana == null || ventana.IsDisposed) ventana = new Form { Text = "Excel", Width = 800, Height = 500 };
                ventana.Controls.Clear();
                var pestañas = new TabControl { Dock = DockStyle.Fill };
                foreach (Workbook libro in libros.Abiertos)
                {
                    var pestaña = new TabPage(libro.Name);
                    pestaña.Controls.Add(libro.ActiveSheet.Grilla());
                    pestañas.TabPages.Add(pestaña);
                }
                ventana.Controls.Add(pestañas);
                ventana.Show();
            }
        }
    }

    [ProgId("Excel.Application")]
    public class ApplicationClass : Application
    {
    }

    public class Workbooks
    {
        private readonly Application aplicacion;
        internal readonly List<Workbook> Abiertos = new List<Workbook>();

        internal Workbooks(Application aplicacion)
        {
            this.aplicacion = aplicacion;
        }

        internal Workbook Activo { get { return Abiertos.LastOrDefault(); } }

        public Workbook Add()
        {
            var libro = new XLWorkbook();
            libro.AddWorksheet("Hoja1");
            return Activar(new Workbook(libro, "Libro" + (Abiertos.Count + 1)));
        }

        /// <summary>Opens an .xlsx file; a workbook already open under that name is just made active.</summary>
        public Workbook Open(string Filename)
        {
            string ruta = Path.GetFullPath(Filename);
            Workbook abierto = Abiertos.FirstOrDefault(l => string.Equals(l.FullName, ruta, StringComparison.OrdinalIgnoreCase));
            if (abierto != null) return Activar(abierto);
            using (var archivo = File.OpenRead(ruta))
                return Activar(new Workbook(new XLWorkbook(archivo), ruta));
        }

        private Workbook Activar(Workbook libro)
        {
            Abiertos.Remove(libro);
            Abiertos.Add(libro);
            return libro;
        }
    }

    public interface _Workbook
    {
        Worksheet ActiveSheet { get; }
        Sheets Worksheets { get; }
        void SaveAs(string Filename);
    }

    public class Workbook : _Workbook
    {
        private readonly XLWorkbook libro;
        private Worksheet activa;

        internal Workbook(XLWorkbook libro, string nombre)
        {
            this.libro = libro;
            FullName = nombre;
            activa = new Worksheet(this, libro.Worksheet(1));
        }

        internal string FullName { get; private set; }

        internal string Name { get { return Path.GetFileName(FullName); } }

        public Worksheet ActiveSheet { get { return activa; } }

        public Sheets Worksheets { get { return new Sheets(this, libro); } }

        public void SaveAs(string Filename)
        {
            string ruta = Path.GetFullPath(Path.HasExtension(Filename) ? Filename : Filename + ".xlsx");
            using (var archivo = File.Create(ruta))
                libro.SaveAs(archivo);
            FullName = ruta;
        }
    }

    public class Sheets
    {
        private readonly Workbook libro;
        private readonly XLWorkbook hojas;

        internal Sheets(Workbook libro, XLWorkbook hojas)
        {
            this.libro = libro;
            this.hojas = hojas;
        }

        /// <summary>A sheet by its position (from 1) or its name.</summary>
        public Worksheet Item(object Index)
        {
            IXLWorksheet hoja = Index is string ? hojas.Worksheet((string)Index) : hojas.Worksheet(Convert.ToInt32(Index));
            return new Worksheet(libro, hoja);
        }
    }

    public class Worksheet
    {
        private readonly Workbook libro;
        private readonly IXLWorksheet hoja;

        internal Worksheet(Workbook libro, IXLWorksheet hoja)
        {
            this.libro = libro;
            this.hoja = hoja;
        }

        public Range Cells { get { return new Range(hoja); } }

        public Range Columns { get { return new Range(hoja); } }

        /// <summary>Saves the workbook the sheet belongs to.</summary>
        public void SaveAs(string Filename)
        {
            libro.SaveAs(Filename);
        }

        internal DataGridView Grilla()
        {
            var grilla = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false };
            IXLRange usadas = hoja.RangeUsed();
            if (usadas == null) return grilla;
            int columnas = usadas.RangeAddress.LastAddress.ColumnNumber, filas = usadas.RangeAddress.LastAddress.RowNumber;
            for (int c = 1; c <= columnas; c++) grilla.Columns.Add("C" + c, XLHelper.GetColumnLetterFromNumber(c));
            for (int f = 1; f <= filas; f++)
                grilla.Rows.Add(Enumerable.Range(1, columnas).Select(c => (object)hoja.Cell(f, c).GetFormattedString()).ToArray());
            return grilla;
        }
    }

    public class Range
    {
        private readonly IXLWorksheet hoja;

        internal Range(IXLWorksheet hoja)
        {
            this.hoja = hoja;
        }

        /// <summary>The cell at a row and column (from 1); assigning to it writes the cell's value.</summary>
        public object this[object RowIndex, object ColumnIndex]
        {
            get { return hoja.Cell(Convert.ToInt32(RowIndex), Convert.ToInt32(ColumnIndex)).Value; }
            set { Escribir(hoja.Cell(Convert.ToInt32(RowIndex), Convert.ToInt32(ColumnIndex)), value); }
        }

        /// <summary>Widens the sheet's used columns to fit their contents.</summary>
        public void AutoFit()
        {
            hoja.Columns().AdjustToContents();
        }

        private static void Escribir(IXLCell celda, object valor)
        {
            if (valor == null || valor is DBNull) celda.Clear(XLClearOptions.Contents);
            else if (valor is string) celda.SetValue((string)valor);
            else if (valor is DateTime) celda.SetValue((DateTime)valor);
            else if (valor is bool) celda.SetValue((bool)valor);
            else if (valor is decimal || valor is double || valor is float || valor is int || valor is long || valor is short || valor is byte)
                celda.SetValue(Convert.ToDecimal(valor));
            else celda.SetValue(valor.ToString());
        }
    }
}
