namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infLiquidacionPrestamoClienteResumenALLAVEX.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infLiquidacionPrestamoClienteResumenALLAVEX : ReportClass
    {
        public infLiquidacionPrestamoClienteResumenALLAVEX()
        {
        }

        public override string ResourceName
        {
            get { return "infLiquidacionPrestamoClienteResumenALLAVEX.rpt"; }
            set { }
        }
    }
}
