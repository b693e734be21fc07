namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infPagosPorCliente.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infPagosPorCliente : ReportClass
    {
        public infPagosPorCliente()
        {
        }

        public override string ResourceName
        {
            get { return "infPagosPorCliente.rpt"; }
            set { }
        }
    }
}
