Imports System.Data
Imports System.IO
Imports ClosedXML.Excel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports Microsoft.Office.Interop
Imports Prestamos

''' <summary>Reports reach the viewer window with the rows their code computed; exports reach the file.</summary>
Public Class ReportsTests

    <Fact>
    Public Sub ReportWindowShowsTheRowsTheReportWasGiven()
        ' As the report code does: the template beside the program, one header row, detail rows.
        Dim ds As New DataSet("INFORME")
        ds.ReadXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DsInforme.xsd"))
        Dim fila = ds.Tables("Cabecera").NewRow
        fila("Campo1") = "EMPRESA"
        ds.Tables("Cabecera").Rows.Add(fila)
        For i = 1 To 3
            fila = ds.Tables("Detalle").NewRow
            fila("Campo2") = "Cliente " & i
            fila("Numero1") = 1000D * i
            ds.Tables("Detalle").Rows.Add(fila)
        Next
        Dim reporte As ReportDocument = New Reportes.infCliente
        reporte.SetDataSource(ds)
        ' Informes reuses one DataSet: the next report clears it, the one on screen keeps its rows.
        ds.Clear()

        Using ver As New VerInformes
            Dim visor = ver.Controls.OfType(Of CrystalReportViewer)().Single()
            visor.DisplayGroupTree = False
            visor.ReportSource = reporte
            ver.Show()
            Dim detalle = Grillas(visor).Single(Function(g) g.Name = "Detalle")
            Assert.Equal({"Campo2", "Numero1"}, detalle.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
            Assert.Equal({"Cliente 1", "Cliente 2", "Cliente 3"}, detalle.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
            Assert.Equal((3000D).ToString("#,##0.##"), detalle.Rows(2).Cells(1).Value)
            Dim cabecera = Grillas(visor).Single(Function(g) g.Name = "Cabecera")
            Assert.Equal("EMPRESA", cabecera.Rows(0).Cells(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelExportWritesTheRowsToTheFileSaved()
        Dim carpeta = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(carpeta)
        Try
            ' PlanillaDescuentocaja: by ProgId, sheet 1, SaveAs on the sheet with the name the user typed.
            Dim oExcel As Excel.Application = CreateObject("Excel.Application")
            Dim oLibro As Excel.Workbook = oExcel.Workbooks.Add()
            Dim oHoja As Excel.Worksheet = oLibro.Worksheets.Item(1)
            Dim i As Long = 1
            oHoja.Cells(i, 1) = "Codigo"
            oHoja.Cells(i, 2) = "Aporte"
            oHoja.Cells(i + 1, 1) = "00012"
            oHoja.Cells(i + 1, 2) = 150000.5D
            oHoja.SaveAs(Path.Combine(carpeta, "planilla"))
            ' Equifax: cells through the application (the active sheet), SaveAs on the workbook.
            Dim app As New Excel.ApplicationClass
            Dim libro As Excel.Workbook = app.Workbooks.Add()
            app.Cells(1, 1) = "NUMCEDULA"
            app.Cells(2, 1) = "1234567"
            libro.ActiveSheet.Columns.AutoFit()
            libro.SaveAs(Path.Combine(carpeta, "6354_ALTA.xlsx"))

            Using leido As New XLWorkbook(Path.Combine(carpeta, "planilla.xlsx"))
                Dim hoja = leido.Worksheet(1)
                Assert.Equal("Codigo", hoja.Cell(1, 1).GetString())
                Assert.Equal("00012", hoja.Cell(2, 1).GetString())
                Assert.Equal(150000.5, hoja.Cell(2, 2).GetDouble())
            End Using
            Using leido As New XLWorkbook(Path.Combine(carpeta, "6354_ALTA.xlsx"))
                Assert.Equal("1234567", leido.Worksheet(1).Cell(2, 1).GetString())
            End Using
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

End Class
