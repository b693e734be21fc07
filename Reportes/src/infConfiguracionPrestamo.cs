namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infConfiguracionPrestamo.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infConfiguracionPrestamo : ReportClass
    {
        public infConfiguracionPrestamo()
        {
        }

        public override string ResourceName
        {
            get { return "infConfiguracionPrestamo.rpt"; }
            set { }
        }
    }
}
