namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infPagosPorFecha.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infPagosPorFecha : ReportClass
    {
        public infPagosPorFecha()
        {
        }

        public override string ResourceName
        {
            get { return "infPagosPorFecha.rpt"; }
            set { }
        }
    }
}
