namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfPlanilla.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfPlanilla : ReportClass
    {
        public InfPlanilla()
        {
        }

        public override string ResourceName
        {
            get { return "InfPlanilla.rpt"; }
            set { }
        }
    }
}
