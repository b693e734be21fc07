namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infLiquidacionPrestamoClienteResumen.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infLiquidacionPrestamoClienteResumen : ReportClass
    {
        public infLiquidacionPrestamoClienteResumen()
        {
        }

        public override string ResourceName
        {
            get { return "infLiquidacionPrestamoClienteResumen.rpt"; }
            set { }
        }
    }
}
