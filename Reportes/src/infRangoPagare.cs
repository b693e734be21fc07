namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoPagare.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoPagare : ReportClass
    {
        public infRangoPagare()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoPagare.rpt"; }
            set { }
        }
    }
}
