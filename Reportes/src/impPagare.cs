namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impPagare.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impPagare : ReportClass
    {
        public impPagare()
        {
        }

        public override string ResourceName
        {
            get { return "impPagare.rpt"; }
            set { }
        }
    }
}
