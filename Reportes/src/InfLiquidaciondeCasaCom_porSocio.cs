namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfLiquidaciondeCasaCom_porSocio.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfLiquidaciondeCasaCom_porSocio : ReportClass
    {
        public InfLiquidaciondeCasaCom_porSocio()
        {
        }

        public override string ResourceName
        {
            get { return "InfLiquidaciondeCasaCom_porSocio.rpt"; }
            set { }
        }
    }
}
