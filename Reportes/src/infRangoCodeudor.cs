namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoCodeudor.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoCodeudor : ReportClass
    {
        public infRangoCodeudor()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoCodeudor.rpt"; }
            set { }
        }
    }
}
