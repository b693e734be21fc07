namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impPagareWELRODOR.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impPagareWELRODOR : ReportClass
    {
        public impPagareWELRODOR()
        {
        }

        public override string ResourceName
        {
            get { return "impPagareWELRODOR.rpt"; }
            set { }
        }
    }
}
