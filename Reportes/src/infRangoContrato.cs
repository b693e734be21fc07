namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoContrato.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoContrato : ReportClass
    {
        public infRangoContrato()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoContrato.rpt"; }
            set { }
        }
    }
}
