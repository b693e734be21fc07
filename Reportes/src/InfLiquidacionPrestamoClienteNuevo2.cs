namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfLiquidacionPrestamoClienteNuevo2.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfLiquidacionPrestamoClienteNuevo2 : ReportClass
    {
        public InfLiquidacionPrestamoClienteNuevo2()
        {
        }

        public override string ResourceName
        {
            get { return "InfLiquidacionPrestamoClienteNuevo2.rpt"; }
            set { }
        }
    }
}
