namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infPagosPorClienteASO.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infPagosPorClienteASO : ReportClass
    {
        public infPagosPorClienteASO()
        {
        }

        public override string ResourceName
        {
            get { return "infPagosPorClienteASO.rpt"; }
            set { }
        }
    }
}
