namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfPlanillaDescuentoAso.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfPlanillaDescuentoAso : ReportClass
    {
        public InfPlanillaDescuentoAso()
        {
        }

        public override string ResourceName
        {
            get { return "InfPlanillaDescuentoAso.rpt"; }
            set { }
        }
    }
}
