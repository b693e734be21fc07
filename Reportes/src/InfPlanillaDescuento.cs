namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfPlanillaDescuento.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfPlanillaDescuento : ReportClass
    {
        public InfPlanillaDescuento()
        {
        }

        public override string ResourceName
        {
            get { return "InfPlanillaDescuento.rpt"; }
            set { }
        }
    }
}
