namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoFirmas.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoFirmas : ReportClass
    {
        public infRangoFirmas()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoFirmas.rpt"; }
            set { }
        }
    }
}
